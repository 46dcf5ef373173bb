' Shows a thumbnail gallery of the local screens folder and lets the user open or delete each
' picture's online copy. LoadImages fills ImageList1 and ListView1 with every file whose name
' starts with "_" and ends in ".jpg", and stores the file name in the item's Tag. openLink and
' btnDelete_Click both turn that Tag into a base name and put it into a URL. Deletion first asks a
' web page through WebBrowser1 and waits on bUrlCompleted, which DocumentCompleted sets. Only then
' does it remove the two FTP files and the two local files and reload the list.
Imports System.ComponentModel
Imports System.IO
Imports System.Net


Public Class frmHistory
    ''' <summary>
    ''' Set to True by WebBrowser1_DocumentCompleted. btnDelete_Click clears it before each Navigate
    ''' and then waits for it.
    ''' </summary>
    Private bUrlCompleted As Boolean

    Private Sub frmHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadImages()
    End Sub

    Private Sub LoadImages()
        Dim di As New IO.DirectoryInfo(My.Application.Info.DirectoryPath & "\screens\")
        Dim aryFi As IO.FileInfo() = di.GetFiles()
        Dim fi As IO.FileInfo

        ListView1.Items.Clear()
        ImageList1.Images.Clear()

        For Each fi In aryFi
            ' Mid from Len-3 takes the last four characters, so the match is case-sensitive:
            ' "_abc.JPG" is skipped.
            If Mid(fi.FullName, Len(fi.FullName) - 3) = ".jpg" And Mid(fi.Name, 1, 1) = "_" Then
                ' The image is decoded from an in-memory copy of the bytes, so no file handle
                ' stays open and the later File.Delete on the same file can work.
                ImageList1.Images.Add(fi.Name, Image.FromStream(New MemoryStream(File.ReadAllBytes(fi.FullName))))
                ' The file name is both the item key and the image key, and the item shows no
                ' text.
                ListView1.Items.Add(fi.Name, "", fi.Name)
                ListView1.Items.Item(fi.Name).Tag = fi.Name
            End If
        Next
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        openLink()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count > 0 Then
            btnDelete.Enabled = True
            btnOpen.Enabled = True
        Else
            btnDelete.Enabled = False
            btnOpen.Enabled = False
        End If

    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        openLink()
    End Sub

    Private Sub openLink()
        Dim strLink As String
        If ListView1.SelectedItems.Count > 0 Then
            strLink = ListView1.SelectedItems.Item(0).Tag
            strLink = Mid(strLink, 2)
            ' The base name is the Tag without its first character, cut at the first dot:
            ' "_abc.jpg" gives "abc" and "_a.b.jpg" gives "a".
            strLink = Mid(strLink, 1, InStr(strLink, ".") - 1)
            Process.Start("http://www.picture-gallery.example/gallery/photos/index.php?fn=" & strLink)
        End If
    End Sub


    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim strLink As String
        btnDelete.Enabled = False
        Cursor = Cursors.WaitCursor
        strLink = ""
        If ListView1.SelectedItems.Count > 0 Then
            strLink = ListView1.SelectedItems.Item(0).Tag
            strLink = Mid(strLink, 2)
            strLink = Mid(strLink, 1, InStr(strLink, ".") - 1)
        End If

        If strLink = "" Then
            Exit Sub
        End If

        '----------------  delete files -----------------------------------------------------
        'beware, this will not be undoable.
        Dim myFTP1 As FtpWebRequest
        Dim myFTP2 As FtpWebRequest
        Dim myFTP1Response As FtpWebResponse
        Dim myFTP2Response As FtpWebResponse

        bUrlCompleted = False
        WebBrowser1.Navigate("http://www.picture-gallery.example/command.php?dfn=" & strLink)
        frmUpload.ProgressBar1.Value = 80
        ' Application.DoEvents keeps messages pumping. Without it DocumentCompleted could never
        ' run, and the loop would not end.
        Do Until bUrlCompleted
            Application.DoEvents()
        Loop

        Dim strDelete As String
        strDelete = WebBrowser1.DocumentText
        ' The FTP and local deletions go ahead only when the returned page text is exactly "0".
        ' Any other text shows the connection message.
        If strDelete = "0" Then

            ' With Resume Next, a failed FTP delete, such as a missing thumbnail, is skipped and
            ' the local cleanup still runs.
            On Error Resume Next

            '-- main gallery file
            myFTP1 = DirectCast(FtpWebRequest.Create("ftp://ftp.picture-gallery.example/gallery/photos/" & strLink & ".jpg"), FtpWebRequest)
            myFTP1.Credentials = New NetworkCredential("<ftp-user>", "<ftp-password>")
            myFTP1.Method = WebRequestMethods.Ftp.DeleteFile

            myFTP1Response = DirectCast(myFTP1.GetResponse(), FtpWebResponse)
            myFTP1Response.Close()
            '-- thumbmail
            myFTP2 = DirectCast(FtpWebRequest.Create("ftp://ftp.picture-gallery.example/gallery/photos/" & "tb_" & strLink & ".jpg"), FtpWebRequest)
            myFTP2.Credentials = New NetworkCredential("<ftp-user>", "<ftp-password>")
            myFTP2.Method = WebRequestMethods.Ftp.DeleteFile
            myFTP2Response = DirectCast(myFTP2.GetResponse(), FtpWebResponse)
            myFTP2Response.Close()


            ' From here on, an error jumps to delerror. There a message box shows it and the
            ' button and cursor are restored.
            On Error GoTo delerror

            ListView1.Items.Clear()
            ImageList1.Images.Clear()
            ' Both "_name.jpg", the listed file, and "name.jpg" are removed. LoadImages then
            ' rebuilds the list from what remains.
            IO.File.Delete(My.Application.Info.DirectoryPath & "\screens\" & "_" & strLink & ".jpg")
            IO.File.Delete(My.Application.Info.DirectoryPath & "\screens\" & strLink & ".jpg")
            LoadImages()

            btnDelete.Enabled = True
            Cursor = Cursors.Default
            Exit Sub
        Else
            MsgBox("Error deleting from server, please check your internet connection or firewall settings")
            btnDelete.Enabled = True
            Cursor = Cursors.Default
            Exit Sub
        End If

delerror:
        MsgBox(Err.Description, MsgBoxStyle.Information)
        btnDelete.Enabled = True
        Cursor = Cursors.Default

    End Sub


    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        bUrlCompleted = True
    End Sub


End Class
