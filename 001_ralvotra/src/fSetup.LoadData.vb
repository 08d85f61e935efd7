' Fills a settings form from the stored local configuration when the form loads, and passes
' joystick input on to the joystick control on the form. On Load, the form first loads its texts,
' then its custom texts, then loaddata, then the menu bar, and finally opens the joystick.
' loaddata copies each atslocal setting into its matching radio button, check box, numeric box or
' text box. It also copies the PTZ settings and twenty joystick button configurations into fields
' on the form. refreshworkspaces rebuilds the workspace list from a database query and records
' each workspace id by its list position.
Imports solrenoron
Imports solrenor
Imports ixleza
Imports ixleza.ats

Partial Public Class fSetup
    Inherits telmevia.fSkin

    Public Sub JoystickPanTilt(ByVal pan As Integer, ByVal tilt As Integer)
        Me.UcJoystick1.PanTilt(pan, tilt)
    End Sub

    Public Sub JoystickZoom(ByVal zoom As Integer)
        Me.UcJoystick1.Zoom(zoom)
    End Sub

    ''' <summary>
    ''' Forwards the button to the joystick control, and on a press selects that button number in
    ''' NumericUpDown3. Only the upper bound is checked: with a maximum of 20, pressing button 25
    ''' leaves the box unchanged. The function returns True in every case.
    ''' </summary>
    Public Function JoystickButton(ByVal button As Integer, ByVal pressed As Boolean) As Boolean
        Me.UcJoystick1.Button(button, pressed)

        If pressed Then
            If button <= NumericUpDown3.Maximum Then
                NumericUpDown3.Value = button
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' The version check runs after loaddata. loaddata enables CheckBox10 for user id 1, so running
    ''' the check last lets an older system version still disable it.
    ''' </summary>
    Private Sub fSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        galvefen.LoadTexts(Me)
        loadcustomtexts()
        loaddata()
        loadmenubar()

        Me.UcJoystick1.Open(100)
        refreshjoystickbase()

        ' For example, a system version of 4.0.9 compares below 4.1.0, so CheckBox10 is disabled
        ' whatever the user id is.
        If (cVersion.FromString(admin.systemversion).CompareTo(New cVersion(4, 1, 0))) < 0 Then
            CheckBox10.Enabled = False
        End If

    End Sub

    Private Sub loadmenubar()

        Me.UcMenuBar1.AddMenuItem("basic", galvefen.GetText(Me.Name, 5))
        Me.UcMenuBar1.AddMenuItem("joystick", galvefen.GetText(Me.Name, 21))

        Me.UcMenuBar1.Draw()

        ' Both items are added before Draw, and the basic item is forced only once the bar has
        ' been drawn.
        Me.UcMenuBar1.ForceItem("basic", False)

    End Sub


#Region " LOAD CUSTOM TEXT "

    Private Sub loadcustomtexts()

        Me.OpenFileDialog1.Title = galvefen.GetText(Me.Name, 6)


        ' These eight texts are read back by index 0 to 7 below. Changing the order of the Add
        ' calls therefore changes which label gets which text.
        SListBox1.Items.Add(galvefen.GetText(Name, 7))
        SListBox1.Items.Add(galvefen.GetText(Name, 9))
        SListBox1.Items.Add(galvefen.GetText(Name, 11))
        SListBox1.Items.Add(galvefen.GetText(Name, 42))
        SListBox1.Items.Add(galvefen.GetText(Name, 51))
        SListBox1.Items.Add(galvefen.GetText(Name, 56))
        SListBox1.Items.Add(galvefen.GetText(Name, 69))
        SListBox1.Items.Add(galvefen.GetText(Name, 89))

        Label16.Text = SListBox1.Items.Item(0)
        Label19.Text = SListBox1.Items.Item(1)
        Label21.Text = SListBox1.Items.Item(2)
        Label23.Text = SListBox1.Items.Item(3)
        Label28.Text = SListBox1.Items.Item(4)
        Label41.Text = SListBox1.Items.Item(5)
        Label37.Text = SListBox1.Items.Item(6)
        Label52.Text = SListBox1.Items.Item(7) + " " + galvefen.GetText(Name, 90)

        ' The current user name is appended in parentheses. loaddata later checks this box when
        ' the stored auto-login user matches that name, ignoring case.
        CheckBox7.Text += " (" + admin.username + ")"

    End Sub

#End Region

#Region " LOAD DATA "

    Private Sub loaddata()

        ' A stored value outside 0 to 4 checks none of the language buttons.
        Select Case atslocal.languagelocal
            Case 0
                LRadioButton2.Checked = True
            Case 1
                LRadioButton1.Checked = True
            Case 2
                LRadioButton3.Checked = True
            Case 3
                LRadioButton4.Checked = True
            Case 4
                LRadioButton5.Checked = True
        End Select

        'DISPLAY
        '*******************************************
        Select Case atslocal.monitors
            ' Counts 1 to 4 each map to a fixed button. Any other count, for example 6, checks
            ' RadioButton30 and puts 6 into NumericUpDown7.
            Case 1
                RadioButton3.Checked = True
            Case 2
                RadioButton4.Checked = True
            Case 3
                RadioButton13.Checked = True
            Case 4
                RadioButton12.Checked = True
            Case Else
                RadioButton30.Checked = True
                Me.NumericUpDown7.Value = atslocal.monitors
        End Select

        Select Case atslocal.hotspot
            Case 0
                RadioButton28.Checked = True
            Case 1
                RadioButton27.Checked = True
            Case 2
                RadioButton26.Checked = True
            Case 3
                RadioButton25.Checked = True
            Case 4
                RadioButton22.Checked = True
        End Select

        Select Case atslocal.maptarget
            Case 0
                RadioButton16.Checked = True
            Case 1
                RadioButton14.Checked = True
            Case 2
                RadioButton15.Checked = True
            Case 3
                RadioButton17.Checked = True
            Case 4
                RadioButton18.Checked = True
        End Select

        ' Each button is set by its own comparison, so a value outside 0 to 2 unchecks all three.
        RadioButton7.Checked = (atslocal.eventform = 0)
        RadioButton8.Checked = (atslocal.eventform = 1)
        RadioButton9.Checked = (atslocal.eventform = 2)

        Me.RadioButton5.Checked = (atslocal.eventshowall = 1)
        Me.RadioButton6.Checked = (atslocal.eventshowall = 0)

        Me.NumericUpDown1.Value = atslocal.eventcount

        'SOUND
        '**************************************************
        If atslocal.eventsound <> "EMPTY" Then
            Me.TextBox1.Text = atslocal.eventsound
        End If


        If atslocal.alarmsound <> "EMPTY" Then
            Me.TextBox2.Text = atslocal.alarmsound
        End If

        ' Zero means off. The check box shows whether the value is above zero, and the numeric box
        ' is written only for positive values: 30 checks the box and shows 30, while 0 leaves the
        ' numeric box untouched.
        CheckBox11.Checked = (atslocal.eventreset > 0)
        If atslocal.eventreset > 0 Then
            NumericUpDown10.Value = atslocal.eventreset
        End If

        CheckBox12.Checked = (atslocal.eventchange > 0)
        If atslocal.eventchange > 0 Then
            NumericUpDown11.Value = atslocal.eventchange
        End If

        Me.OpenFileDialog1.InitialDirectory = soundpath

        Select Case atslocal.mapsynchronization
            Case 0
                RadioButton31.Checked = True
            Case 1
                RadioButton21.Checked = True
            Case 2
                RadioButton20.Checked = True
            Case 3
                RadioButton19.Checked = True
        End Select

        ' The zoom text is shown only when the stored zoom is positive.
        CheckBox2.Checked = (atslocal.mapzoom > 0)
        If CheckBox2.Checked Then
            Me.TextBox3.Text = atslocal.mapzoom
        End If

        ' The check box marks a size that differs from DEFAULTSYMBOLSIZE. The numeric box receives
        ' the size in either case.
        CheckBox3.Checked = Not (atslocal.mapsymbolsize = DEFAULTSYMBOLSIZE)
        Me.NumericUpDown2.Value = atslocal.mapsymbolsize

        CheckBox4.Checked = (atslocal.maptop = 1)

        Me.NumericUpDown4.Value = atslocal.mapeventtime1
        Me.NumericUpDown5.Value = atslocal.mapeventtime2
        Me.NumericUpDown6.Value = atslocal.mapeventtime3

        Select Case atslocal.upsampling
            Case 0
                RadioButton24.Checked = True
            Case 1
                RadioButton23.Checked = True
            Case 2
                RadioButton29.Checked = True
        End Select

        Me.CheckBox1.Checked = (atslocal.aspectratio = 1)
        Me.CheckBox8.Checked = (atslocal.videonomessage = 1)
        ' A maximum digital zoom of 1 or less leaves CheckBox9 unchecked, but the value is still
        ' written to NumericUpDown8.
        Me.CheckBox9.Checked = (atslocal.maxdigitalzoom > 1)

        Me.NumericUpDown8.Value = atslocal.maxdigitalzoom

        'WORKSPACE
        '***************************************************
        refreshworkspaces()

        Me.CheckBox5.Checked = (atslocal.workspaceshow = 1)
        Me.CheckBox6.Checked = (atslocal.autostart = 1)
        CheckBox7.Checked = (String.Compare(atslocal.autologinuser, admin.username, True) = 0)
        ' Unlike the case-insensitive user name match above, this is an exact comparison with a
        ' fixed marker string.
        CheckBox10.Checked = (atslocal.autologinuser = "__WINDOWSUSER2202__")
        CheckBox10.Enabled = (admin.userid = 1)

        Me.TextBox4.Text = atslocal.updateuser
        Me.TextBox5.Text = atslocal.updatepassword
        Me.TextBox6.Text = atslocal.updatedomain

        ' The update credentials are filled in for every user, but they can be edited only when
        ' the group equals "ADMINISTRATOR".
        Me.TextBox4.Enabled = (admin.group = "ADMINISTRATOR")
        Me.TextBox5.Enabled = (admin.group = "ADMINISTRATOR")
        Me.TextBox6.Enabled = (admin.group = "ADMINISTRATOR")

        'PTZ
        SSlider1.Value = atslocal.ptzsensitivity
        Me.RadioButton10.Checked = (atslocal.pilotmode = 0)
        Me.RadioButton11.Checked = (atslocal.pilotmode = 1)


        'JOYSTICK
        Me.localptzsensitivity = atslocal.ptzsensitivity
        Me.localpilotmode = atslocal.pilotmode
        Me.updateflag = True

        Dim index As Integer
        ' Copies entries 0 to 19, so both arrays need at least twenty slots. Each local entry is a
        ' new cJoyButton, so assigning its fields later leaves the shared galvefen entries
        ' unchanged.
        For index = 0 To 19

            Me.localjoybuttonconfiguration(index) = New galvefen.cJoyButton
            Me.localjoybuttonconfiguration(index).id = galvefen.joybuttonconfiguration(index).id
            Me.localjoybuttonconfiguration(index).functionid = galvefen.joybuttonconfiguration(index).functionid
            Me.localjoybuttonconfiguration(index).number1 = galvefen.joybuttonconfiguration(index).number1
            Me.localjoybuttonconfiguration(index).number2 = galvefen.joybuttonconfiguration(index).number2

        Next

    End Sub

#End Region

#Region " WORKSPACE "




    Private Sub refreshworkspaces()

        ' Every refresh clears the list and leaves SButton2 unchecked and disabled.
        SListBox2.Items.Clear()
        SButton2.Checked = False
        SButton2.Enabled = False

        ' The reader is stored in the shared galvefen.observerset. Columns are read by position: 0
        ' is the id, 1 the name and 2 the autoload flag. Rows come in ascending id order.
        galvefen.observerset = galvefen.observerdata.RunResult("SELECT * FROM WORKSPACE ORDER BY id ASC")
        Dim index As Integer

        While galvefen.observerset.Read
            ' index starts at 0, so workspaceids(i) holds the id of list item i. The array must be
            ' large enough for the number of rows returned.
            workspaceids(index) = cConvert.ToInteger(galvefen.observerset.Item(0))
            Dim text As String = galvefen.observerset.Item(1)

            ' Only a flag equal to "1" adds the AUTOLOAD suffix to the displayed name.
            If galvefen.observerset.Item(2) = "1" Then
                text += AUTOLOAD
            End If

            SListBox2.Items.Add(text)
            index += 1
        End While


    End Sub

#End Region


#Region "  SETUP "

#End Region

End Class
