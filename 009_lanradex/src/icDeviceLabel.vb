''' <summary>
''' One of the 128 device cells of ucDeviceViewer: a plain Label that shows a device id.
''' </summary>
Public Class icDeviceLabel
    Inherits System.Windows.Forms.Label
End Class
