' A dialog for choosing a time step, whose outcome is left in two public fields for the caller to
' read once the form closes. Setup is called first; it preselects an option from a default span
' and can disable the single-picture option. The Load handler fills texts and picks the first
' unit. The button handler turns the checked option, or a count times a unit, into the span and
' its display text.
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

        ' SButton1_Click has no Handles clause, so without this line the button would set no
        ' result.
        AddHandler SButton1.Click, AddressOf SButton1_Click
    End Sub

    Public Sub Setup(ByVal defaultspan As TimeSpan, ByVal compatibilitycheck As Boolean)

        ' Exact match only: a 60-second default gives 1.0 and checks the 1-minute option, while 90
        ' seconds preselects nothing here.
        If defaultspan.TotalMinutes = 1 Then RadioButton2.Checked = True
        If defaultspan.TotalMinutes = 10 Then RadioButton3.Checked = True

        If compatibilitycheck Then
            ' A system version below 4.2.0 turns off the single-picture option.
            If cVersion.FromString(admin.systemversion).CompareTo(New cVersion(4, 2, 0)) < 0 Then
                RadioButton6.Enabled = False
            End If
        End If

    End Sub

    Private Sub fSpanSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadTexts(Me)
        ' Index 0 is seconds, matching the first entry of the units array in the button handler.
        SComboBox1.SelectedIndex = 0
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        NumericUpDown1.Enabled = RadioButton5.Checked
        SComboBox1.Enabled = RadioButton5.Checked
    End Sub

    ''' <summary>
    ''' The chosen step: 10 s, 1 min, 10 min, 1 h, count x unit (seconds|minutes|hours|days), or one
    ''' picture (Ticks = 1, frame steps); its text is the option's, or count and unit.
    ''' </summary>
    Private Sub SButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' If no option is checked, the text ends empty while resulttimespan keeps its earlier
        ' value.
        resulttimespantext = ""
        If RadioButton1.Checked Then resulttimespan = TimeSpan.FromSeconds(10) : resulttimespantext = RadioButton1.Text
        If RadioButton2.Checked Then resulttimespan = TimeSpan.FromMinutes(1) : resulttimespantext = RadioButton2.Text
        If RadioButton3.Checked Then resulttimespan = TimeSpan.FromMinutes(10) : resulttimespantext = RadioButton3.Text
        If RadioButton4.Checked Then resulttimespan = TimeSpan.FromHours(1) : resulttimespantext = RadioButton4.Text
        If RadioButton6.Checked Then resulttimespan = New TimeSpan(1) : resulttimespantext = RadioButton6.Text
        If RadioButton5.Checked Then
            Dim units() As TimeSpan = {TimeSpan.FromSeconds(1), TimeSpan.FromMinutes(1), TimeSpan.FromHours(1), TimeSpan.FromDays(1)}
            ' For example, count 5 with index 1 (minutes) gives 5 × 600,000,000 ticks, which is 5
            ' minutes.
            resulttimespan = TimeSpan.FromTicks(units(SComboBox1.SelectedIndex).Ticks * NumericUpDown1.Value)
            resulttimespantext = NumericUpDown1.Value & " " & SComboBox1.Text
        End If
    End Sub

End Class
