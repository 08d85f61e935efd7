' Shows the installed version, a status line and the result of an online version check that
' arrives through VersionCallback; a link opens a download page picked by the current language
' setting. The aftercallback flag is shared between VersionCallback and the Load handler, so the
' status text stays correct whichever of the two runs first.
#Region "Imports"

Imports ixleza
Imports ixleza.ats

#End Region

#Region "fVersion"

Public Class fVersion

#Region "Member variables"

    Private aftercallback As Boolean

#End Region

#Region "New"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Call InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call afterinitialize()

    End Sub

#End Region

#Region "VersionCallback"

    Public Sub VersionCallback(ByVal result As Integer, _
                               ByVal onlineversion As String, _
                               ByVal onlinereleasedate As String, _
                               ByVal onlineisnewer As Boolean, _
                               ByVal  beta As Boolean)

        ' Set before anything else so that a later Load keeps this status text instead of showing
        ' text 7.
        aftercallback = True

        ' A negative result only changes the status line; Label3 keeps whatever it held.
        If result < 0 Then
            Label7.Text = ats.GetText(Me.Name, 11)
            Exit Sub
        End If

        ' Gives a line such as "2.1 (text5 2020-01-01)", with text 5 placed between the version
        ' and the release date.
        Label3.Text = onlineversion & " (" & ats.GetText(Me.Name, 5) & " " & onlinereleasedate & ")"

        If onlineisnewer Then
            Label7.Text = ats.GetText(Me.Name, 12)
        Else
            ' " PRERELEASE!" is appended only when beta is True.
            Label7.Text = ats.GetText(Me.Name, 13) + IIf(beta, " PRERELEASE!", "")
        End If

    End Sub

#End Region

#Region "Control events"

#Region "LinkLabel2_LinkClicked"

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, _
                                       ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
                                       Handles LinkLabel2.LinkClicked

        Dim website As String

        ' Values 1 and 4 pick the second page, and every other value, including 0, picks the
        ' first.
        Select Case ats.atslocal.languageused

            Case 0
                website = "http://www.downloads-vendor.example/en/downloads.php"

            Case 1, 4
                website = "http://www.downloads-vendor.example/downloads.php"

            Case Else
                website = "http://www.downloads-vendor.example/en/downloads.php"

        End Select

        ' Any exception from opening the page is caught and ignored.
        Try
            Call Process.Start(website)

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "fVersion_Load()"

    Private Sub fVersion_Load(ByVal sender As Object, _
                              ByVal e As EventArgs) _
                              Handles MyBase.Load

        Call LoadTexts(Me)

        If Not aftercallback Then
            Label7.Text = ats.GetText(Me.Name, 7)
        End If

        Label1.Text = ats.atssystem.version
        ' The box is checked only when versioncheck equals 0.
        CheckBox1.Checked = ats.atslocal.versioncheck = 0

    End Sub

#End Region

#End Region

End Class

#End Region
