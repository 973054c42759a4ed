<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cmdGetFileList = New System.Windows.Forms.Button()
        Me.WB1 = New System.Windows.Forms.WebBrowser()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.tmrTimeOut = New System.Windows.Forms.Timer(Me.components)
        Me.lblEmbedded = New System.Windows.Forms.Label()
        Me.lblPercent = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFilename = New System.Windows.Forms.Label()
        Me.lblArtist = New System.Windows.Forms.Label()
        Me.lblAlbum = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblAuto = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.lblSearchbox = New System.Windows.Forms.Label()
        Me.lblSkipping = New System.Windows.Forms.Label()
        Me.lblFolderJpg = New System.Windows.Forms.Label()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me.tmrTick = New System.Windows.Forms.Timer(Me.components)
        Me.tmrBackup = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdGetFileList
        '
        Me.cmdGetFileList.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdGetFileList.Location = New System.Drawing.Point(1265, 240)
        Me.cmdGetFileList.Margin = New System.Windows.Forms.Padding(6)
        Me.cmdGetFileList.Name = "cmdGetFileList"
        Me.cmdGetFileList.Size = New System.Drawing.Size(17, 17)
        Me.cmdGetFileList.TabIndex = 0
        Me.cmdGetFileList.TabStop = False
        Me.cmdGetFileList.Text = "get filelist"
        Me.cmdGetFileList.UseVisualStyleBackColor = True
        Me.cmdGetFileList.Visible = False
        '
        'WB1
        '
        Me.WB1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WB1.Location = New System.Drawing.Point(46, 66)
        Me.WB1.Margin = New System.Windows.Forms.Padding(6)
        Me.WB1.MinimumSize = New System.Drawing.Size(37, 37)
        Me.WB1.Name = "WB1"
        Me.WB1.Size = New System.Drawing.Size(382, 66)
        Me.WB1.TabIndex = 2
        Me.WB1.TabStop = False
        Me.WB1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Location = New System.Drawing.Point(114, 150)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(358, 310)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.WaitOnLoad = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Location = New System.Drawing.Point(499, 150)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(6)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(679, 310)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 4
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.WaitOnLoad = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.Location = New System.Drawing.Point(889, 150)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(6)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(680, 310)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 5
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.WaitOnLoad = True
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.AutoSize = True
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(10, 718)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(73, 25)
        Me.lblStatus.TabIndex = 7
        Me.lblStatus.Text = "Status"
        '
        'tmrTimeOut
        '
        Me.tmrTimeOut.Interval = 10000
        '
        'lblEmbedded
        '
        Me.lblEmbedded.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEmbedded.AutoSize = True
        Me.lblEmbedded.BackColor = System.Drawing.Color.Transparent
        Me.lblEmbedded.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.lblEmbedded.Location = New System.Drawing.Point(766, 9)
        Me.lblEmbedded.Name = "lblEmbedded"
        Me.lblEmbedded.Size = New System.Drawing.Size(105, 24)
        Me.lblEmbedded.TabIndex = 20
        Me.lblEmbedded.Text = "Embedded"
        Me.lblEmbedded.Visible = False
        '
        'lblPercent
        '
        Me.lblPercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPercent.BackColor = System.Drawing.Color.Transparent
        Me.lblPercent.Font = New System.Drawing.Font("Tahoma", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercent.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.lblPercent.Location = New System.Drawing.Point(1121, 678)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(215, 65)
        Me.lblPercent.TabIndex = 21
        Me.lblPercent.Text = "0 %"
        Me.lblPercent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Cyan
        Me.Label1.Location = New System.Drawing.Point(8, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(271, 42)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "album art finder"
        '
        'lblFilename
        '
        Me.lblFilename.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFilename.AutoSize = True
        Me.lblFilename.BackColor = System.Drawing.Color.Transparent
        Me.lblFilename.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilename.Location = New System.Drawing.Point(83, 557)
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(24, 36)
        Me.lblFilename.TabIndex = 103
        Me.lblFilename.Text = "."
        '
        'lblArtist
        '
        Me.lblArtist.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblArtist.AutoSize = True
        Me.lblArtist.BackColor = System.Drawing.Color.Transparent
        Me.lblArtist.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArtist.ForeColor = System.Drawing.Color.LightSkyBlue
        Me.lblArtist.Location = New System.Drawing.Point(83, 674)
        Me.lblArtist.Name = "lblArtist"
        Me.lblArtist.Size = New System.Drawing.Size(24, 36)
        Me.lblArtist.TabIndex = 102
        Me.lblArtist.Text = "."
        '
        'lblAlbum
        '
        Me.lblAlbum.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAlbum.AutoSize = True
        Me.lblAlbum.BackColor = System.Drawing.Color.Transparent
        Me.lblAlbum.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlbum.ForeColor = System.Drawing.Color.LightSkyBlue
        Me.lblAlbum.Location = New System.Drawing.Point(83, 638)
        Me.lblAlbum.Name = "lblAlbum"
        Me.lblAlbum.Size = New System.Drawing.Size(24, 36)
        Me.lblAlbum.TabIndex = 101
        Me.lblAlbum.Text = "."
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.LightSkyBlue
        Me.lblTitle.Location = New System.Drawing.Point(83, 598)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(24, 36)
        Me.lblTitle.TabIndex = 100
        Me.lblTitle.Text = "."
        '
        'lblAuto
        '
        Me.lblAuto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAuto.BackColor = System.Drawing.Color.Transparent
        Me.lblAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuto.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblAuto.Location = New System.Drawing.Point(1124, 642)
        Me.lblAuto.Name = "lblAuto"
        Me.lblAuto.Size = New System.Drawing.Size(200, 40)
        Me.lblAuto.TabIndex = 105
        Me.lblAuto.Text = "Auto mode"
        Me.lblAuto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblAuto.Visible = False
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearch.Location = New System.Drawing.Point(665, 36)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(683, 38)
        Me.txtSearch.TabIndex = 106
        Me.txtSearch.Visible = False
        '
        'lblSearchbox
        '
        Me.lblSearchbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSearchbox.AutoSize = True
        Me.lblSearchbox.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchbox.Font = New System.Drawing.Font("Arial", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblSearchbox.ForeColor = System.Drawing.Color.Cyan
        Me.lblSearchbox.Location = New System.Drawing.Point(539, 33)
        Me.lblSearchbox.Name = "lblSearchbox"
        Me.lblSearchbox.Size = New System.Drawing.Size(120, 40)
        Me.lblSearchbox.TabIndex = 108
        Me.lblSearchbox.Text = "search"
        Me.lblSearchbox.Visible = False
        '
        'lblSkipping
        '
        Me.lblSkipping.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSkipping.BackColor = System.Drawing.Color.Transparent
        Me.lblSkipping.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.lblSkipping.Location = New System.Drawing.Point(1232, 626)
        Me.lblSkipping.Name = "lblSkipping"
        Me.lblSkipping.Size = New System.Drawing.Size(88, 24)
        Me.lblSkipping.TabIndex = 111
        Me.lblSkipping.Text = "Skipping"
        Me.lblSkipping.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSkipping.Visible = False
        '
        'lblFolderJpg
        '
        Me.lblFolderJpg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFolderJpg.AutoSize = True
        Me.lblFolderJpg.BackColor = System.Drawing.Color.Transparent
        Me.lblFolderJpg.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.lblFolderJpg.Location = New System.Drawing.Point(877, 9)
        Me.lblFolderJpg.Name = "lblFolderJpg"
        Me.lblFolderJpg.Size = New System.Drawing.Size(65, 24)
        Me.lblFolderJpg.TabIndex = 113
        Me.lblFolderJpg.Text = "Folder"
        Me.lblFolderJpg.Visible = False
        '
        'lblDatabase
        '
        Me.lblDatabase.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDatabase.AutoSize = True
        Me.lblDatabase.BackColor = System.Drawing.Color.Transparent
        Me.lblDatabase.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.lblDatabase.Location = New System.Drawing.Point(948, 9)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(88, 24)
        Me.lblDatabase.TabIndex = 114
        Me.lblDatabase.Text = "Database"
        Me.lblDatabase.Visible = False
        '
        'tmrTick
        '
        Me.tmrTick.Interval = 800
        '
        'tmrBackup
        '
        Me.tmrBackup.Interval = 20000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkBlue
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1344, 752)
        Me.ControlBox = False
        Me.Controls.Add(Me.WB1)
        Me.Controls.Add(Me.lblSkipping)
        Me.Controls.Add(Me.lblSearchbox)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.lblAuto)
        Me.Controls.Add(Me.lblFilename)
        Me.Controls.Add(Me.lblArtist)
        Me.Controls.Add(Me.lblAlbum)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblPercent)
        Me.Controls.Add(Me.lblEmbedded)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmdGetFileList)
        Me.Controls.Add(Me.lblFolderJpg)
        Me.Controls.Add(Me.lblDatabase)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Cross
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Album Art Finder"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdGetFileList As System.Windows.Forms.Button
    Friend WithEvents WB1 As System.Windows.Forms.WebBrowser
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents tmrTimeOut As System.Windows.Forms.Timer
    Friend WithEvents lblEmbedded As System.Windows.Forms.Label
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblFilename As System.Windows.Forms.Label
    Friend WithEvents lblArtist As System.Windows.Forms.Label
    Friend WithEvents lblAlbum As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblAuto As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchbox As System.Windows.Forms.Label
    Friend WithEvents lblSkipping As System.Windows.Forms.Label
    Friend WithEvents lblFolderJpg As System.Windows.Forms.Label
    Friend WithEvents lblDatabase As System.Windows.Forms.Label
    Friend WithEvents tmrTick As System.Windows.Forms.Timer
    Friend WithEvents tmrBackup As System.Windows.Forms.Timer

End Class
