<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblMusicLocation = New System.Windows.Forms.Label
        Me.txtMusicLocation = New System.Windows.Forms.TextBox
        Me.chkWriteTags = New System.Windows.Forms.CheckBox
        Me.chkSkipEmbedded = New System.Windows.Forms.CheckBox
        Me.chkFolderJpgs = New System.Windows.Forms.CheckBox
        Me.cmdStart = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Cyan
        Me.Label1.Location = New System.Drawing.Point(19, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "settings"
        '
        'lblMusicLocation
        '
        Me.lblMusicLocation.AutoSize = True
        Me.lblMusicLocation.Location = New System.Drawing.Point(24, 70)
        Me.lblMusicLocation.Name = "lblMusicLocation"
        Me.lblMusicLocation.Text = "Music folder (empty for your music folder)"
        '
        'txtMusicLocation
        '
        Me.txtMusicLocation.Location = New System.Drawing.Point(24, 95)
        Me.txtMusicLocation.Name = "txtMusicLocation"
        Me.txtMusicLocation.Size = New System.Drawing.Size(450, 29)
        Me.txtMusicLocation.TabIndex = 0
        '
        'chkWriteTags
        '
        Me.chkWriteTags.AutoSize = True
        Me.chkWriteTags.Location = New System.Drawing.Point(24, 140)
        Me.chkWriteTags.Name = "chkWriteTags"
        Me.chkWriteTags.TabIndex = 1
        Me.chkWriteTags.Text = "Write the cover into the music files"
        '
        'chkSkipEmbedded
        '
        Me.chkSkipEmbedded.AutoSize = True
        Me.chkSkipEmbedded.Location = New System.Drawing.Point(24, 175)
        Me.chkSkipEmbedded.Name = "chkSkipEmbedded"
        Me.chkSkipEmbedded.TabIndex = 2
        Me.chkSkipEmbedded.Text = "Skip tracks that already have a cover"
        '
        'chkFolderJpgs
        '
        Me.chkFolderJpgs.AutoSize = True
        Me.chkFolderJpgs.Location = New System.Drawing.Point(24, 210)
        Me.chkFolderJpgs.Name = "chkFolderJpgs"
        Me.chkFolderJpgs.TabIndex = 3
        Me.chkFolderJpgs.Text = "Save the cover as folder.jpg instead"
        '
        'cmdStart
        '
        Me.cmdStart.ForeColor = System.Drawing.Color.Black
        Me.cmdStart.Location = New System.Drawing.Point(374, 250)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(100, 34)
        Me.cmdStart.TabIndex = 4
        Me.cmdStart.Text = "Start"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AcceptButton = Me.cmdStart
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkBlue
        Me.ClientSize = New System.Drawing.Size(500, 340)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.chkFolderJpgs)
        Me.Controls.Add(Me.chkSkipEmbedded)
        Me.Controls.Add(Me.chkWriteTags)
        Me.Controls.Add(Me.txtMusicLocation)
        Me.Controls.Add(Me.lblMusicLocation)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Album Art Finder settings"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblMusicLocation As System.Windows.Forms.Label
    Friend WithEvents txtMusicLocation As System.Windows.Forms.TextBox
    Friend WithEvents chkWriteTags As System.Windows.Forms.CheckBox
    Friend WithEvents chkSkipEmbedded As System.Windows.Forms.CheckBox
    Friend WithEvents chkFolderJpgs As System.Windows.Forms.CheckBox
    Friend WithEvents cmdStart As System.Windows.Forms.Button
End Class
