Partial Class fSetup
    Inherits telmevia.fSkin

    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown10 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown11 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents UcPanelButton6 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton1 As atscontrols2.ucPanelButton
    Friend WithEvents UcMsgTextBox4 As lanradex.ucMsgTextBox
End Class
