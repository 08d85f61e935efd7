' Collects every value on the setup form into locals, then writes to the LOCAL settings table only
' those that differ from the in-memory atslocal copy, updating atslocal in step. Database writes
' run in two groups, each between EnsureAtomicStart and EnsureAtomicStop; the registry Run-key
' work for autostart sits between them. Joystick button slots flagged as changed are then copied
' into the live configuration and inserted or updated in JOYBUTTONS. The remaining handlers do the
' following: OK and Cancel close the form, small controls toggle each other's state, joystick
' details are refreshed, and rows in the WORKSPACE tables are added, deleted or marked for
' startup.
Imports telmevia.mMaster
Imports System.IO
Imports ixleza.ats
Imports solrenor
Imports solrenoron
Imports atsjoystick2
Imports Microsoft.Win32
Imports telmevia.fStyle
Imports atscontrols.cDialogs
Imports atscontrols.cDialogs.fIcGetData

Partial Public Class fSetup
    Inherits telmevia.fSkin


    ''' <summary>
    ''' Runs only from the OK handler. Each setting is compared with its atslocal field and written
    ''' to the database only on a difference, so an unchanged form issues no setting UPDATEs. When a
    ''' value does change, atslocal is assigned right after its UPDATE so memory and table stay
    ''' equal.
    ''' </summary>
    Private Sub savedata()
        Dim eventsound As String
        Dim alarmsound As String
        Dim eventcount As Integer
        Dim eventreset As Integer
        Dim eventchange As Integer
        Dim eventshowall As Integer
        Dim eventform As Integer
        Dim mapeventtime1, mapeventtime2, mapeventtime3 As Integer
        Dim mapsymbolsize As Integer
        Dim mapsynchronization As Integer
        Dim mapzoom As Integer
        Dim maptop As Integer
        Dim maptarget As Integer
        Dim hotspot As Integer
        Dim upsampling As Integer
        Dim observerlanguage As Integer
        Dim monitors As Integer
        Dim aspectratio As Integer
        Dim videonomessage As Integer
        Dim maxdigitalzoom As Integer
        Dim workspaceshow As Integer
        Dim autostart As Integer
        Dim autologinuser As String
        Dim updateuser, updatedomain, updatepassword As String
        Dim ptzsensitivity As Integer
        Dim pilotmode As Integer

        ' If no radio button in a group is checked, the local keeps the Integer default of 0. The
        ' same holds for monitors, hotspot, maptarget, eventform and eventshowall, so an unchecked
        ' group saves 0. Note that LRadioButton1 maps to 1 and LRadioButton2 to 0, not in button
        ' order.
        If LRadioButton1.Checked Then
            observerlanguage = 1
        ElseIf LRadioButton2.Checked Then
            observerlanguage = 0
        ElseIf LRadioButton3.Checked Then
            observerlanguage = 2
        ElseIf LRadioButton4.Checked Then
            observerlanguage = 3
        ElseIf LRadioButton5.Checked Then
            observerlanguage = 4
        End If
        If RadioButton3.Checked Then
            monitors = 1
        ElseIf RadioButton4.Checked Then
            monitors = 2
        ElseIf RadioButton13.Checked Then
            monitors = 3
        ElseIf RadioButton12.Checked Then
            monitors = 4
        ElseIf RadioButton30.Checked Then
            ' The custom monitor count comes from NumericUpDown7. For example, a spinner value of
            ' 6 saves MONITORS as 6.
            monitors = NumericUpDown7.Value
        End If
        If RadioButton28.Checked Then
            hotspot = 0
        ElseIf RadioButton27.Checked Then
            hotspot = 1
        ElseIf RadioButton26.Checked Then
            hotspot = 2
        ElseIf RadioButton25.Checked Then
            hotspot = 3
        ElseIf RadioButton22.Checked Then
            hotspot = 4
        End If
        If RadioButton16.Checked Then
            maptarget = 0
        ElseIf RadioButton14.Checked Then
            maptarget = 1
        ElseIf RadioButton15.Checked Then
            maptarget = 2
        ElseIf RadioButton17.Checked Then
            maptarget = 3
        ElseIf RadioButton18.Checked Then
            maptarget = 4
        End If
        If RadioButton7.Checked Then
            eventform = 0
        ElseIf RadioButton8.Checked Then
            eventform = 1
        ElseIf RadioButton9.Checked Then
            eventform = 2
        End If
        If RadioButton5.Checked Then
            eventshowall = 1
        ElseIf RadioButton6.Checked Then
            eventshowall = 0
        End If
        ' A blank or whitespace-only sound path is replaced by the literal marker "EMPTY" before
        ' comparison, so the stored value is never an empty string.
        eventcount = NumericUpDown1.Value
        eventsound = TextBox1.Text.Trim
        alarmsound = TextBox2.Text.Trim
        If eventsound = "" Then
            eventsound = "EMPTY"
        End If
        If alarmsound = "" Then
            alarmsound = "EMPTY"
        End If
        ' An unchecked box saves 0 no matter what the spinner shows. For example, a spinner value
        ' of 30 with CheckBox11 cleared stores EVENTRESET 0.
        If CheckBox11.Checked Then
            eventreset = NumericUpDown10.Value
        Else
            eventreset = 0
        End If
        If CheckBox12.Checked Then
            eventchange = NumericUpDown11.Value
        Else
            eventchange = 0
        End If
        ' The buttons are tested in order, so the first checked one wins. With none of the three
        ' checked, the value falls to 0.
        If RadioButton19.Checked Then
            mapsynchronization = 3
        ElseIf RadioButton20.Checked Then
            mapsynchronization = 2
        ElseIf RadioButton21.Checked Then
            mapsynchronization = 1
        Else
            mapsynchronization = 0
        End If
        ' The zoom text is converted implicitly to Integer, so it must hold a whole number. Empty
        ' text, or CheckBox2 cleared, leaves mapzoom at 0.
        mapzoom = 0
        If CheckBox2.Checked AndAlso TextBox3.Text.Length > 0 Then
            mapzoom = TextBox3.Text
        End If
        mapsymbolsize = NumericUpDown2.Value
        maptop = IIf(CheckBox4.Checked, 1, 0)
        mapeventtime1 = NumericUpDown4.Value
        mapeventtime2 = NumericUpDown5.Value
        mapeventtime3 = NumericUpDown6.Value
        ' Any state other than RadioButton24 or RadioButton23 being checked, including no choice,
        ' saves 2.
        If RadioButton24.Checked Then
            upsampling = 0
        ElseIf RadioButton23.Checked Then
            upsampling = 1
        Else
            upsampling = 2
        End If
        aspectratio = IIf(CheckBox1.Checked, 1, 0)
        videonomessage = IIf(CheckBox8.Checked, 1, 0)
        maxdigitalzoom = NumericUpDown8.Value
        workspaceshow = IIf(CheckBox5.Checked, 1, 0)
        autostart = IIf(CheckBox6.Checked, 1, 0)
        ' The current admin user takes priority over the Windows-user marker. With neither box
        ' checked, the stored value is cleared to "__EMPTY__" if it was already that marker, the
        ' Windows marker, or the current admin's name compared case-insensitively. Only another
        ' user's name is kept. For example, a stored "Operator2" with admin "operator2" becomes
        ' "__EMPTY__".
        If CheckBox7.Checked Then
            autologinuser = admin.username
        ElseIf CheckBox10.Checked Then
            autologinuser = "__WINDOWSUSER2202__"
        ElseIf atslocal.autologinuser = "__EMPTY__" Then
            autologinuser = "__EMPTY__"
        ElseIf atslocal.autologinuser = "__WINDOWSUSER2202__" Then
            autologinuser = "__EMPTY__"
        Else
            If String.Compare(admin.username, atslocal.autologinuser, True) = 0 Then
                autologinuser = "__EMPTY__"
            Else
                autologinuser = atslocal.autologinuser
            End If
        End If
        updateuser = TextBox4.Text.Trim
        ' The password is not trimmed, unlike the user and domain, so leading and trailing spaces
        ' are kept.
        updatepassword = TextBox5.Text
        updatedomain = TextBox6.Text.Trim

        ptzsensitivity = SSlider1.Value
        pilotmode = IIf(RadioButton10.Checked, 0, 1)

        ' This group holds every setting up to WORKSPACESHOW. The autostart registry work is done
        ' after EnsureAtomicStop, outside the group.
        observerdata.EnsureAtomicStart()
        If observerlanguage <> atslocal.languagelocal Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(observerlanguage) & "' WHERE variable='LANGUAGE'")
            atslocal.languagelocal = observerlanguage
        End If

        ' Called on every save, even when the language did not change. The argument is the stored
        ' code plus one; for example, code 0 is passed as 1.
        updateuserlanguage(observerlanguage + 1)

        If monitors <> atslocal.monitors Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(monitors) & "' WHERE variable='MONITORS'")
            atslocal.monitors = monitors
            ' GetUpperBound(0) > 0 means at least two screens are attached, and each monitor is
            ' then given the full primary width. With one screen, its width is split by the
            ' configured count; for example, 3840 pixels and 2 monitors give 1920.
            If Screen.AllScreens.GetUpperBound(0) > 0 Then
                monitorindependence = True
                monitorhresolution = Screen.PrimaryScreen.Bounds.Width
            Else
                monitorindependence = False
                monitorhresolution = Screen.PrimaryScreen.Bounds.Width / atslocal.monitors
            End If
            monitorvresolution = Screen.PrimaryScreen.Bounds.Height
        End If
        If hotspot <> atslocal.hotspot Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(hotspot) & "' WHERE variable='HOTSPOT'")
            atslocal.hotspot = hotspot
        End If
        If maptarget <> atslocal.maptarget Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(maptarget) & "' WHERE variable='MAPTARGET'")
            atslocal.maptarget = maptarget
        End If
        If eventform <> atslocal.eventform Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(eventform) & "' WHERE variable='EVENTFORM'")
            atslocal.eventform = eventform
        End If
        If eventshowall <> atslocal.eventshowall Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(eventshowall) & "' WHERE variable='EVENTSHOWALL'")
            atslocal.eventshowall = eventshowall
        End If
        If eventcount <> atslocal.eventcount Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(eventcount) & "' WHERE variable='EVENTCOUNT'")
            atslocal.eventcount = eventcount
        End If
        If eventsound <> atslocal.eventsound Then
            ' Free-text values have each single quote doubled before being placed inside the SQL
            ' string literal; for example, a path containing O'Brien is written as O''Brien.
            ' Numeric values go through cConvert.ToString without escaping.
            observerdata.RunOnce("UPDATE LOCAL SET value='" & eventsound.Replace("'", "''") & "' WHERE variable='EVENTSOUND'")
            atslocal.eventsound = eventsound
        End If
        If alarmsound <> atslocal.alarmsound Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & alarmsound.Replace("'", "''") & "' WHERE variable='ALARMSOUND'")
            atslocal.alarmsound = alarmsound
        End If
        If eventreset <> atslocal.eventreset Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(eventreset) & "' WHERE variable='EVENTRESET'")
            atslocal.eventreset = eventreset
        End If
        If eventchange <> atslocal.eventchange Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(eventchange) & "' WHERE variable='EVENTCHANGE'")
            atslocal.eventchange = eventchange
        End If
        If mapsynchronization <> atslocal.mapsynchronization Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(mapsynchronization) & "' WHERE variable='MAPSYNCHRONIZATION'")
            atslocal.mapsynchronization = mapsynchronization
        End If
        If mapzoom <> atslocal.mapzoom Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(mapzoom) & "' WHERE variable='MAPZOOM'")
            atslocal.mapzoom = mapzoom
        End If
        If mapsymbolsize <> atslocal.mapsymbolsize Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(mapsymbolsize) & "' WHERE variable='MAPSYMBOLSIZE'")
            atslocal.mapsymbolsize = mapsymbolsize
        End If
        If maptop <> atslocal.maptop Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(maptop) & "' WHERE variable='MAPTOP'")
            atslocal.maptop = maptop
        End If
        If mapeventtime1 <> atslocal.mapeventtime1 Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(mapeventtime1) & "' WHERE variable='MAPEVENTTIME1'")
            atslocal.mapeventtime1 = mapeventtime1
        End If
        If mapeventtime2 <> atslocal.mapeventtime2 Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(mapeventtime2) & "' WHERE variable='MAPEVENTTIME2'")
            atslocal.mapeventtime2 = mapeventtime2
        End If
        If mapeventtime3 <> atslocal.mapeventtime3 Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(mapeventtime3) & "' WHERE variable='MAPEVENTTIME3'")
            atslocal.mapeventtime3 = mapeventtime3
        End If
        If upsampling <> atslocal.upsampling Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(upsampling) & "' WHERE variable='UPSAMPLING'")
            atslocal.upsampling = upsampling
        End If
        If aspectratio <> atslocal.aspectratio Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(aspectratio) & "' WHERE variable='ASPECTRATIO'")
            atslocal.aspectratio = aspectratio
        End If
        If videonomessage <> atslocal.videonomessage Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(videonomessage) & "' WHERE variable='VIDEONOMESSAGE'")
            atslocal.videonomessage = videonomessage
        End If
        If maxdigitalzoom <> atslocal.maxdigitalzoom Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(maxdigitalzoom) & "' WHERE variable='MAXDIGITALZOOM'")
            atslocal.maxdigitalzoom = maxdigitalzoom
        End If
        If workspaceshow <> atslocal.workspaceshow Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(workspaceshow) & "' WHERE variable='WORKSPACESHOW'")
            atslocal.workspaceshow = workspaceshow
        End If

        ' Closes the first group before touching the registry, so a registry failure cannot affect
        ' the setting writes already issued.
        observerdata.EnsureAtomicStop()

        'autostart
        If autostart <> atslocal.autostart Then
            Dim runkey As RegistryKey = Nothing
            Dim setuperror As Boolean
            Try
                ' The Run key under LocalMachine is opened writable. If opening throws, setuperror
                ' is set and all registry steps are skipped, leaving atslocal.autostart unchanged
                ' so the next save tries again.
                runkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
            Catch ex As Exception
                setuperror = True
            End Try
            If Not setuperror Then
                ' The value name carries the version, so each version adds its own entry when
                ' enabled. Disabling scans every name starting with "NORTEVIO Observer" and
                ' removes only those pointing at this exepath.
                Dim valuename As String = "NORTEVIO Observer " & ixleza.ats.atssystem.version
                ' Enabling writes the quoted exepath under the versioned name. atslocal.autostart
                ' is only set to 1 after SetValue succeeds.
                If autostart = 1 Then
                    Try
                        runkey.SetValue(valuename, Chr(34) & exepath & Chr(34), RegistryValueKind.String)
                        atslocal.autostart = 1
                    Catch ex As Exception
                        setuperror = True
                    End Try
                Else
                    Dim names() As String = Nothing
                    Try
                        names = runkey.GetValueNames()
                    Catch ex As Exception
                        setuperror = True
                    End Try
                    If Not setuperror Then
                        ' With no value names, UBound returns -1 and the loop does not run, so
                        ' atslocal.autostart stays at its old value.
                        For i As Integer = 0 To UBound(names)
                            If names(i).StartsWith("NORTEVIO Observer") Then
                                Dim old As String
                                Try
                                    old = CType(runkey.GetValue(names(i)), String)
                                Catch ex As Exception
                                    old = ""
                                End Try
                                ' Surrounding double quotes are trimmed before a case-insensitive
                                ' compare with exepath. This lets a value written by the enable
                                ' branch above, for example "C:\App\obs.exe" with quotes, match a
                                ' plain exepath. Entries that point at other paths are left in
                                ' place.
                                If String.Compare(old.Trim(Chr(34)), exepath, True) = 0 Then
                                    Try
                                        runkey.DeleteValue(names(i), False)
                                        atslocal.autostart = 0
                                    Catch ex As Exception
                                        setuperror = True
                                        Exit For
                                    End Try
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            ' One error message covers an open, write, list or delete failure. The key is closed
            ' afterwards whether or not an error occurred.
            If setuperror Then
                MsgBox2(Me, GetText(Me.Name, 73), MsgBoxStyle.Critical, "NORTEVIO Security")
            End If
            If runkey IsNot Nothing Then
                runkey.Close()
            End If
        End If

        ' The second group holds autologin, update credentials, PTZ sensitivity and pilot mode.
        observerdata.EnsureAtomicStart()
        If autologinuser <> atslocal.autologinuser Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & autologinuser.Replace("'", "''") & "' WHERE variable='AUTOLOGIN'")
            atslocal.autologinuser = autologinuser
            ' UpdateUserCode is raised only when the autologin value actually changes, and it
            ' carries the new value, which may be one of the markers.
            RaiseEvent UpdateUserCode(autologinuser)
        End If
        If updateuser <> atslocal.updateuser Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & updateuser.Replace("'", "''") & "' WHERE variable='UPDATEUSER'")
            atslocal.updateuser = updateuser
        End If
        If updatepassword <> atslocal.updatepassword Then
            ' Only the encrypted form goes to the table, while atslocal.updatepassword keeps the
            ' plain text. Later comparisons are therefore made against plain text.
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cCrypt.EncryptString(updatepassword).Replace("'", "''") & "' WHERE variable='UPDATEPASSWORD'")
            atslocal.updatepassword = updatepassword
        End If
        If updatedomain <> atslocal.updatedomain Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & updatedomain.Replace("'", "''") & "' WHERE variable='UPDATEDOMAIN'")
            atslocal.updatedomain = updatedomain
        End If
        If ptzsensitivity <> localptzsensitivity Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(ptzsensitivity) & "' WHERE variable='PTZSENSITIVITY'")
        Else
            atslocal.ptzsensitivity = localptzsensitivity
        End If
        If pilotmode <> localpilotmode Then
            observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(pilotmode) & "' WHERE variable='PILOTMODE'")
        Else
            atslocal.pilotmode = localpilotmode
        End If
        observerdata.EnsureAtomicStop()

        ' There are twenty joystick button slots, indexes 0 to 19, stored under ids 1 to 20; for
        ' example, slot 0 is row id 1. Only slots whose changed flag is set are copied into
        ' joybuttonconfiguration and persisted.
        For i As Integer = 0 To 19
            If localjoybuttonconfiguration(i).changed Then
                joybuttonconfiguration(i).functionid = localjoybuttonconfiguration(i).functionid
                joybuttonconfiguration(i).number1 = localjoybuttonconfiguration(i).number1
                joybuttonconfiguration(i).number2 = localjoybuttonconfiguration(i).number2

                Dim newrecord As Boolean = False
                ' The id lookup decides between INSERT and UPDATE. If Read returns False, no row
                ' exists for that id and one is inserted with the three values.
                observerset = observerdata.RunResult("SELECT id FROM JOYBUTTONS WHERE id=" & cConvert.ToString(i + 1))
                newrecord = Not observerset.Read

                If newrecord Then
                    observerdata.RunOnce("INSERT INTO JOYBUTTONS(id,function,number1,number2) VALUES(" & _
                                             cConvert.ToString(i + 1) & "," & _
                                             cConvert.ToString(localjoybuttonconfiguration(i).functionid) & "," & _
                                             cConvert.ToString(localjoybuttonconfiguration(i).number1) & "," & _
                                             cConvert.ToString(localjoybuttonconfiguration(i).number2) & _
                                             ")")
                Else
                    observerdata.RunOnce("UPDATE JOYBUTTONS SET" & _
                                    " function=" & cConvert.ToString(localjoybuttonconfiguration(i).functionid) & _
                                    ",number1=" & cConvert.ToString(localjoybuttonconfiguration(i).number1) & _
                                    ",number2=" & cConvert.ToString(localjoybuttonconfiguration(i).number2) & _
                                    " WHERE id=" & cConvert.ToString(i + 1))
                End If
            End If
        Next

    End Sub

    ' OK
    Private Sub SButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton4.Click
        ' Saving happens before closing, so every value collected in savedata comes from the form
        ' while its controls still exist.
        savedata()
        Me.Close()
    End Sub


    ' Cancel
    Private Sub SButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton5.Click
        ' Restores the two values that can change atslocal before saving, such as pilotmode
        ' through the RadioButton10 handler. They are reset from the local copies taken for the
        ' form, so cancelling discards them.
        atslocal.ptzsensitivity = localptzsensitivity
        atslocal.pilotmode = localpilotmode
        Me.Close()
    End Sub


    ''' <summary>
    ''' Clicking a language image selects the matching language radio button, as if the button
    ''' itself were clicked.
    ''' </summary>
    Private Sub LIcImageBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LIcImageBox1.Click
        LRadioButton1.PerformClick()
    End Sub

    Private Sub LIcImageBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LIcImageBox2.Click
        LRadioButton2.PerformClick()
    End Sub

    Private Sub LIcImageBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LIcImageBox3.Click
        LRadioButton3.PerformClick()
    End Sub

    Private Sub LIcImageBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LIcImageBox4.Click
        LRadioButton4.PerformClick()
    End Sub

    Private Sub LIcImageBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LIcImageBox5.Click
        LRadioButton5.PerformClick()
    End Sub


    ' Search alarm file
    Private Sub SButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton7.Click
        ' Does nothing while mastercloseflag is set. A cancelled dialog leaves TextBox1 unchanged.
        If mastercloseflag Then
            Exit Sub
        End If
        If OpenFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        Dim filename As String
        filename = OpenFileDialog1.FileName
        ' The chosen path is cut to at most 250 characters; for example, a 300-character path
        ' keeps its first 250. savedata then reads TextBox1 as the event sound.
        TextBox1.Text = filename.Substring(0, Math.Min(filename.Length, 250))
    End Sub


    ' Test alarm
    Private Sub SButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton10.Click
        ' Plays the file only when TextBox1 is non-empty and the path exists on disk; otherwise
        ' the click does nothing.
        If TextBox1.Text = "" Then
            Exit Sub
        End If
        If Not File.Exists(TextBox1.Text) Then
            Exit Sub
        End If
        PlaySound(TextBox1.Text, 0, 131072)
    End Sub

    '****************************************************************************************************
    '* Event: UcMenuBar1_MenuClick
    '* Module: fSetup
    '* Description: Change section
    '****************************************************************************************************
    Private Sub UcMenuBar1_MenuClick(ByVal name As String) Handles UcMenuBar1.MenuClick
        ' Each panel is visible only for its own menu name, so any other name hides both.
        icPanel1.Visible = name = "basic"
        IcPanel2.Visible = name = "joystick"
    End Sub


    '****************************************************************************************************
    '* Subroutine: refreshjoystickbase
    '* Module: fSetup
    '* Description: refresh joystick base configration
    '****************************************************************************************************
    Private Sub refreshjoystickbase()
        Dim joy As cJoystickDescriptor

        ' With a joystick present, its product name and button set are shown and the button-count
        ' spinner is limited to numberbuttons. Without one, every joystick control is cleared and
        ' SComboBox4 is disabled.
        joy = joystick.GetJoystickDescription()
        If joy IsNot Nothing Then
            Label7.Text = joy.productname
            UcJoystick1.EnableButtons(joy.buttons)
            ' An out-of-range value is reset to 0 before the maximum is lowered. For example, a
            ' value of 12 with an 8-button device becomes 0, not 8.
            If NumericUpDown3.Value > joy.numberbuttons Then
                NumericUpDown3.Value = 0
            End If
            NumericUpDown3.Maximum = joy.numberbuttons
        Else
            Label7.Text = ""
            UcJoystick1.EnableButtons(Nothing)
            NumericUpDown3.Value = 0
            NumericUpDown3.Maximum = 0
            SComboBox4.SelectedIndex = -1
            SComboBox4.Enabled = False
        End If
    End Sub

    ' Refresh joystick basic configuration
    Private Sub SButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton9.Click
        refreshjoystickbase()
    End Sub

    ' Run joystick drivers control panel
    Private Sub SButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton6.Click
        joystick.RunControlPanel()
    End Sub

    ' Pilot mode
    Private Sub RadioButton10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton10.CheckedChanged
        If Not updateflag Then
            Exit Sub
        End If
        ' Writes atslocal.pilotmode directly, without waiting for OK. This is why the Cancel
        ' handler restores it from localpilotmode. Changes are ignored while updateflag is False.
        atslocal.pilotmode = IIf(RadioButton10.Checked, 0, 1)
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        NumericUpDown2.Enabled = CheckBox3.Checked
        If Not CheckBox3.Checked Then
            ' Clearing CheckBox3 disables the size spinner and sets it back to DEFAULTSYMBOLSIZE,
            ' so that default value is what savedata stores.
            NumericUpDown2.Value = DEFAULTSYMBOLSIZE
        End If
    End Sub

    ' Checkbox show map zoom
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        TextBox3.Enabled = CheckBox2.Checked
        If Not CheckBox2.Checked Then
            ' Clearing CheckBox2 empties the zoom text, which savedata then saves as mapzoom 0.
            TextBox3.Text = ""
        End If
    End Sub


    ' Change selected item
    Private Sub SListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SListBox1.SelectedIndexChanged

        ' A cleared selection returns early and leaves the current panel showing.
        If SListBox1.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' Panel9 is always hidden here. Each of the indexes 0 to 7 shows its own panel, so an
        ' index above 7 leaves all of these panels hidden.
        Panel9.Visible = False
        Panel7.Visible = SListBox1.SelectedIndex = 0
        Panel1.Visible = SListBox1.SelectedIndex = 1
        Panel2.Visible = SListBox1.SelectedIndex = 2
        Panel8.Visible = SListBox1.SelectedIndex = 3
        Panel10.Visible = SListBox1.SelectedIndex = 4
        Panel12.Visible = SListBox1.SelectedIndex = 5
        Panel13.Visible = SListBox1.SelectedIndex = 6
        Panel17.Visible = SListBox1.SelectedIndex = 7
    End Sub

    Private Sub SListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SListBox2.SelectedIndexChanged
        If SListBox2.SelectedIndex = -1 Then
            Exit Sub
        End If
        ' SButton2 becomes usable once any workspace is selected. Its checked state reflects
        ' whether the item text ends with the AUTOLOAD suffix.
        If Not SButton2.Enabled Then
            SButton2.Enabled = True
        End If
        SButton2.Checked = CType(SListBox2.SelectedItem, String).EndsWith(AUTOLOAD)
    End Sub


    ' Delete. A workspace could be deleted
    Private Sub SButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton8.Click
        Dim workspaceid As Integer

        ' With no selection, an error message is shown and nothing is deleted. A No answer to the
        ' confirmation also cancels.
        If SListBox2.SelectedIndex = -1 Then
            MsgBox2(Me, GetText(Me.Name, 64), MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If
        If MsgBox2(Me, GetText(Me.Name, 65), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "NORTEVIO Security") = MsgBoxResult.No Then
            Exit Sub
        End If
        ' workspaceids is indexed in step with SListBox2's items, so a list index maps directly to
        ' a database id.
        workspaceid = workspaceids(SListBox2.SelectedIndex)
        observerdata.EnsureAtomicStart()
        ' WORKSPACEITEM rows are deleted first and the WORKSPACE row second, both in one group.
        ' The list is rebuilt afterwards.
        observerdata.RunOnce("DELETE FROM WORKSPACEITEM WHERE spaceid=" & cConvert.ToString(workspaceid))
        observerdata.RunOnce("DELETE FROM WORKSPACE WHERE id=" & cConvert.ToString(workspaceid))
        observerdata.EnsureAtomicStop()

        refreshworkspaces()

    End Sub


    ' Force autoload workspace 
    Private Sub SButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton2.Click
        Dim workspaceid As Integer
        Dim selectedindex As Integer

        selectedindex = SListBox2.SelectedIndex
        If selectedindex = -1 Then
            Exit Sub
        End If
        ' The index is resolved to a workspace id through workspaceids before any database change
        ' is made.
        workspaceid = workspaceids(SListBox2.SelectedIndex)

        observerdata.EnsureAtomicStart()
        ' Checking first clears startup on every workspace and then sets it on the selected one,
        ' so at most one workspace is marked. Unchecking clears only the selected one.
        If SButton2.Checked Then
            observerdata.RunOnce("UPDATE WORKSPACE SET startup=0")
            observerdata.RunOnce("UPDATE WORKSPACE SET startup=1 WHERE id=" & cConvert.ToString(workspaceid))
        Else
            observerdata.RunOnce("UPDATE WORKSPACE SET startup=0 WHERE id=" & cConvert.ToString(workspaceid))
        End If
        observerdata.EnsureAtomicStop()
        refreshworkspaces()
        ' Restores the selection index saved before refreshworkspaces, so the same position stays
        ' selected and SListBox2's handler runs again.
        SListBox2.SelectedIndex = selectedindex
    End Sub


    ' Add
    Private Sub SButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton1.Click
        Dim workspacename As String

        ' A Nothing result means the input box was cancelled, and no workspace is created.
        workspacename = ixleza.ats.InputBox(Me, GetText(Me.Name, 66), GetText(Me.Name, 67), "NORTEVIO Security", "", 15, Nothing, False, ChrW(0), True)
        If workspacename Is Nothing Then
            Exit Sub
        End If
        ' A name typed with the AUTOLOAD suffix has it removed, so new names cannot carry the
        ' marker that SListBox2 reads as the startup flag. A name that was only the suffix becomes
        ' empty and is rejected.
        If workspacename.EndsWith(AUTOLOAD) Then
            workspacename = workspacename.Substring(0, workspacename.Length - AUTOLOAD.Length)
        End If
        If workspacename = "" Then
            Exit Sub
        End If
        ' Saving is delegated to a handler of SaveWorkspace, which receives the name and the
        ' current item count. The list is refreshed once that handler returns.
        RaiseEvent SaveWorkspace(workspacename, SListBox2.Items.Count)
        refreshworkspaces()
    End Sub

End Class
