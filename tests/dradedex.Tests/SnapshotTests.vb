Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports Xunit

Public Class SnapshotTests

    ''' <summary>
    ''' Fixed shot time, so the stored row, the day node key and the filter all derive from one
    ''' known value.
    ''' </summary>
    Private Shared ReadOnly shotdate As New Date(2026, 3, 14, 10, 20, 30)

    ''' <summary>
    ''' Builds a plain 352x288 JPEG in memory; the export test later checks that the written file
    ''' keeps exactly this size.
    ''' </summary>
    Private Shared Function jpeg() As Byte()
        Using bmp As New Bitmap(352, 288), g = Graphics.FromImage(bmp), ms As New IO.MemoryStream
            g.Clear(Color.DarkGreen)
            bmp.Save(ms, Imaging.ImageFormat.Jpeg)
            Return ms.ToArray()
        End Using
    End Function

    ' The snapshot window with one stored shot, its day selected and the shot clicked.
    Private Shared Function openwithshot() As dradedex.fSnapshot
        ' Created before any shot is saved, so the shot file has a folder to go into.
        IO.Directory.CreateDirectory(ats.snapshotpath)
        ats.admin = New ats.cAdmin With {.username = "admin"}
        Dim form As New dradedex.fSnapshot
        form.Show()
        ' Lets the newly shown form handle its pending messages before a shot is stored into it.
        Application.DoEvents()
        Dim picture = jpeg()
        ' The numbers 1 and 2 show up zero-padded in the stored name that the first test expects,
        ' 001002_000001.jpg, followed by the row id 1.
        form.SaveSnapshotEx(1, "Recorder", 2, "Gate", shotdate, picture, picture.Length)
        ' Selecting the shot's day fills the viewers, and DoEvents lets that happen before the
        ' first viewer is clicked.
        form.SetCustomFilter(shotdate)
        Application.DoEvents()
        ' Clicking viewer 0 makes its shot the current one, which the note, delete, export and
        ' print buttons then act on.
        raise(viewer(form, 0), "OnClick", EventArgs.Empty)
        Return form
    End Function

    ''' <summary>
    ''' Viewers are told apart by TabIndex; Single throws unless exactly one viewer has the index.
    ''' </summary>
    Private Shared Function viewer(ByVal form As Form, ByVal index As Integer) As atscontrols2.ucSnapshotViewer
        Return allcontrols(form).OfType(Of atscontrols2.ucSnapshotViewer).Single(Function(v) v.TabIndex = index)
    End Function

    ''' <summary>
    ''' Gives the first column of the first row, or Nothing when the query returns no row; a null
    ''' therefore means an empty result.
    ''' </summary>
    Private Shared Function scalar(ByVal sql As String) As String
        Dim rs = ats.observerdata.RunResult(sql)
        Return If(rs.Read(), rs.Item(0), Nothing)
    End Function

    <Fact>
    Public Sub SnapshotIsStoredShownUnderItsDateNotedAndDeleted()
        Using db As New LocalDatabase
            Using form = openwithshot()
                ' The row holds a name that is appended directly to snapshotpath.
                Dim file = ats.snapshotpath & scalar("SELECT filename FROM SNAPSHOTS WHERE id=1")
                Assert.Equal("001002_000001.jpg", IO.Path.GetFileName(file))
                Assert.True(IO.File.Exists(file))
                Dim tree = find(Of TreeView)(form, "TreeView1")
                ' Day nodes are keyed by year*65536 + month*256 + day, so this day's key is
                ' 132775936 + 768 + 14 = 132776718. The search runs recursively under the first
                ' root node.
                Dim day = tree.Nodes(0).Nodes.Find(CStr(2026 * 65536 + 3 * 256 + 14), True).Single()
                ' The day hangs under its month, which hangs under its year.
                Assert.Equal({"14", "March", "2026"}, {day.Text, day.Parent.Text, day.Parent.Parent.Text})
                Assert.Same(day, tree.SelectedNode)
                Dim shot = viewer(form, 0)
                Assert.True(shot.Visible)
                Assert.Equal(1, shot.snapshotid)
                Assert.Equal(file, shot.basepath)
                ' With a single stored shot, the second viewer stays hidden.
                Assert.False(viewer(form, 1).Visible)

                find(Of TextBox)(form, "TextBox1").Text = "gate left open"
                ' SButton3 stores the text typed in TextBox1 as the shot's note.
                find(Of telmevia.sButton)(form, "SButton3").PerformClick()
                Assert.Equal("gate left open", scalar("SELECT note FROM SNAPSHOTS WHERE id=1"))

                ' The confirmation answer is set up before the delete click and disposed once the
                ' click returns.
                Using timer = answer(MsgBoxResult.Yes)
                    find(Of telmevia.sButton)(form, "SButton6").PerformClick()
                End Using
                ' No row is left, and the file has gone with it.
                Assert.Null(scalar("SELECT id FROM SNAPSHOTS"))
                Assert.False(IO.File.Exists(file))
                ' The day was the year's only one: its year is gone from the tree.
                Assert.Equal(0, tree.Nodes(0).Nodes.Count)
            End Using
        End Using
    End Sub

    ' Exports the clicked shot through fShotExport; setup fills the dialog before OK.
    Private Shared Sub export(ByVal form As dradedex.fSnapshot, ByVal setup As Action(Of dradedex.fShotExport))
        ' The setup runs on the open export dialog before SButton2 confirms it. The second helper
        ' answers the box that follows with OK. Both are armed before SButton1 is clicked, so they
        ' are ready when the windows appear.
        Using dialog = whenopen(Of dradedex.fShotExport)(
                Sub(exportform)
                    setup(exportform)
                    find(Of telmevia.sButton)(exportform, "SButton2").PerformClick()
                End Sub),
              done = answer(MsgBoxResult.Ok)
            find(Of telmevia.sButton)(form, "SButton1").PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub ExportWithDateStampWritesAJpeg()
        ' A GUID in the name keeps the target unique; the file is deleted as soon as it has been
        ' read back.
        Dim target = IO.Path.Combine(IO.Path.GetTempPath(), "shot" & Guid.NewGuid.ToString("N") & ".jpg")
        Using db As New LocalDatabase
            Using form = openwithshot()
                export(form, Sub(exportform)
                                 find(Of TextBox)(exportform, "TextBox1").Text = target
                                 find(Of CheckBox)(exportform, "CheckBox2").Checked = True
                             End Sub)
                Dim stored = IO.File.ReadAllBytes(viewer(form, 0).basepath)
                Dim written = IO.File.ReadAllBytes(target)
                IO.File.Delete(target)
                Using picture As New Bitmap(New IO.MemoryStream(written))
                    Assert.Equal(New Size(352, 288), picture.Size)
                    Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, picture.RawFormat.Guid)
                End Using
                ' The date stamp changes the bytes, while the size and the JPEG format stay as
                ' they were.
                Assert.NotEqual(stored, written)
            End Using
        End Using
    End Sub

    ' A self-signed certificate with its key in CurrentUser\My; Mono's store keeps the key apart,
    ' in a key container named after the certificate's hash.
    Private Shared Function addcertificate(ByVal name As String) As X509Certificate2
        ' One 2048-bit pair signs the certificate itself (issuer equals subject) and is later
        ' copied into the persisted key container.
        Dim rsa As New RSACryptoServiceProvider(2048)
        Dim builder As New Mono.Security.X509.X509CertificateBuilder(3) With {
            .SerialNumber = Guid.NewGuid.ToByteArray(), .IssuerName = "CN=" & name, .SubjectName = "CN=" & name,
            .NotBefore = Date.Now.AddDays(-1), .NotAfter = Date.Now.AddDays(1), .SubjectPublicKey = rsa}
        Dim raw = builder.Sign(rsa)
        Dim certificate As New X509Certificate2(raw)
        Dim store As New X509Store(StoreName.My, StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadWrite)
        store.Add(certificate)
        store.Close()
        ' The private parameters are imported into the container that Mono pairs with this
        ' certificate, which gives the stored certificate its private key.
        Dim container As New CspParameters With {.KeyContainerName = Mono.Security.Cryptography.CryptoConvert.ToHex(New Mono.Security.X509.X509Certificate(raw).Hash)}
        Using key As New RSACryptoServiceProvider(container)
            key.ImportParameters(rsa.ExportParameters(True))
            ' Keeps the container after the provider is disposed.
            key.PersistKeyInCsp = True
        End Using
        Return certificate
    End Function

    Private Shared Sub removecertificate(ByVal certificate As X509Certificate2)
        Dim container As New CspParameters With {.KeyContainerName = Mono.Security.Cryptography.CryptoConvert.ToHex(New Mono.Security.X509.X509Certificate(certificate.RawData).Hash)}
        ' With persistence off, Clear removes the container and the key with it.
        Using key As New RSACryptoServiceProvider(container) With {.PersistKeyInCsp = False}
            key.Clear()
        End Using
        Dim store As New X509Store(StoreName.My, StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadWrite)
        store.Remove(certificate)
        store.Close()
    End Sub

    <Fact>
    Public Sub SignedExportCarriesAVerifiableSignature()
        Dim target = IO.Path.Combine(IO.Path.GetTempPath(), "shot" & Guid.NewGuid.ToString("N") & ".jpg")
        ' A unique name makes sure the combo entry matches only this certificate.
        Dim name = "Snapshot Signer " & Guid.NewGuid.ToString("N")
        Dim certificate = addcertificate(name)
        Try
            Using db As New LocalDatabase
                Using form = openwithshot()
                    export(form, Sub(exportform)
                                     find(Of TextBox)(exportform, "TextBox1").Text = target
                                     find(Of CheckBox)(exportform, "CheckBox3").Checked = True
                                     Dim certificates = find(Of ComboBox)(exportform, "SComboBox1")
                                     ' The entry shows the name twice, the second copy in
                                     ' brackets. IndexOf gives -1 when the entry is absent, and
                                     ' then nothing is selected.
                                     certificates.SelectedIndex = certificates.Items.IndexOf(name & " (" & name & ")")
                                 End Sub)
                    Dim stored = IO.File.ReadAllBytes(viewer(form, 0).basepath)
                    Dim timestamp = viewer(form, 0).timestamp
                    Dim written = IO.File.ReadAllBytes(target)
                    IO.File.Delete(target)

                    ' The signature segment, found as cJPEGWriter finds an earlier one.
                    Dim offset, length, scan As Integer
                    ' A result of 0 means success; offset and length then locate the signature
                    ' segment in the written file.
                    Assert.Equal(0, solrenoron.cSolreNorent.Read(written, written.Length, offset, length, scan))
                    Assert.True(offset > 0)
                    ' Bytes 8 to 15 of the segment hold the viewer's time stamp as an Int64, and
                    ' the signature fills the rest after byte 16.
                    Assert.Equal(timestamp, BitConverter.ToInt64(written, offset + 8))
                    ' The upper bound is length - 17, so the array holds length - 16 bytes: the
                    ' whole segment past its 16-byte head.
                    Dim signature(length - 16 - 1) As Byte
                    Buffer.BlockCopy(written, offset + 16, signature, 0, signature.Length)
                    ' Without the segment the file is the stored shot; the signed hash covers it
                    ' and the time stamp.
                    Dim rest = written.Take(offset).Concat(written.Skip(offset + length)).ToArray()
                    Assert.Equal(stored, rest)
                    ' The hash is SHA1 over the file without the segment, followed by the 8 bytes
                    ' of the time stamp.
                    Dim hash = SHA1.Create().ComputeHash(rest.Concat(BitConverter.GetBytes(timestamp)).ToArray())
                    Dim cms As New SignedCms
                    cms.Decode(signature)
                    ' True checks only the signature, not the chain, which a self-signed
                    ' certificate would not pass.
                    cms.CheckSignature(True)
                    ' The signed content is the hash itself.
                    Assert.Equal(hash, cms.ContentInfo.Content)
                    Assert.Equal(certificate.Thumbprint, cms.SignerInfos(0).Certificate.Thumbprint)
                End Using
            End Using
        Finally
            ' Removes the certificate and its key even when an assertion above failed.
            removecertificate(certificate)
        End Try
    End Sub

    <Fact>
    Public Sub PagesHoldTwelveShotsAndAPageAndAYearAreDeleted()
        Using db As New LocalDatabase
            IO.Directory.CreateDirectory(ats.snapshotpath)
            Using form As New dradedex.fSnapshot
                form.Show()
                Application.DoEvents()
                Dim picture = jpeg()
                ' Thirteen shots, one minute apart, get ids 1 to 13. A page holds twelve, so the
                ' oldest shot (id 1) falls off the first page.
                For i = 0 To 12
                    form.SaveSnapshotEx(1, "Recorder", 2, "Gate", shotdate.AddMinutes(i), picture, picture.Length)
                Next
                form.SetCustomFilter(shotdate)
                Application.DoEvents()
                Dim viewers = allcontrols(form).OfType(Of atscontrols2.ucSnapshotViewer).OrderBy(Function(v) v.TabIndex).ToArray()
                Assert.Equal(12, viewers.Count(Function(v) v.Visible))
                ' Newest first.
                Assert.Equal(13, viewers(0).snapshotid)

                Dim texts As New List(Of String)
                Using timer = answer(MsgBoxResult.Yes, texts)
                    ' SButton4 deletes the page on show, which leaves only shot 1; that shot then
                    ' moves into the first viewer.
                    find(Of telmevia.sButton)(form, "SButton4").PerformClick()
                End Using
                Assert.Equal("1", scalar("SELECT COUNT(*) FROM SNAPSHOTS"))
                Assert.Equal(1, viewers.Count(Function(v) v.Visible))
                Assert.Equal(1, viewers(0).snapshotid)

                Dim tree = find(Of TreeView)(form, "TreeView1")
                ' Selecting the year node makes the panel button delete that whole year.
                tree.SelectedNode = tree.Nodes(0).Nodes("2026")
                ' Both answers are armed together: Yes confirms the deletion and OK closes the
                ' report that follows, whose text lands last in texts.
                Using confirm = answer(MsgBoxResult.Yes, texts)
                    Using done = answer(MsgBoxResult.Ok, texts)
                        raise(find(Of Control)(form, "UcPanelButton1"), "OnClick", EventArgs.Empty)
                    End Using
                End Using
                Assert.Equal("0", scalar("SELECT COUNT(*) FROM SNAPSHOTS"))
                Assert.Equal(0, tree.Nodes(0).Nodes.Count)
                ' Text 36 with <n> set to 1 reports the one shot that the year deletion removed.
                Assert.Contains(ats.GetText("fSnapshot", 36).Replace("<n>", "1"), texts.Last())
                ' Shot files for 1 and 2 are gone from the folder as well.
                Assert.Empty(IO.Directory.GetFiles(ats.snapshotpath, "001002_*.jpg"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PrintWithoutAPrinterShowsTheRefusal()
        ' No print server on this port: Mono offers no printer.
        Dim port As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        ' Binding port 0 picks a free port; stopping the listener at once leaves nothing answering
        ' there.
        port.Start()
        Environment.SetEnvironmentVariable("CUPS_SERVER", "127.0.0.1:" & CType(port.LocalEndpoint, Net.IPEndPoint).Port)
        port.Stop()
        Using db As New LocalDatabase
            Using form = openwithshot()
                Dim texts As New List(Of String)
                Using timer = answer(MsgBoxResult.Ok, texts)
                    find(Of telmevia.sButton)(form, "SButton5").PerformClick()
                End Using
                ' The only message shown is text 27, the refusal.
                Assert.Contains(ats.GetText("fSnapshot", 27), texts.Single())
            End Using
        End Using
    End Sub

End Class
