' Stand-in for the picture host (www./ftp. picture-host.example and picture-gallery.example, one
' service), bound to 127.0.0.1: FTP on port 21 and HTTP on port 80, serving the data folder given as
' the first argument. FTP (FubarDev.FtpServer) stores the pictures under gallery/photos/ for the
' user and password that the program sends. HTTP:
'   soft.php?fn=&ln=&ig=&cn=   registers an uploaded picture; "0" when gallery/photos/<fn> is missing
'   gallery/photos/index.php?fn=  the page of a registered picture
'   command.php?dfn=           removes a registration; "0" when it accepts
'   anything else              the file of that path in the data folder (pictures, update/version.php,
'                              update/scnupdate.exe)
' Registrations are kept in registry/<ln> (first line the "In Gallery" flag, second the name).
Imports System.IO
Imports System.Security.Claims
Imports System.Threading
Imports FubarDev.FtpServer
Imports FubarDev.FtpServer.AccountManagement
Imports FubarDev.FtpServer.FileSystem.DotNet
Imports Microsoft.AspNetCore.Builder
Imports Microsoft.AspNetCore.Hosting
Imports Microsoft.AspNetCore.Http
Imports Microsoft.Extensions.DependencyInjection

Module Program
    Private data As String

    Sub Main(ByVal args() As String)
        data = Path.GetFullPath(If(args.Length > 0, args(0), "data"))
        Directory.CreateDirectory(Path.Combine(data, "gallery", "photos"))
        Directory.CreateDirectory(Path.Combine(data, "registry"))

        Dim services As New ServiceCollection()
        services.Configure(Of DotNetFileSystemOptions)(Sub(o) o.RootPath = data)
        services.Configure(Of FtpServerOptions)(Sub(o) o.ServerAddress = "127.0.0.1")
        services.AddFtpServer(Sub(b) b.UseDotNetFileSystem())
        services.AddSingleton(Of IMembershipProvider, Account)()
        Dim ftp = services.BuildServiceProvider().GetRequiredService(Of IFtpServerHost)()
        ftp.StartAsync(CancellationToken.None).Wait()

        Dim builder = WebApplication.CreateBuilder()
        builder.WebHost.UseUrls("http://127.0.0.1:80")
        Dim app = builder.Build()
        app.Run(New RequestDelegate(AddressOf Serve))
        app.Run()
    End Sub

    Private Class Account
        Implements IMembershipProvider

        Public Function ValidateUserAsync(ByVal username As String, ByVal password As String) As Task(Of MemberValidationResult) Implements IMembershipProvider.ValidateUserAsync
            If username = "<ftp-user>" AndAlso password = "<ftp-password>" Then
                Dim identity As New ClaimsIdentity("custom")
                identity.AddClaim(New Claim(ClaimTypes.Name, username))
                Return Task.FromResult(New MemberValidationResult(MemberValidationStatus.AuthenticatedUser, New ClaimsPrincipal(identity)))
            End If
            Return Task.FromResult(New MemberValidationResult(MemberValidationStatus.InvalidLogin))
        End Function
    End Class

    ''' <summary>A name of one path segment, or Nothing.</summary>
    Private Function Name(ByVal value As String) As String
        If String.IsNullOrEmpty(value) OrElse value <> Path.GetFileName(value) OrElse value.StartsWith(".") Then Return Nothing
        Return value
    End Function

    Private Async Function Serve(ByVal context As HttpContext) As Task
        Dim q = context.Request.Query
        Dim answer As String
        Select Case context.Request.Path.Value
            Case "/soft.php"
                Dim fn = Name(q("fn")), ln = Name(q("ln"))
                If fn Is Nothing OrElse ln Is Nothing OrElse Not File.Exists(Path.Combine(data, "gallery", "photos", fn)) Then
                    answer = "0"
                Else
                    File.WriteAllLines(Path.Combine(data, "registry", ln), {q("ig").ToString(), q("cn").ToString()})
                    answer = "1"
                End If
            Case "/command.php"
                Dim registration = Path.Combine(data, "registry", If(Name(q("dfn")), "."))
                If File.Exists(registration) Then
                    File.Delete(registration)
                    answer = "0"
                Else
                    answer = "No such picture"
                End If
            Case "/gallery/photos/index.php"
                Dim ln = Name(q("fn"))
                Dim registration = Path.Combine(data, "registry", If(ln, "."))
                If Not File.Exists(registration) Then
                    context.Response.StatusCode = 404
                    answer = "No such picture"
                Else
                    Dim title = Net.WebUtility.HtmlEncode(File.ReadAllLines(registration)(1))
                    context.Response.ContentType = "text/html"
                    answer = $"<html><head><title>{title}</title></head><body><h1>{title}</h1><img src=""{ln}.jpg""></body></html>"
                End If
            Case Else
                Dim file = Path.GetFullPath(Path.Combine(data, context.Request.Path.Value.TrimStart("/"c)))
                If Not file.StartsWith(data & Path.DirectorySeparatorChar) OrElse Not IO.File.Exists(file) Then
                    context.Response.StatusCode = 404
                    Return
                End If
                If file.EndsWith(".jpg") Then context.Response.ContentType = "image/jpeg"
                Await context.Response.SendFileAsync(file)
                Return
        End Select
        Await context.Response.WriteAsync(answer)
    End Function
End Module
