namespace AxMapObjects2
{
    /// <summary>The sink of the control's events that CreateSink connects for the AxMap host.</summary>
    public class AxMapEventMulticaster : MapObjects2._DMapEvents
    {
        private readonly AxMap parent;

        public AxMapEventMulticaster(AxMap parent)
        {
            this.parent = parent;
        }
    }
}
