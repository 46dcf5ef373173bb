Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives the program's forms as the program creates them (My.Forms default instances).
Public Module Helpers

    <DllImport("user32")>
    Public Function RegisterHotKey(ByVal hwnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Integer
    End Function
    <DllImport("user32")>
    Public Function UnregisterHotKey(ByVal hwnd As IntPtr, ByVal id As Integer) As Integer
    End Function

    Public ReadOnly Property Screen As Rectangle
        Get
            Return System.Windows.Forms.Screen.PrimaryScreen.Bounds
        End Get
    End Property

    ''' <summary>Calls a private member of a form, e.g. an event handler.</summary>
    Public Function Private_(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
        Dim type = target.GetType()
        Do Until type.GetMethod(name, flags) IsNot Nothing OrElse type.GetField(name, flags) IsNot Nothing
            type = type.BaseType
        Loop
        If type.GetMethod(name, flags) IsNot Nothing Then Return type.GetMethod(name, flags).Invoke(target, args)
        Return type.GetField(name, flags).GetValue(target)
    End Function

    Public Sub Pump(ByVal until As Func(Of Boolean), Optional ByVal seconds As Integer = 10)
        Dim stopAt = Now.AddSeconds(seconds)
        Do Until until() OrElse Now > stopAt
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Closes what an earlier test left open, then starts the main form as Application.Run does:
    ''' shown, then activated. Under Xvfb no window manager activates it, so Activated is raised here.</summary>
    Public Function StartDesctop() As frmDesctop
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            f.Close()
        Next
        My.MyProject.Forms.frmDesctop = Nothing
        Dim form = My.MyProject.Forms.frmDesctop
        form.Timer3.Enabled = False
        form.Visible = True
        form.Activate()
        Private_(form, "OnActivated", EventArgs.Empty)
        Return form
    End Function

    ''' <summary>Starts a capture from the tray over a white screen (in a newly started form unless one is
    ''' given) and waits for the frozen screenshot.</summary>
    Public Function Capture(Optional ByVal form As frmDesctop = Nothing) As frmDesctop
        If form Is Nothing Then form = StartDesctop()
        Using white As New Form With {.BackColor = Color.White, .FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.Manual, .Bounds = Screen}
            white.Show()
            Pump(Function() False, 1)
            Private_(form, "NotifyIcon2_MouseClick", form.NotifyIcon2, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Pump(Function() form.Visible AndAlso form.PictureBox1.Image IsNot Nothing)
        End Using
        Return form
    End Function

    Public Sub Drag(ByVal form As frmDesctop, ByVal fromX As Integer, ByVal fromY As Integer, ByVal toX As Integer, ByVal toY As Integer)
        Private_(form, "PictureBox1_MouseDown", form.PictureBox1, New MouseEventArgs(MouseButtons.Left, 1, fromX, fromY, 0))
        For i = 1 To 4
            Private_(form, "PictureBox1_MouseMove", form.PictureBox1, New MouseEventArgs(MouseButtons.Left, 0, fromX + (toX - fromX) * i \ 4, fromY + (toY - fromY) * i \ 4, 0))
        Next
        Private_(form, "PictureBox1_MouseUp", form.PictureBox1, New MouseEventArgs(MouseButtons.Left, 1, toX, toY, 0))
    End Sub

    ''' <summary>The image on the clipboard; Mono's X11 clipboard hands images back only from its own store.</summary>
    Public Function ClipboardImage() As Bitmap
        Dim x11 = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim driver = x11.GetMethod("GetInstance", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static).Invoke(Nothing, Nothing)
        Return CType(Private_(Private_(driver, "Clipboard"), "image_source"), Bitmap)
    End Function

    Public Function IsReddish(ByVal c As Color) As Boolean
        Return c.R > c.G + 50 AndAlso c.R > c.B + 50
    End Function
End Module
