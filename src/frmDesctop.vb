Option Explicit On
Imports System.IO
Imports System.IO.Path
Imports System.Drawing.Imaging
Imports System.Net.Mail
Imports System.Runtime.InteropServices

Public Class frmDesctop

#Region "Declarations"
    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal vkey As Long) As Integer
    Declare Function RegisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Integer
    Declare Function UnregisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Integer) As Integer

    Private Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hWnd1 As Long, ByVal hWnd2 As Long, ByVal lpsz1 As String, ByVal lpsz2 As String) As Long
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal Hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Dim bmpScreenshot As Bitmap, gr As Graphics, cropBitmap As Bitmap
    ''' <summary>
    ''' CropX/CropY hold the top-left of the normalized selection, while oCropX/oCropY keep the
    ''' point where the drag began, so the rectangle can grow in any direction from that anchor.
    ''' </summary>
    Dim bSelect As Boolean, CropX As Long, CropY As Long, CP As New ControlPickBox
    Dim oCropX As Integer, oCropY As Integer
    Dim cropWidth As Integer, cropHeight As Integer

    Public cropPen As Pen, cropPenSize As Integer = 1, cropPenColor As Color = Color.Aqua, cropDashStyle As System.Drawing.Drawing2D.DashStyle = Drawing2D.DashStyle.Dash
    ''' <summary>
    ''' Pen strokes accumulate here across mouse moves; Timer1_Tick resets it before every new
    ''' capture.
    ''' </summary>
    Public mousePath As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()
    Public rectPen As System.Drawing.Pen = New Pen(Color.Blue, 2)

    Public bUrlCompleted As Boolean
    Public Const VK_SNAPSHOT = 44
    Public Const WM_HOTKEY = &H312
    Const WM_CHAR = &H102
    Public Const WM_LBUTTONDBLCLK = 515

    Dim iIcon As Integer = 0
