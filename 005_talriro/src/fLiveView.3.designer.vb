Partial Class fLiveView
    Inherits telmevia.fSkin

    Friend WithEvents UcPanelButton26 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton28 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton27 As atscontrols2.ucPanelButton
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents IcImageBox2 As ixleza.icImageBox
    Friend WithEvents IcImageBox3 As ixleza.icImageBox
    Friend WithEvents IcImageBox4 As ixleza.icImageBox
    Friend WithEvents IcImageBox5 As ixleza.icImageBox
    Friend WithEvents IcImageBox6 As ixleza.icImageBox
    Friend WithEvents IcImageBox7 As ixleza.icImageBox
    Friend WithEvents IcImageBox8 As ixleza.icImageBox
    Friend WithEvents hotimage As ixleza.icImageBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents IcImageBox10 As ixleza.icImageBox
    Friend WithEvents IcImageBox11 As ixleza.icImageBox
    Friend WithEvents SButton2 As telmevia.sButton
    Friend WithEvents eventtimer As System.Windows.Forms.Timer
    Friend WithEvents UcPanelButton29 As atscontrols2.ucPanelButton
    Friend WithEvents UcLiveViewer240 As atscontrols2.ucLiveViewer2
End Class
