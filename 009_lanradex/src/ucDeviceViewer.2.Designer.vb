Partial Class ucDeviceViewer
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents Label100 As icDeviceLabel
    Friend WithEvents Label101 As icDeviceLabel
    Friend WithEvents Label102 As icDeviceLabel
    Friend WithEvents Label103 As icDeviceLabel
    Friend WithEvents Label104 As icDeviceLabel
    Friend WithEvents Label105 As icDeviceLabel
    Friend WithEvents Label106 As icDeviceLabel
    Friend WithEvents Label107 As icDeviceLabel
    Friend WithEvents Label108 As icDeviceLabel
    Friend WithEvents Label109 As icDeviceLabel
    Friend WithEvents Label110 As icDeviceLabel
    Friend WithEvents Label111 As icDeviceLabel
    Friend WithEvents Label112 As icDeviceLabel
    Friend WithEvents Label113 As icDeviceLabel
    Friend WithEvents Label114 As icDeviceLabel
    Friend WithEvents Label115 As icDeviceLabel
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents IcImageBox2 As ixleza.icImageBox
    Friend WithEvents IcImageBox3 As ixleza.icImageBox
    Friend WithEvents IcImageBox4 As ixleza.icImageBox
    Friend WithEvents IcImageBox5 As ixleza.icImageBox
    Friend WithEvents IcImageBox6 As ixleza.icImageBox
    Friend WithEvents IcImageBox7 As ixleza.icImageBox
    Friend WithEvents IcImageBox8 As ixleza.icImageBox
    Friend WithEvents IcImageBox9 As ixleza.icImageBox
    Friend WithEvents Label131 As icDeviceLabel
End Class
