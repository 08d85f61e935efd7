''' <summary>
''' Enums shared by the controls. A module, so that its enums are also reached unqualified.
''' </summary>
Public Module enumerations
    ''' <summary>
    ''' How ucDeviceViewer selects devices: not at all, one at a time, or several with Ctrl and
    ''' Shift (and drags them).
    ''' </summary>
    Public Enum SelectionModeEnum
        Disabled = 0
        [Single] = 1
        Multiple = 2
    End Enum
End Module
