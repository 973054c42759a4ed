''' <summary>
''' Shown first by Init, which waits until Start sets _AV.OKToStart.
''' </summary>
Public Class frmSettings

    Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtMusicLocation.Text = _AV.MusicLocation
        chkWriteTags.Checked = _AV.WriteTags
        chkSkipEmbedded.Checked = _AV.SkipEmbedded
        chkFolderJpgs.Checked = _AV.FolderJpgs
    End Sub

    Private Sub cmdStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        ' An empty folder means the user's music folder.
        _AV.MusicLocation = txtMusicLocation.Text
        _AV.WriteTags = chkWriteTags.Checked
        _AV.SkipEmbedded = chkSkipEmbedded.Checked
        _AV.FolderJpgs = chkFolderJpgs.Checked
        _AV.OKToStart = True
        Me.Close()
        ' While the main window's Load runs, which is the whole run, Mono has neither maximized it
        ' nor given it the keyboard focus.
        frmMain.Bounds = Screen.PrimaryScreen.WorkingArea
        frmMain.Activate()
        frmMain.Focus()
    End Sub
End Class
