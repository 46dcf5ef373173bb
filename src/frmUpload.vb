''' <summary>
''' Shows a link set by the caller in the public strLink. Open passes it to Process.Start, and Copy
''' puts it on the clipboard. Either button then closes the form. Each time the form is activated,
''' it moves to the bottom-right corner of the primary screen's working area. It cancels any close
''' while ProgressBar1 is visible.
''' </summary>
Public Class frmUpload
    Public strLink As String

    Private Sub frmUpload_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Left = Screen.PrimaryScreen.WorkingArea.Right - Me.Width
        Me.Top = Screen.PrimaryScreen.WorkingArea.Bottom - Me.Height
    End Sub

    Private Sub frmUpload_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ProgressBar1.Visible = True Then
            e.Cancel = True
        End If
    End Sub

    Private Sub frmUpload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ToolTip1.SetToolTip(Me.btnOpen, "Open Link")
        Me.ToolTip1.SetToolTip(Me.btnCopy, "Copy Link")
    End Sub

    Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpen.Click

        System.Diagnostics.Process.Start(strLink)
        Me.Close()
    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Clipboard.SetText(strLink)
        Me.Close()
    End Sub
End Class
