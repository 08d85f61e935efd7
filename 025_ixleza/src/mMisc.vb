''' <summary>Measures of the controls that page a row of labels between two arrows (the outputs of a device).</summary>
Public Module mMisc

    ' The labels between the arrows, the gap before each label and after the last, and the room
    ' that those gaps take beyond the first (LABELCOUNT x LABELSEPARATION) so the row fits.
    Public Const LABELCOUNT As Integer = 4
    Public Const LABELSEPARATION As Integer = 2
    Public Const IMAGESEPARATION As Integer = LABELCOUNT * LABELSEPARATION
    ' The outputs of a device.
    Public Const OUTPUTS As Integer = 8

End Module
