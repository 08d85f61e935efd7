Imports solrenoron
Imports solrenoron.cmath
Imports ixleza.ats
Imports ixleza.atstime
Imports telmevia
Imports pelbera.basic
Imports lanradex

Public Class fSpanSetup

    ' current result:
    Public resulttimespan As TimeSpan
    Public resulttimespantext As String

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        afterinitialize()

        AddHandler SButton1.Click, AddressOf SButton1_Click
    End Sub

    Public Sub Setup(ByVal defaultspan As TimeSpan, ByVal compatibilitycheck As Boolean)

        ' Only defaults of exactly 1 or 10 minutes preselect an option; any other default leaves
        ' every option unchecked.
        If defaultspan.TotalMinutes = 1 Then RadioButton2.Checked = True
        If defaultspan.TotalMinutes = 10 Then RadioButton3.Checked = True

        If compatibilitycheck Then
            If cVersion.FromString(admin.systemversion).CompareTo(New cVersion(4, 2, 0)) < 0 Then
                RadioButton6.Enabled = False
            End If
        End If

    End Sub

    Private Sub fSpanSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadTexts(Me)
        ' Throws if the unit list is still empty.
        SComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Handles RadioButton5 only: the count and unit inputs start disabled and are usable only
    ''' while it is checked.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        NumericUpDown1.Enabled = RadioButton5.Checked
        SComboBox1.Enabled = RadioButton5.Checked
    End Sub

End Class