#End Region

    ''' <summary>
    ''' Losing focus hides the form, so switching to another window abandons the current selection.
    ''' </summary>
    Private Sub frmDesctop_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Me.Hide()
    End Sub

    Private Sub frmDesctop_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Id 9 must match the id passed to RegisterHotKey in the Load handler.
        UnregisterHotKey(Me.Handle, 9)
        NotifyIcon2.Dispose()
    End Sub

    Private Sub frmDesctop_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Before the first capture the form belongs in the tray: Mono's Application.Run activates it and
        ' the window manager restores it. Maximized is asked for while the window manager still holds it.
        If PictureBox1.Image Is Nothing Then
            WindowState = FormWindowState.Maximized
            Me.Hide()
        End If
    End Sub

    Private Sub frmDesctop_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Only one instance is kept: if another process with the same name but a different id exists,
    ''' this one closes before it registers the hotkey.
    ''' </summary>
    Private Sub frmDesctop_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim currentProcess As Process = Process.GetCurrentProcess()
        Dim processes As Process() = Process.GetProcessesByName("TorriLor")
        Dim proc As Process

        NotifyIcon2.BalloonTipTitle = "TorriLor"

        For Each proc In processes
            If (proc.Id <> currentProcess.Id) Then
                Close()
                Exit Sub
            End If
        Next proc

        ' Registers Print Screen with no modifier keys, so WndProc receives WM_HOTKEY when it is
        ' pressed.
        RegisterHotKey(Me.Handle, 9, 0, VK_SNAPSHOT)

        ToolTip1.SetToolTip(Me.btnFullScreen, "Full screen")
        ToolTip1.SetToolTip(Me.btnSave, "Save")
        ToolTip1.SetToolTip(Me.btnSend, "Send")
        ToolTip1.SetToolTip(Me.chkPen, "Pen")
        ToolTip1.SetToolTip(Me.btnCopy, "Copy to Clipboard")
        ToolTip1.SetToolTip(Me.btnClose, "Close")
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The hotkey is ignored while the form is shown or the action panel is up, so pressing it
        ' during a selection does not start a second capture.
        If m.Msg = WM_HOTKEY And Panel1.Visible = False And Me.Visible = False Then
            ContextMenuStrip1.Visible = False
            ' The capture happens on the timer tick rather than here, which lets the context menu
            ' close before the screen is copied.
            Timer1.Enabled = True
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub NotifyIcon2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon2.MouseClick
        If e.Button = MouseButtons.Left Then
            ContextMenuStrip2.Visible = False
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub Exit_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_ToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the primary screen only, at its own size, into a new 32bpp ARGB bitmap that becomes
    ''' both the displayed image and the source for every later crop.
    ''' </summary>
    Private Sub MakeScreenshot()
        bmpScreenshot = New Bitmap(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height, Imaging.PixelFormat.Format32bppArgb)
        Dim gr As Graphics = Graphics.FromImage(bmpScreenshot)
        gr.CopyFromScreen(Screen.PrimaryScreen.Bounds.X, Screen.PrimaryScreen.Bounds.Y, 0, 0, Screen.PrimaryScreen.Bounds.Size, CopyPixelOperation.SourceCopy)
        PictureBox1.Image = bmpScreenshot
        Me.gr = PictureBox1.CreateGraphics()
        PictureBox1.Visible = True
        ' With a zero-sized area, the rectangle below the selection starts at y=0 and covers the
        ' whole bitmap, so the entire screenshot is dimmed until a drag begins.
        DrawOutCropArea(0, 0, 0, 0)
    End Sub

    Private Function InvertImage(ByVal image As Bitmap, ByVal InvertAlpha As Boolean) As Bitmap
        image = CType(image.Clone(), Bitmap)

        With image
            Dim L As Integer
            Dim bmpData As BitmapData = _
              .LockBits(New Rectangle(0, 0, .Width, .Height), _
               Imaging.ImageLockMode.ReadWrite, _
               Imaging.PixelFormat.Format32bppArgb)
            Dim ptr As IntPtr = bmpData.Scan0

            L = bmpData.Stride * .Height
            Dim Pixels(L) As Byte

            Runtime.InteropServices.Marshal.Copy(ptr, Pixels, 0, L)

            For c As Integer = 0 To (Pixels.Length - 3) Step 4

                Dim intensity As Integer = CInt((CInt((Pixels(c) * 0.3 + _
                Pixels(c + 1) * 0.59) + Pixels(c + 1) * 0.11) * 0.7))
                Pixels(c) = CType(intensity, Byte)
                Pixels(c + 1) = CType(intensity, Byte)
                Pixels(c + 2) = CType(intensity, Byte)
            Next
            Runtime.InteropServices.Marshal.Copy(Pixels, 0, ptr, L)
            .UnlockBits(bmpData)
        End With

        Return image
    End Function

    ''' <summary>
    ''' In pen mode a left press starts a new figure in the shared path; otherwise it sets the drag
    ''' anchor, hides the action panel and rebuilds the dashed crop pen from the public color, size
    ''' and style fields.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Try
            If e.Button = MouseButtons.Left Then

                If chkPen.CheckState = CheckState.Checked Then
                    mousePath.StartFigure()
                Else
                    Panel1.Visible = False
                    CropX = e.X
                    CropY = e.Y
                    oCropX = e.X
                    oCropY = e.Y
                    cropPen = New Pen(cropPenColor, cropPenSize)
                    cropPen.DashStyle = cropDashStyle
                    PictureBox1.Refresh()
                    DrawOutCropArea(0, 0, 0, 0)

                End If

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, " Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Dim gr As Graphics
        Try
            If PictureBox1.Image Is Nothing Then Exit Sub
            If e.Button = MouseButtons.Left Then

                ' Work is only done when the pointer has moved away from the size last stored.
                If e.X - CropX <> cropWidth Or e.Y - CropY <> cropHeight Then
                    If chkPen.CheckState = CheckState.Checked Then
                        ' A zero-length line appends the current point, so the path becomes a
                        ' polyline through each sampled mouse position.
                        mousePath.AddLine(e.X, e.Y, e.X, e.Y)
                        Try
                            Dim gr2 As Graphics = PictureBox1.CreateGraphics
                            Dim BorderPen As Pen = New Pen(Color.FromArgb(100, Color.Red), 4)
                            gr2.DrawPath(BorderPen, mousePath)
                            gr2.Dispose()
                            BorderPen.Dispose()

                            ' The same path is also drawn into bmpScreenshot itself, so strokes
                            ' show up in anything later copied, saved or uploaded from the
                            ' capture.
                            gr2 = Graphics.FromImage(bmpScreenshot)
                            BorderPen = New Pen(Color.FromArgb(100, Color.Red), 4)
                            gr2.DrawPath(BorderPen, mousePath)
                            gr2.Dispose()
                            BorderPen.Dispose()
                        Catch
                        End Try

                        'Cropping...
                    Else
                        ' Normalizes the drag against the anchor so the width and height stay
                        ' non-negative. For example, with the anchor at (300,200) and the pointer
                        ' at (100,250), the rectangle becomes X=100, Y=200, width 200, height 50.
                        If e.Y > oCropY Then
                            CropY = oCropY
                            cropHeight = CInt(e.Y - CropY)
                        Else
                            cropHeight = oCropY - e.Y
                            CropY = e.Y
                        End If

                        If e.X > oCropX Then
                            CropX = oCropX
                            cropWidth = CInt(e.X - CropX)
                        Else
                            cropWidth = oCropX - e.X
                            CropX = e.X
                        End If

                        PictureBox1.Refresh()

                        gr = PictureBox1.CreateGraphics()
                        gr.DrawRectangle(cropPen, CropX, CropY, cropWidth, cropHeight)
                        gr.Dispose()
                        DrawOutCropArea(CInt(CropX), CInt(CropY), cropWidth, cropHeight)
                    End If
                End If 'End if raster cropping

            Else
                ' Without a button held, a full-width and full-height crosshair follows the
                ' pointer, but only until the action panel appears.
                If Panel1.Visible = False Then
                    PictureBox1.Refresh()
                    gr = PictureBox1.CreateGraphics() 'PictureBox Graphic
                    gr.DrawLine(rectPen, e.X, 0, e.X, Screen.PrimaryScreen.Bounds.Height)
                    gr.DrawLine(rectPen, 0, e.Y, Screen.PrimaryScreen.Bounds.Width, e.Y)
                    gr.Dispose()
                End If

            End If

            System.GC.Collect()
        Catch ex As Exception
            If Err.Number = 5 Then Exit Sub
            MessageBox.Show(ex.Message, " Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The action panel appears only for a selection with positive width and height, so a plain
    ''' click without a drag shows no buttons.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        bSelect = False

        If cropWidth > 0 And cropHeight > 0 Then
            ' The panel is right-aligned to the selection and placed below it, unless that would
            ' pass the bottom of the screen. For example, with a screen height of 1080, CropY 900,
            ' cropHeight 150 and a panel height of 40, 1090 is greater than 1080, so Top becomes
            ' 1010, which is inside the selection.
            If CropY + cropHeight + Panel1.Height > Screen.PrimaryScreen.Bounds.Height Then
                Panel1.Top = CInt(CropY + cropHeight - Panel1.Height)
            Else
                Panel1.Top = CInt(CropY + cropHeight)
            End If
            Panel1.Left = CInt(CropX + cropWidth - Panel1.Width)
            ' The default name carries the capture time to the minute. btnSave uses it as the file
            ' name and the upload sends it as the caption.
            txtFileName.Text = "Screenshot_" & DateTime.Now.ToString("yyyy_MM_dd_HH_mm")
            Panel1.Visible = True

        End If 'End of if raster

    End Sub


    ''' <summary>
    ''' Shades everything outside the given rectangle with 100-alpha black on a copy of the
    ''' screenshot. Four fills cover the areas above, left of, below and right of the rectangle, and
    ''' then the rectangle is outlined.
    ''' </summary>
    Private Sub DrawOutCropArea(ByVal xPosition As Integer, ByVal yPosition As Integer, ByVal width As Integer, ByVal height As Integer)
        Dim dupBitmap As Bitmap
        dupBitmap = CType(Me.bmpScreenshot.Clone(), Bitmap)

        Dim gr As Graphics = Graphics.FromImage(dupBitmap)
        Dim BorderPen As Pen = New Pen(Color.FromArgb(100, Color.Black))
        Dim BorderBrush As Brush = BorderPen.Brush

        Dim rec0 As Rectangle = New Rectangle(0, 0, bmpScreenshot.Width, yPosition)
        Dim rec1 As Rectangle = New Rectangle(0, yPosition, xPosition, height)
        Dim rec2 As Rectangle = New Rectangle(0, yPosition + height, bmpScreenshot.Width, bmpScreenshot.Height)
        Dim rec3 As Rectangle = New Rectangle(xPosition + width, yPosition, bmpScreenshot.Width - xPosition - width, height)
        gr.FillRectangle(BorderBrush, rec0)
        gr.FillRectangle(BorderBrush, rec1)
        gr.FillRectangle(BorderBrush, rec2)
        gr.FillRectangle(BorderBrush, rec3)
        gr.DrawRectangle(rectPen, xPosition, yPosition, width, height)
        Dim oldImage As Image = PictureBox1.Image, oldBackgroundImage As Image = PictureBox1.BackgroundImage
        ' Separate clones go to Image and BackgroundImage, so the local copy can be disposed at
        ' the end of this method.
        PictureBox1.Image = CType(dupBitmap.Clone(), Bitmap)
        PictureBox1.BackgroundImage = CType(dupBitmap.Clone(), Bitmap)
        ' The screenshot itself stays: the selection is cut from it.
        If oldImage IsNot bmpScreenshot Then oldImage.Dispose()
        If oldBackgroundImage IsNot Nothing Then oldBackgroundImage.Dispose()
        dupBitmap.Dispose()
        gr.Dispose()
        BorderBrush.Dispose()
        BorderPen.Dispose()
    End Sub

    ''' <summary>
    ''' The timer is turned off first, so each enable produces exactly one capture. Panel, pen mode
    ''' and path are cleared before the new screenshot replaces the old one.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Panel1.Visible = False
        chkPen.CheckState = CheckState.Unchecked
        mousePath.Reset()
        PictureBox1.Invalidate()
        MakeScreenshot()
        WindowState = FormWindowState.Maximized
        Me.Show()
        Me.Activate()
        frmUpload.Close()
    End Sub

    Private Sub Full_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ContextMenuStrip1.Visible = False
        Timer1.Enabled = True
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Me.Hide()
        ' The form is hidden before uploadfile runs, so the upload progress window is what the
        ' user sees.
        uploadfile()
    End Sub

    ''' <summary>
    ''' Selects the whole primary screen and then redraws the shading, which leaves no dimmed area
    ''' outside it.
    ''' </summary>
    Private Sub btnFullScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFullScreen.Click
        CropX = 0
        CropY = 0
        cropWidth = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        cropHeight = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

        PictureBox1.Refresh()
        gr = PictureBox1.CreateGraphics()
        gr.DrawRectangle(cropPen, CropX, CropY, cropWidth, cropHeight)
        DrawOutCropArea(CInt(CropX), CInt(CropY), cropWidth, cropHeight)

    End Sub

    ''' <summary>
    ''' New Bitmap needs a positive width and height, so this depends on a selection having been
    ''' made first. The region is cut from bmpScreenshot, which includes any pen strokes.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Dim cropBitmap As Bitmap
        cropBitmap = New Bitmap(cropWidth, cropHeight)
        Dim gr_dest As Graphics = Graphics.FromImage(cropBitmap)
        Dim CopyArea As New Rectangle(CInt(CropX), CInt(CropY), cropWidth, cropHeight)

        gr_dest.DrawImage(bmpScreenshot, 0, 0, CopyArea, GraphicsUnit.Pixel)
        Clipboard.SetImage(cropBitmap)
        Me.Hide()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If txtFileName.Text <> "" Then
            SaveFileDialog1.FileName = txtFileName.Text
            SaveFileDialog1.DefaultExt = ".jpeg"
        End If
        SaveFileDialog1.Filter = "Bitmap (*.bmp)|*.bmp|JPEG (*.jpg)|*.jpg"
        ' FilterIndex is 1-based, so 2 preselects the JPEG entry.
        SaveFileDialog1.FilterIndex = 2
        SaveFileDialog1.RestoreDirectory = True

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                SaveScreen(SaveFileDialog1.FileName)
            Catch ex As Exception
                MessageBox.Show(ex.Message, " Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        Me.Hide()
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

    End Sub

    ''' <summary>
    ''' Uploads the current selection in this order: save it locally under a random name, make its
    ''' thumbnail, send both by FTP, then load a web page that registers the upload and poll until
    ''' that page finishes loading. Any runtime error, or a response of "0", jumps to Err_. That
    ''' path shows an error message and deletes the two local files.
    ''' </summary>
    Private Sub uploadfile()

On Error GoTo Err_

        ' The upload window is shown and DoEvents lets it paint before the blocking FTP calls
        ' begin.
        frmUpload.Show()
        frmUpload.btnCopy.Visible = False
        frmUpload.btnOpen.Visible = False
        frmUpload.ProgressBar1.Visible = True
        frmUpload.Label1.Visible = True
        frmUpload.Label1.Text = "Uploading, please wait"
        Application.DoEvents()

        If Not System.IO.Directory.Exists(My.Application.Info.DirectoryPath + "\screens\") Then
            System.IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath + "\screens\")
        End If

        Dim fileName As String = RandFileName()

        Dim strScreen_Out As String
        strScreen_Out = Combine(My.Application.Info.DirectoryPath, "screens", fileName & ".jpg")
        SaveScreen(strScreen_Out)

        Dim strScreen_tb_Out As String
        ' Locally the thumbnail carries a leading underscore, while on the server it is named with
        ' a "tb_" prefix.
        strScreen_tb_Out = Combine(My.Application.Info.DirectoryPath, "screens", "_" & fileName & ".jpg")
        MakeTumbnail(strScreen_tb_Out)

        frmUpload.ProgressBar1.Value = 10
        Dim request As Net.FtpWebRequest = CType(Net.WebRequest.Create("ftp://ftp.picture-host.example/gallery/photos/" & fileName & ".jpg"), Net.FtpWebRequest)

        request.Credentials = New System.Net.NetworkCredential("<ftp-user>", "<ftp-password>")
        request.Method = System.Net.WebRequestMethods.Ftp.UploadFile

        frmUpload.ProgressBar1.Value = 30
        Dim bytes() As Byte = System.IO.File.ReadAllBytes(strScreen_Out)
        Dim requestStream As IO.Stream = request.GetRequestStream()
        requestStream.Write(bytes, 0, bytes.Length)
        requestStream.Close()
        frmUpload.ProgressBar1.Value = 40
        requestStream.Dispose()

        Dim request_tb As Net.FtpWebRequest = CType(Net.WebRequest.Create("ftp://ftp.picture-host.example/gallery/photos/tb_" & fileName & ".jpg"), Net.FtpWebRequest)

        request_tb.Credentials = New System.Net.NetworkCredential("<ftp-user>", "<ftp-password>")
        request_tb.Method = System.Net.WebRequestMethods.Ftp.UploadFile

        frmUpload.ProgressBar1.Value = 50
        Dim bytes_tb() As Byte = System.IO.File.ReadAllBytes(strScreen_tb_Out)
        Dim requestStream_tb As IO.Stream = request_tb.GetRequestStream()
        requestStream_tb.Write(bytes_tb, 0, bytes_tb.Length)
        requestStream_tb.Close()
        frmUpload.ProgressBar1.Value = 60
        requestStream_tb.Dispose()

        ' The flag is cleared before navigating; the DocumentCompleted handler sets it, and the
        ' loop below pumps messages until that happens.
        bUrlCompleted = False
        ' The query passes the uploaded name, the chkShowAll state as 1 or 0, and the caption from
        ' txtFileName, which is escaped so spaces and symbols survive.
        WebBrowser1.Navigate("http://www.picture-host.example/soft.php?fn=" & fileName & ".jpg" & "&ln=" & fileName & "&ig=" & IIf(chkShowAll.CheckState = CheckState.Checked, 1, 0) & "&cn=" & Uri.EscapeDataString(txtFileName.Text))

        frmUpload.ProgressBar1.Value = 80
        While bUrlCompleted = False
            Application.DoEvents()
        End While

        Dim s As String = WebBrowser1.DocumentText

        ' A page body of exactly "0" is treated as a rejected upload and sent to the same cleanup
        ' path as a runtime error.
        If s = "0" Then
            GoTo Err_
        Else
            frmUpload.strLink = "http://www.picture-host.example/gallery/photos/index.php?fn=" & fileName
        End If

        frmUpload.btnCopy.Visible = True
        frmUpload.btnOpen.Visible = True
        frmUpload.ProgressBar1.Visible = False
        frmUpload.Label1.Visible = False


        Exit Sub

Err_:
        frmUpload.Label1.Text = "Error uploading, please check your internet connection or firewall settings"
        frmUpload.ProgressBar1.Visible = False

' Within the cleanup, a failure to delete either file skips to the end instead of jumping back to
' Err_ again.
On Error GoTo Err_file

        IO.File.Delete(strScreen_Out)
        IO.File.Delete(strScreen_tb_Out)

Err_file:
    End Sub

    ''' <summary>
    ''' Cuts the selection out of bmpScreenshot and writes it as JPEG at quality 80. If the
    ''' extension is .bmp, in any case, the BMP codec is used instead, with the same parameter set
    ''' passed in.
    ''' </summary>
    Private Sub SaveScreen(ByVal strFileName As String)

        Dim cropBitmap As Bitmap
        cropBitmap = New Bitmap(cropWidth, cropHeight)
        Dim gr_dest As Graphics = Graphics.FromImage(cropBitmap)
        Dim CopyArea As New Rectangle(CInt(CropX), CInt(CropY), cropWidth, cropHeight)
        gr_dest.DrawImage(bmpScreenshot, 0, 0, CopyArea, GraphicsUnit.Pixel)
        Dim jgpEncoder As Imaging.ImageCodecInfo = GetEncoder(Imaging.ImageFormat.Jpeg)
        Dim myEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
        Dim myEncoderParameters As New EncoderParameters(1)
        Dim myEncoderParameter As New EncoderParameter(myEncoder, 80)
        myEncoderParameters.Param(0) = myEncoderParameter
        If LCase(GetExtension(strFileName)) = ".bmp" Then jgpEncoder = GetEncoder(Imaging.ImageFormat.Bmp)

        cropBitmap.Save(strFileName, jgpEncoder, myEncoderParameters)

    End Sub


    ''' <summary>
    ''' Returns the first installed codec whose FormatID matches the format's Guid, or Nothing if
    ''' there is none.
    ''' </summary>
    Private Function GetEncoder(ByVal format As System.Drawing.Imaging.ImageFormat) As System.Drawing.Imaging.ImageCodecInfo
        Dim codecs As Imaging.ImageCodecInfo() = Imaging.ImageCodecInfo.GetImageDecoders()
        Dim codec As Imaging.ImageCodecInfo

        For Each codec In codecs
            If codec.FormatID = format.Guid Then
                Return codec
            End If
        Next codec
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds 20 lowercase letters from cryptographic random bytes: each byte mod 26 plus 1 gives 1
    ''' to 26, which is added to 96. For example, byte 200 gives 200 mod 26 = 18, then 19, and then
    ''' character 115, 's'.
    ''' </summary>
    Private Function RandFileName() As String
        Dim strNewFilename As String = ""
        Dim vRnd As Integer = 0
        Dim vPos As Integer = 1
        Dim rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
        Dim randomBytes(19) As Byte
        rng.GetBytes(randomBytes)
        For vPos = 1 To 20
            vRnd = randomBytes(vPos - 1) Mod 26 + 1
            strNewFilename = strNewFilename & Convert.ToChar(96 + vRnd)
        Next vPos
        RandFileName = strNewFilename
    End Function

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        bUrlCompleted = True
    End Sub

    ''' <summary>
    ''' Makes a 230x180 thumbnail from the largest 230:180 area anchored at the selection's top-left
    ''' corner, scaled down to fit.
    ''' </summary>
    Private Sub MakeTumbnail(ByVal strFileName As String)
        Dim cropBitmap As Bitmap
        cropBitmap = New Bitmap(cropWidth, cropHeight)
        Dim gr_dest As Graphics = Graphics.FromImage(cropBitmap)
        Dim CopyArea As New Rectangle(CInt(CropX), CInt(CropY), cropWidth, cropHeight)
        gr_dest.DrawImage(bmpScreenshot, 0, 0, CopyArea, GraphicsUnit.Pixel)

        Dim f As Single
        ' f picks the side that limits that area. For a 920x540 selection, 540/(920/230) = 135 is
        ' not above 180, so f = 540/180 = 3, which gives a 690x540 area.
        If cropHeight / (cropWidth / 230) > 180 Then
            f = CSng(cropWidth / 230)
        Else
            f = CSng(cropHeight / 180)
        End If

        Dim nw, nh As Integer
        nw = CInt(230 * f)
        nh = CInt(180 * f)

        Dim tb_img1, tb_img2 As Bitmap
        tb_img1 = New Bitmap(nw, nh)
        gr_dest = Graphics.FromImage(tb_img1)
        CopyArea = New Rectangle(0, 0, nw, nh)
        ' The first copy is at scale 1, so tb_img1 simply takes the top-left nw by nh pixels. The
        ' second DrawImage shrinks that area into the 230x180 result.
        gr_dest.DrawImage(cropBitmap, 0, 0, CopyArea, GraphicsUnit.Pixel)

        tb_img2 = New Bitmap(230, 180)
        gr_dest = Graphics.FromImage(tb_img2)
        CopyArea = New Rectangle(0, 0, 230, 180)
        gr_dest.DrawImage(tb_img1, CopyArea, 0, 0, nw, nh, GraphicsUnit.Pixel)
        Dim jgpEncoder As Imaging.ImageCodecInfo = GetEncoder(Imaging.ImageFormat.Jpeg)
        Dim myEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
        Dim myEncoderParameters As New EncoderParameters(1)
        Dim myEncoderParameter As New EncoderParameter(myEncoder, 80)
        myEncoderParameters.Param(0) = myEncoderParameter

        tb_img2.Save(strFileName, jgpEncoder, myEncoderParameters)

    End Sub

#Region "Form Control"
    Private Sub chkPen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPen.CheckedChanged

    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

    End Sub

    Private Sub SelectRangeToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FullToolStripMenuItem1.Click
        ContextMenuStrip1.Visible = False
        Timer1.Enabled = True
    End Sub

    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        AboutBox1.Show()
    End Sub

    Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        Me.Close()
    End Sub

#End Region

    ''' <summary>
    ''' A one-shot update check: the timer turns itself off, loads a version page and pumps messages
    ''' until it has loaded.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Dim sVer As String
        Dim sSite As String
        Dim vSite As Version = Nothing
        Dim proc As Process

        Timer3.Enabled = False
        sVer = My.Application.Info.Version.ToString
        bUrlCompleted = False
        WebBrowser1.Navigate("http://www.picture-host.example/update/version.php")

        Do Until bUrlCompleted = True
            Application.DoEvents()
        Loop

        sSite = WebBrowser1.DocumentText
        ' Only a body that parses as a Version and is greater than this assembly's version starts
        ' an update. Any other text, including an error page, is ignored.
        If Version.TryParse(sSite, vSite) AndAlso vSite > New Version(sVer) Then
            Dim currentProcess As Process = Process.GetCurrentProcess()
            Dim processesupd As Process() = Process.GetProcessesByName("ScnUpdate")

            ' Any running updater process is ended and awaited first, because its executable file
            ' cannot be deleted while it runs.
            For Each proc In processesupd
                If (proc.Id <> currentProcess.Id) Then
                    proc.Kill()
                    proc.WaitForExit()
                End If
            Next proc

            ' Deletion is retried while the file exists, but the loop stops at the first
            ' exception, and the download then writes to the same path.
            Do While System.IO.File.Exists(My.Application.Info.DirectoryPath + "\scnupdate.exe") = True
                Try
                    System.IO.File.Delete(My.Application.Info.DirectoryPath + "\scnupdate.exe")
                Catch
                    Application.DoEvents()
                    Exit Do
                End Try
            Loop
            Dim client As New System.Net.WebClient()

            client.DownloadFileAsync(New Uri("http://www.picture-host.example/update/scnupdate.exe"), My.Application.Info.DirectoryPath + "\scnupdate.exe")

            AddHandler client.DownloadFileCompleted, AddressOf myWebClient_DownloadCompleted
        End If
    End Sub

    ''' <summary>
    ''' The downloaded updater is started only if the download neither failed nor was cancelled.
    ''' </summary>
    Private Sub myWebClient_DownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        If e.Error Is Nothing And Not e.Cancelled Then
            System.Diagnostics.Process.Start(My.Application.Info.DirectoryPath + "\scnupdate.exe")
        End If
    End Sub


    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        frmHistory.Show()
    End Sub
End Class
