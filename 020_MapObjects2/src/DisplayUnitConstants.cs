namespace MapObjects2
{
    /// <summary>The unit in which the map shows its coordinates.</summary>
    public enum DisplayUnitConstants
    {
        moMapUnits = 0,
        moFeet = 1,
        moMeters = 2
    }
}
