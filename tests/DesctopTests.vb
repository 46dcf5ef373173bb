Imports System.Text.RegularExpressions

''' <summary>
''' Drives the main form through the Helpers module under X11. Its event handlers are called by
''' reflection, and keys are sent with xdotool. Each test closes the form it started, so the next
''' one begins clean.
''' </summary>
Public Class DesctopTests

    <Fact>
    Public Sub StartShowsTrayIconWithMenuAndRegistersPrint()
        ' StartDesctop raises Activated by hand. After that the form must already be hidden behind
        ' its tray icon.
        Dim form = StartDesctop()
        Assert.False(form.Visible)
        Assert.Equal("TorriLor", form.NotifyIcon2.Text)
        Assert.True(form.NotifyIcon2.Visible)
        Assert.Same(form.ContextMenuStrip1, form.NotifyIcon2.ContextMenuStrip)
        Assert.Equal({"Select Range", "Screenshot History", "Settings", "About", "Exit"},
                     form.ContextMenuStrip1.Items.OfType(Of ToolStripMenuItem).Select(Function(i) i.Text).ToArray())
        Using other As New Form
            ' Virtual key 44 is the Print Screen key with no modifiers. Registering it from
            ' another window must fail (0) while the form holds it.
            Assert.Equal(0, RegisterHotKey(other.Handle, 1, 0, 44))
        End Using
        form.Close()
    End Sub

    <Fact>
    Public Sub CaptureFreezesDarkenedScreenshot()
        Dim form = Capture()
        Assert.True(form.Visible)
        Dim shown = CType(form.PictureBox1.Image, Bitmap)
        Assert.Equal(Screen.Size, shown.Size)
        ' The stored screenshot keeps the white of the screen, while the displayed copy is
        ' darkened, so its red channel drops below 200.
        Assert.Equal(Color.White.ToArgb(), CType(Private_(form, "bmpScreenshot"), Bitmap).GetPixel(100, 100).ToArgb())
        Assert.True(shown.GetPixel(100, 100).R < 200)
        form.Close()
    End Sub

    <Fact>
    Public Sub DragSelectsAreaAndShowsPanel()
        Dim form = Capture()
        Drag(form, 100, 100, 300, 250)
        Assert.True(form.Panel1.Visible)
        Assert.Matches("^Screenshot_\d{4}_\d{2}_\d{2}_\d{2}_\d{2}$", form.txtFileName.Text)
        Dim shown = CType(form.PictureBox1.Image, Bitmap)
        ' Inside the 100..300 by 100..250 selection the picture is shown undimmed, and outside it,
        ' as at (50,50), it stays dark.
        Assert.Equal(Color.White.ToArgb(), shown.GetPixel(200, 200).ToArgb())
        Assert.True(shown.GetPixel(50, 50).R < 200)
        ' The panel's right edge lines up with the drag's end x (300), and its top with the end y
        ' (250).
        Assert.Equal(New Point(300 - form.Panel1.Width, 250), form.Panel1.Location)
        ' Each move replaces the shown picture; the one before is released.
        Private_(form, "PictureBox1_MouseMove", form.PictureBox1, New MouseEventArgs(MouseButtons.Left, 0, 310, 260, 0))
        ' A disposed Bitmap throws ArgumentException on property access, which shows the earlier
        ' image was released.
        Assert.Throws(Of ArgumentException)(Function() shown.Width)
        form.Close()
    End Sub

    <Fact>
    Public Sub DragBackPastStartSelectsFromStart()
        Dim form = Capture()
        ' Press at (200,200), pass through (100,100) and release at (300,250). The copy is 100 by
        ' 50, measured from the press point, not from the farthest point reached.
        Private_(form, "PictureBox1_MouseDown", form.PictureBox1, New MouseEventArgs(MouseButtons.Left, 1, 200, 200, 0))
        Private_(form, "PictureBox1_MouseMove", form.PictureBox1, New MouseEventArgs(MouseButtons.Left, 0, 100, 100, 0))
        Private_(form, "PictureBox1_MouseMove", form.PictureBox1, New MouseEventArgs(MouseButtons.Left, 0, 300, 250, 0))
        Private_(form, "PictureBox1_MouseUp", form.PictureBox1, New MouseEventArgs(MouseButtons.Left, 1, 300, 250, 0))
        form.btnCopy.PerformClick()
        Assert.Equal(New Size(100, 50), ClipboardImage().Size)
        form.Close()
    End Sub

    <Fact>
    Public Sub ZeroSizeDragShowsNoPanel()
        Dim form = Capture()
        ' A drag that ends where it began selects no area.
        Drag(form, 100, 100, 100, 100)
        Assert.False(form.Panel1.Visible)
        form.Close()
    End Sub

    <Fact>
    Public Sub PanelGoesAboveAreaAtScreenBottom()
        Dim form = Capture()
        ' The drag ends 10 pixels above the bottom of the screen, so the panel can't fit below.
        ' Its bottom then sits on the end y, giving top = height - 10 - panel height.
        Drag(form, 100, Screen.Height - 100, 400, Screen.Height - 10)
        Assert.Equal(Screen.Height - 10 - form.Panel1.Height, form.Panel1.Top)
        form.Close()
    End Sub

    <Fact>
    Public Sub CopyPutsSelectedAreaOnClipboard()
        Dim form = Capture()
        Drag(form, 100, 100, 300, 250)
        form.btnCopy.PerformClick()
        Assert.False(form.Visible)
        Dim copied = ClipboardImage()
        ' 300 - 100 = 200 wide and 250 - 100 = 150 high.
        Assert.Equal(New Size(200, 150), copied.Size)
        form.Close()
    End Sub

    <Fact>
    Public Sub FullScreenSelectsWholeScreen()
        Dim form = Capture()
        Drag(form, 100, 100, 300, 250)
        form.btnFullScreen.PerformClick()
        form.btnCopy.PerformClick()
        Assert.Equal(Screen.Size, ClipboardImage().Size)
        form.Close()
    End Sub

    <Fact>
    Public Sub PenStrokeIsInCopiedPicture()
        Dim form = Capture()
        Drag(form, 100, 100, 300, 250)
        form.chkPen.Checked = True
        ' The stroke runs along screen y 120, from x 150 to 250. In the copy, whose origin is the
        ' selection corner (100,100), that becomes y 20, so (100,20) lies on the stroke and
        ' (100,100) does not.
        Drag(form, 150, 120, 250, 120)
        form.btnCopy.PerformClick()
        Dim copied = ClipboardImage()
        Assert.True(IsReddish(copied.GetPixel(100, 20)))
        Assert.False(IsReddish(copied.GetPixel(100, 100)))
        form.Close()
    End Sub

    <Fact>
    Public Sub SaveWritesJpegNamedAfterFileName()
        ' A fresh, empty folder, so the single file found afterwards is the one just saved.
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Dim form = Capture()
        Drag(form, 100, 100, 300, 250)
        form.txtFileName.Text = "shot"
        form.SaveFileDialog1.InitialDirectory = folder
        ' Nothing means no message box followed the save.
        Assert.Null(SaveAnswered(form))
        Assert.False(form.Visible)
        Dim saved = IO.Directory.GetFiles(folder).Single()
        Assert.Equal("shot.jpg", IO.Path.GetFileName(saved))
        Using img = Image.FromFile(saved)
            Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, img.RawFormat.Guid)
            Assert.Equal(New Size(200, 150), img.Size)
        End Using
        form.Close()
    End Sub

    <Fact>
    Public Sub SaveIntoMissingFolderShowsError()
        Dim form = Capture()
        Drag(form, 100, 100, 300, 250)
        ' The folder in this path doesn't exist, so the save must fail and report it in a message
        ' box.
        form.txtFileName.Text = "/nonexistent/shot"
        Assert.NotNull(SaveAnswered(form))
        Assert.False(form.Visible)
        form.Close()
    End Sub

    ''' <summary>Clicks the panel's Save, accepts the Save dialog and closes a message box that follows it;
    ''' returns that message box, or Nothing when none showed.</summary>
    Private Function SaveAnswered(ByVal form As frmDesctop) As Form
        Dim shown As Form = Nothing
        ' PerformClick blocks while the modal Save dialog runs its own message loop. The timer
        ' ticks inside that loop every 500 ms and answers whatever is open.
        Dim answer As New Timer With {.Interval = 500}
        AddHandler answer.Tick, Sub()
                                    ' Each tick overwrites shown, so the returned value reflects
                                    ' the last tick before the click returned.
                                    shown = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                    If shown Is Nothing Then
                                        ' Presses the dialog's Save button through Mono's
                                        ' FileDialog internals, because no one is there to click
                                        ' it.
                                        Private_(form.SaveFileDialog1, "OnClickOpenSaveButton", Nothing, EventArgs.Empty)
                                    Else
                                        answer.Stop()
                                        shown.Close()
                                    End If
                                End Sub
        answer.Start()
        Try
            form.btnSave.PerformClick()
        Finally
            ' Stops the timer even when the click throws, so later tests see no stray ticks.
            answer.Stop()
        End Try
        Return shown
    End Function

    <Fact>
    Public Sub CloseAndEscapeHideTheForm()
        Dim form = Capture()
        Drag(form, 100, 100, 300, 250)
        ' The button clicked here keeps the focus after the form is hidden and the capture
        ' restarts.
        form.btnClose.Focus()
        form.btnClose.PerformClick()
        Assert.False(form.Visible)
        Assert.False(form.IsDisposed)
        ' The clicked button keeps the focus into the next capture.
        Capture(form)
        ' Escape is sent to the form's own window, which is focused synchronously first. The form
        ' then has 2 seconds to hide.
        Process.Start("xdotool", "windowfocus --sync " & form.Handle.ToString() & " key Escape").WaitForExit()
        Pump(Function() Not form.Visible, 2)
        Assert.False(form.Visible)
        form.Close()
    End Sub

    <Fact>
    Public Sub PrintStartsCaptureOnlyWhileHidden()
        Dim form = StartDesctop()
        ' One second of message processing before the key goes out.
        Pump(Function() False, 1)
        Process.Start("xdotool", "key Print").WaitForExit()
        Pump(Function() form.Visible)
        Assert.True(form.Visible)
        ' While the form is visible, a second Print must not re-enable Timer1. It is switched off
        ' here, and the test waits 2 seconds to see whether it comes back on.
        form.Timer1.Enabled = False
        Process.Start("xdotool", "key Print").WaitForExit()
        Pump(Function() form.Timer1.Enabled, 2)
        Assert.False(form.Timer1.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub AboutShowsAssemblyValues()
        Dim form = StartDesctop()
        ' The fourth menu item is About. The dialog is the default instance created by My.Forms.
        form.ToolStripMenuItem4.PerformClick()
        Dim about = My.MyProject.Forms.AboutBox1
        Pump(Function() about.Visible)
        Assert.Equal("About TorriLor", about.Text)
        Assert.Equal("TorriLor", about.LabelProductName.Text)
        ' These values come from the test build's assembly attributes.
        Assert.Equal("Version 1.0.0.0", about.LabelVersion.Text)
        Assert.Equal("Copyright © 2026", about.LabelCopyright.Text)
        Assert.Equal("Screenshot tool in the notification area", about.TextBoxDescription.Text)
        about.OKButton.PerformClick()
        Assert.False(about.Visible)
        form.Close()
    End Sub

    <Fact>
    Public Sub ExitEndsAndUnregistersHotKey()
        Dim form = StartDesctop()
        ' The fifth menu item is Exit. It must dispose the form and take the tray icon down.
        form.ToolStripMenuItem5.PerformClick()
        Assert.True(form.IsDisposed)
        ' A tray icon left behind hangs Mono's exit in its finalizer.
        Assert.False(CBool(Private_(form.NotifyIcon2, "systray_active")))
        Using other As New Form
            ' After Exit the key is free, so registration succeeds (1). It is released again so
            ' later tests can register it.
            Assert.Equal(1, RegisterHotKey(other.Handle, 1, 0, 44))
            UnregisterHotKey(other.Handle, 1)
        End Using
    End Sub

    <Fact>
    Public Sub SecondInstanceClosesItself()
        ' Runs the built program from the test folder as its own process. Its argument names the
        ' assembly.
        Dim program As New ProcessStartInfo(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TorriLor"), "TorriLor.exe") With {
            .UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        Dim quietly As Boolean
        Using first = Process.Start(program)
            ' Five seconds for the first instance to start and take its place.
            Threading.Thread.Sleep(5000)
            Using second = Process.Start(program)
                ' The second instance must end within 20 seconds. The ObjectDisposedException that
                ' MyApplication.OnRun catches must not turn into a failing exit code, so the code
                ' has to be 0.
                Assert.True(second.WaitForExit(20000))
                quietly = second.ExitCode = 0
            End Using
            ' Only the second instance ends; the first keeps running until killed here.
            Assert.False(first.HasExited)
            first.Kill()
        End Using
        Assert.True(quietly)
    End Sub
End Class
