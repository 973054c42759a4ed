''' <summary>
''' Closes the help form on a key press and hands focus back to frmMain; on load it lines up l1–l6
''' and d1–d6 as two columns of six rows.
''' </summary>
Public Class frmHelp

    Private Sub frmHelp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Me.Close()
        ' Mono hands activation back to no window, so the main window's keys would stop here.
        frmMain.Activate()
        frmMain.Focus()
    End Sub

    Private Sub frmHelp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Rows step 50 pixels from y 70, so row six sits at 320; each d control shares its l
        ' partner's row, 100 pixels to the right.
        l1.Location = New Point(80, 70)
        l2.Location = New Point(80, 120)
        l3.Location = New Point(80, 170)
        l4.Location = New Point(80, 220)
        l5.Location = New Point(80, 270)
        l6.Location = New Point(80, 320)
        d1.Location = New Point(180, 70)
        d2.Location = New Point(180, 120)
        d3.Location = New Point(180, 170)
        d4.Location = New Point(180, 220)
        d5.Location = New Point(180, 270)
        d6.Location = New Point(180, 320)
    End Sub
End Class
