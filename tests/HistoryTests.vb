''' <summary>
''' Tests the history window that the tray menu's second item opens, using the PictureHost that
''' xUnit builds once and shares across these tests. The constructor rebuilds the screens folder
''' before each test with seven 20 by 10 JPEG files. Of these, only "_aaa.jpg" and "_bbb.jpg" are
''' listed: "_ccc.png", "_ddd.JPG" and "x_eee.jpg" are left out. Each listed "_name.jpg" pairs with
''' a "name.jpg" beside it, and deleting removes both. Open resets the form's default instance, so
''' each test gets a new window over a newly started main form.
''' </summary>
Public Class HistoryTests
    Implements IClassFixture(Of PictureHost)

    Private ReadOnly host As PictureHost
    Private ReadOnly screens As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "screens")

    Public Sub New(ByVal host As PictureHost)
        Me.host = host
        ' Removes what an earlier test wrote or deleted, so every test sees the same seven files.
        If IO.Directory.Exists(screens) Then IO.Directory.Delete(screens, True)
        IO.Directory.CreateDirectory(screens)
        For Each name In {"_aaa.jpg", "aaa.jpg", "_bbb.jpg", "bbb.jpg", "_ccc.png", "_ddd.JPG", "x_eee.jpg"}
            Using picture As New Bitmap(20, 10)
                ' Every file holds JPEG data, whatever its extension says.
                picture.Save(IO.Path.Combine(screens, name), Imaging.ImageFormat.Jpeg)
            End Using
        Next
    End Sub

    Private Function Open() As frmHistory
        ' Clearing the default instance makes the menu click create a new history form instead of
        ' reusing a closed one.
        My.MyProject.Forms.frmHistory = Nothing
        StartDesctop().ToolStripMenuItem2.PerformClick()
        Return My.MyProject.Forms.frmHistory
    End Function

    <Fact>
    Public Sub OpensEmptyOnFreshBuildFolder()
        IO.Directory.Delete(screens, True)
        ' Lays out the folders that a build of the program puts beside it, here.
        Dim app = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src", "App.vbproj")
        ' The build target MakeScreensFolder writes into the test folder here. The window must
        ' then open and show no items.
        Process.Start("dotnet", "msbuild -nologo -v:q -t:MakeScreensFolder -p:OutDir=""" & AppDomain.CurrentDomain.BaseDirectory & """ """ & app & """").WaitForExit()
        Dim history = Open()
        Assert.True(history.Visible)
        Assert.Empty(history.ListView1.Items)
    End Sub

    <Fact>
    Public Sub ListsThumbnailsAndSelectionEnablesButtons()
        Dim history = Open()
        Assert.Equal({"_aaa.jpg", "_bbb.jpg"}, history.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)).OrderBy(Function(t) t).ToArray())
        history.ListView1.Items(0).Selected = True
        Assert.True(history.btnOpen.Enabled AndAlso history.btnDelete.Enabled)
        history.ListView1.SelectedItems.Clear()
        Assert.False(history.btnOpen.Enabled OrElse history.btnDelete.Enabled)
    End Sub

    <Fact>
    Public Sub OpenAndDoubleClickOpenGalleryPageInBrowser()
        Dim log = IO.Path.Combine(host.Data, "browser.log"), browser = IO.Path.Combine(host.Data, "browser")
        ' The script appends its first argument, the opened address, to the log, one line per
        ' open.
        IO.File.WriteAllText(browser, "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & log & "'" & vbLf)
        Process.Start("chmod", "+x """ & browser & """").WaitForExit()
        Environment.SetEnvironmentVariable("BROWSER", browser)
        ' No desktop's browser: xdg-open then hands the address to $BROWSER.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", host.Data)
        Environment.SetEnvironmentVariable("XDG_DATA_DIRS", host.Data)
        Dim history = Open()
        history.ListView1.Items("_bbb.jpg").Selected = True
        history.btnOpen.PerformClick()
        ' The double-click uses the same selection as Open, so the log must end up with two
        ' identical lines. Pump waits up to 10 seconds for them.
        Private_(history, "ListView1_DoubleClick", history.ListView1, EventArgs.Empty)
        Pump(Function() IO.File.Exists(log) AndAlso IO.File.ReadAllLines(log).Length = 2)
        ' The page address names the picture without its leading underscore and extension:
        ' "_bbb.jpg" becomes fn=bbb.
        Assert.Equal({"http://www.picture-gallery.example/gallery/photos/index.php?fn=bbb", "http://www.picture-gallery.example/gallery/photos/index.php?fn=bbb"}, IO.File.ReadAllLines(log))
    End Sub

    <Fact>
    Public Sub DeleteRemovesPictureFromHostAndLocalFiles()
        ' Registers "aaa" on the host ("1" for the In Gallery flag, then the name). The picture
        ' goes up as "aaa.jpg" and its thumbnail as "tb_aaa.jpg", so the host accepts the delete.
        IO.File.WriteAllLines(IO.Path.Combine(host.Data, "registry", "aaa"), {"1", "shot"})
        IO.File.Copy(IO.Path.Combine(screens, "aaa.jpg"), IO.Path.Combine(host.PhotosFolder, "aaa.jpg"), True)
        IO.File.Copy(IO.Path.Combine(screens, "_aaa.jpg"), IO.Path.Combine(host.PhotosFolder, "tb_aaa.jpg"), True)
        Dim history = Open()
        history.ListView1.Items("_aaa.jpg").Selected = True
        history.btnDelete.PerformClick()
        Assert.False(IO.File.Exists(IO.Path.Combine(host.Data, "registry", "aaa")))
        Assert.Empty(host.Photos().Where(Function(f) f.EndsWith("aaa.jpg")))
        ' Both the thumbnail "_aaa.jpg" and the full picture "aaa.jpg" must be gone locally.
        Assert.False(IO.File.Exists(IO.Path.Combine(screens, "_aaa.jpg")) OrElse IO.File.Exists(IO.Path.Combine(screens, "aaa.jpg")))
        Assert.Equal({"_bbb.jpg"}, history.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)).ToArray())
    End Sub

    <Fact>
    Public Sub RefusedDeleteKeepsFilesAndSaysSo()
        ' No test registers "bbb", so the host answers the removal with "No such picture" instead
        ' of "0".
        Dim history = Open()
        history.ListView1.Items("_bbb.jpg").Selected = True
        Dim message As String = Nothing
        ' The delete's message box blocks PerformClick. Every 200 ms the timer reads the box's
        ' private text and closes it.
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                        message = Private_(box, "msgbox_text")
                                        box.Close()
                                    Next
                                End Sub
        answer.Start()
        history.btnDelete.PerformClick()
        answer.Stop()
        Assert.StartsWith("Error deleting from server", message)
        ' A refused delete leaves both local files, and the button stays enabled so the user can
        ' try again.
        Assert.True(IO.File.Exists(IO.Path.Combine(screens, "_bbb.jpg")) AndAlso IO.File.Exists(IO.Path.Combine(screens, "bbb.jpg")))
        Assert.True(history.btnDelete.Enabled)
    End Sub
End Class
