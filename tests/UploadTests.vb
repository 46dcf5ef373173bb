Imports System.Net.Sockets

''' <summary>
''' Tests of the upload and self-update flows, run against a PictureHost fixture that xUnit shares
''' across all tests while creating a new instance of this class for each test.
''' </summary>
Public Class UploadTests
    Implements IClassFixture(Of PictureHost)

    Private ReadOnly host As PictureHost
    ''' <summary>
    ''' Local folder that the tests expect a saved copy of each sent picture to appear in.
    ''' </summary>
    Private ReadOnly screens As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "screens")
    Private ReadOnly localUpdater As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "scnupdate.exe")

    Public Sub New(ByVal host As PictureHost)
        Me.host = host
        ' Each test starts with no screens folder, so the later file checks see only what that
        ' test produced.
        If IO.Directory.Exists(screens) Then IO.Directory.Delete(screens, True)
    End Sub

    ''' <summary>
    ''' Fills in the name and clicks Send on a captured region, then returns the default frmUpload
    ''' instance as the popup that the tests inspect.
    ''' </summary>
    Private Function Send() As frmUpload
        Dim form = Capture()
        Drag(form, 100, 100, 300, 250)
        form.txtFileName.Text = "My shot"
        form.btnSend.PerformClick()
        Return My.MyProject.Forms.frmUpload
    End Function

    <Fact>
    Public Sub SendUploadsRegistersAndOffersLink()
        Dim popup = Send()
        ' Single fails unless exactly one file on the host lacks the tb_ prefix, so the stored
        ' name is taken from the full-size picture.
        Dim name = IO.Path.GetFileNameWithoutExtension(host.Photos().Single(Function(f) Not f.StartsWith("tb_")))
        Assert.Matches("^[a-z]{20}$", name)
        ' Sequences are compared in order, so the sorted pair must match the order Photos returns,
        ' and no other file may be on the host.
        Assert.Equal({name & ".jpg", "tb_" & name & ".jpg"}.OrderBy(Function(f) f), host.Photos())
        ' Using releases the file handle before later tests touch the folder.
        Using thumbnail = Image.FromFile(IO.Path.Combine(host.PhotosFolder, "tb_" & name & ".jpg"))
            Assert.Equal(New Size(230, 180), thumbnail.Size)
        End Using
        ' The registry entry for the name holds two lines: "1", then the typed name.
        Assert.Equal({"1", "My shot"}, IO.File.ReadAllLines(IO.Path.Combine(host.Data, "registry", name)))
        Assert.True(IO.File.Exists(IO.Path.Combine(screens, "_" & name & ".jpg")))
        Assert.Equal("http://www.picture-host.example/gallery/photos/index.php?fn=" & name, popup.strLink)
        Assert.True(popup.btnOpen.Visible AndAlso popup.btnCopy.Visible)
        Assert.False(popup.ProgressBar1.Visible)

        popup.btnCopy.PerformClick()
        Assert.Equal(popup.strLink, Clipboard.GetText())
        Assert.False(popup.Visible)
        ' Disposing the default frmDesctop lets the next access create a fresh one for the next
        ' test.
        My.MyProject.Forms.frmDesctop.Close()
    End Sub

    <Fact>
    Public Sub PopupCannotCloseWhileProgressShows()
        Dim popup = My.MyProject.Forms.frmUpload
        popup.Show()
        popup.ProgressBar1.Visible = True
        ' The first Close is expected to be refused while the bar shows; the second, with the bar
        ' hidden, must dispose the shown form.
        popup.Close()
        Assert.True(popup.Visible)
        popup.ProgressBar1.Visible = False
        popup.Close()
        Assert.True(popup.IsDisposed)
    End Sub

    <Fact>
    Public Sub RefusedRegistrationShowsErrorAndRemovesLocalFiles()
        ' The host answers "0" when the picture is not on it: the uploads are removed as they land.
        Dim removing = True
        ' Deletes every file that lands in the photos folder until Send returns, so the host never
        ' holds the picture.
        Dim remover As New Threading.Thread(Sub()
                                                Do While removing
                                                    For Each f In IO.Directory.GetFiles(host.PhotosFolder)
                                                        IO.File.Delete(f)
                                                    Next
                                                Loop
                                            End Sub)
        ' Counted beforehand to prove that a refused upload adds no registry entry.
        Dim registered = IO.Directory.GetFiles(IO.Path.Combine(host.Data, "registry")).Length
        remover.Start()
        Dim popup = Send()
        removing = False
        ' Join ends the deleting loop before the assertions read the folders.
        remover.Join()
        Assert.StartsWith("Error uploading", popup.Label1.Text)
        Assert.Equal(registered, IO.Directory.GetFiles(IO.Path.Combine(host.Data, "registry")).Length)
        Assert.Empty(IO.Directory.GetFiles(screens))
        Assert.False(popup.btnOpen.Visible)
        My.MyProject.Forms.frmDesctop.Close()
    End Sub

    <Fact>
    Public Sub RefusedFtpLoginShowsErrorAndRemovesLocalFiles()
        ' The host is stopped so that the listener can take loopback port 21 in its place.
        host.Stop()
        Dim ftp As New TcpListener(Net.IPAddress.Loopback, 21)
        ftp.Start()
        Dim refuse As New Threading.Thread(Sub()
                                               ' Plays one login: greeting 220, reads USER, answers
                                               ' 331, reads PASS, then refuses with 530 and drops
                                               ' the connection.
                                               Using client = ftp.AcceptTcpClient(), stream = client.GetStream(),
                                                     reader As New IO.StreamReader(stream), writer As New IO.StreamWriter(stream) With {.AutoFlush = True}
                                                   writer.Write("220 ready" & vbCrLf)
                                                   reader.ReadLine()
                                                   writer.Write("331 password" & vbCrLf)
                                                   reader.ReadLine()
                                                   writer.Write("530 Login incorrect" & vbCrLf)
                                               End Using
                                           End Sub)
        refuse.Start()
        Try
            Dim popup = Send()
            Assert.StartsWith("Error uploading", popup.Label1.Text)
            Assert.False(popup.ProgressBar1.Visible)
            Assert.Empty(IO.Directory.GetFiles(screens))
        Finally
            refuse.Join()
            ftp.Stop()
            host.Start()
            My.MyProject.Forms.frmDesctop.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UpdateStartsNewerVersionOnly()
        ' Any updater left from earlier must be gone, so that its existence afterwards proves a
        ' download.
        IO.File.Delete(localUpdater)

        Dim form As frmDesctop
        ' The same version, also as a file that ends in a line break.
        For Each version In {"1.0.0.0", "1.0.0.0" & vbLf}
            HostUpdate(version)
            form = StartDesctop()
            form.Timer3.Enabled = True
            Pump(Function() Not form.Timer3.Enabled)
            ' Waits up to two more seconds for a download that must not happen.
            Pump(Function() IO.File.Exists(localUpdater), 2)
            Assert.False(IO.File.Exists(localUpdater))
            form.Close()
        Next

        HostUpdate("1.0.1.0")
        form = StartDesctop()
        form.Timer3.Enabled = True
        ' Allows up to 20 seconds for the newer updater to be downloaded and started.
        Dim started = StartedUpdater(20)
        Assert.NotNull(started)
        started.Kill()
        ' The started updater must be a byte-for-byte copy of the hosted one.
        Assert.Equal(IO.File.ReadAllBytes(IO.Path.Combine(host.Data, "update", "scnupdate.exe")), IO.File.ReadAllBytes(localUpdater))
        form.Close()
    End Sub

    <Fact>
    Public Sub UpdateGoesOnWhenOldUpdaterCannotBeDeleted()
        HostUpdate("1.0.1.0")
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TorriLor.exe"), localUpdater, True)
        ' chattr +i makes the old updater immutable, so it can be neither deleted nor overwritten
        ' until the release thread clears the flag.
        Process.Start("chattr", "+i " & localUpdater).WaitForExit()
        Dim released = False
        Dim release As New Threading.Thread(Sub()
                                                Threading.Thread.Sleep(5000)
                                                released = True
                                                Process.Start("chattr", "-i " & localUpdater).WaitForExit()
                                            End Sub)
        release.Start()
        Dim form = StartDesctop()
        form.Timer3.Enabled = True
        Pump(Function() Not form.Timer3.Enabled)
        ' True only if the timer stopped after the five-second release, meaning the update waited
        ' for the file instead of giving up.
        Dim spun = released
        ' The download into the old file fails: neither file may be started.
        Dim started = StartedUpdater(3)
        If started IsNot Nothing Then started.Kill()
        release.Join()
        ' The flag was cleared by the release thread, so the copy can now be removed before the
        ' assertions run.
        IO.File.Delete(localUpdater)
        form.Close()
        Assert.False(spun)
        Assert.Null(started)
    End Sub

    ''' <summary>Deploys this build's program as the host's updater, with the given version.php.</summary>
    Private Sub HostUpdate(ByVal version As String)
        ' CreateDirectory does nothing when the folder already exists.
        IO.Directory.CreateDirectory(IO.Path.Combine(host.Data, "update"))
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TorriLor.exe"), IO.Path.Combine(host.Data, "update", "scnupdate.exe"), True)
        IO.File.WriteAllText(IO.Path.Combine(host.Data, "update", "version.php"), version)
    End Sub

    ''' <summary>The updater's process once one runs, or Nothing after the given seconds.</summary>
    Private Shared Function StartedUpdater(ByVal seconds As Integer) As Process
        Dim started As Process = Nothing
        Pump(Function()
                 ' Searches every process on the machine by command line, not just the children of
                 ' this test.
                 started = Process.GetProcesses().FirstOrDefault(Function(p) CommandLine(p).Contains("scnupdate.exe"))
                 Return started IsNot Nothing
             End Function, seconds)
        Return started
    End Function

    Private Shared Function CommandLine(ByVal p As Process) As String
        Try
            ' Linux keeps the arguments in this file, separated by NUL bytes, which Contains still
            ' matches across.
            Return IO.File.ReadAllText("/proc/" & p.Id & "/cmdline")
        Catch ex As IO.IOException
            ' A process that exits between the listing and the read has no such file left; an
            ' empty string lets the search go on.
            Return ""
        End Try
    End Function
End Class
