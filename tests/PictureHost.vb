Imports System.Net.Sockets

''' <summary>Runs the picture host of stubs/ on a fresh data folder for the tests that use it.</summary>
Public Class PictureHost
    Implements IDisposable

    ''' <summary>
    ''' Each fixture gets its own random temporary folder, so no registrations or photos carry over
    ''' from earlier runs.
    ''' </summary>
    Public ReadOnly Data As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    Public ReadOnly PhotosFolder As String = IO.Path.Combine(Data, "gallery", "photos")
    Private server As Process

    Public Sub New()
        Start()
    End Sub

    Public Sub Start()
        Dim root = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
        ' Runs the built host with the data folder as its argument. Its output is redirected.
        server = Process.Start(New ProcessStartInfo("dotnet", """" & IO.Path.Combine(root, "stubs", "picture-host", "bin", "Debug", "net10.0", "picture-host.dll") & """ """ & Data & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        ' Waits up to 30 seconds until both the HTTP port (80) and the FTP port (21) accept
        ' connections.
        Pump(Function() Listening(80) AndAlso Listening(21), 30)
    End Sub

    Public Sub [Stop]()
        server.Kill()
        ' Waiting for exit frees both ports before another host can start.
        server.WaitForExit()
    End Sub

    ''' <summary>
    ''' Listening is true when a TCP connection opens; a refused connection raises SocketException
    ''' and returns False.
    ''' </summary>
    Public Shared Function Listening(ByVal port As Integer) As Boolean
        Try
            Using client As New TcpClient("127.0.0.1", port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    Public Function Photos() As String()
        Return IO.Directory.GetFiles(PhotosFolder).Select(Function(f) IO.Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
    End Sub
End Class
