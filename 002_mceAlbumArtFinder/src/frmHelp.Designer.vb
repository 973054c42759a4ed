<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelp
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
        Me.l1 = New System.Windows.Forms.Label
        Me.d2 = New System.Windows.Forms.Label
        Me.d3 = New System.Windows.Forms.Label
        Me.l4 = New System.Windows.Forms.Label
        Me.d1 = New System.Windows.Forms.Label
        Me.d4 = New System.Windows.Forms.Label
        Me.l3 = New System.Windows.Forms.Label
        Me.l2 = New System.Windows.Forms.Label
        Me.l5 = New System.Windows.Forms.Label
        Me.d5 = New System.Windows.Forms.Label
        Me.l6 = New System.Windows.Forms.Label
        Me.d6 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Cyan
        Me.Label1.Location = New System.Drawing.Point(19, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 33)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "help"
        '
        'l1
        '
        Me.l1.AutoSize = True
        Me.l1.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.l1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.l1.Location = New System.Drawing.Point(87, 94)
        Me.l1.Name = "l1"
        Me.l1.Size = New System.Drawing.Size(34, 25)
        Me.l1.TabIndex = 1
        Me.l1.Text = "F1"
        '
        'd2
        '
        Me.d2.AutoSize = True
        Me.d2.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.d2.Location = New System.Drawing.Point(176, 152)
        Me.d2.Name = "d2"
        Me.d2.Size = New System.Drawing.Size(197, 25)
        Me.d2.TabIndex = 2
        Me.d2.Text = "Opens a search box"
        '
        'd3
        '
        Me.d3.AutoSize = True
        Me.d3.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.d3.Location = New System.Drawing.Point(176, 210)
        Me.d3.Name = "d3"
        Me.d3.Size = New System.Drawing.Size(465, 25)
        Me.d3.TabIndex = 3
        Me.d3.Text = "Toggles between Auto and Manual cover adding"
        '
        'l4
        '
        Me.l4.AutoSize = True
        Me.l4.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.l4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.l4.Location = New System.Drawing.Point(87, 273)
        Me.l4.Name = "l4"
        Me.l4.Size = New System.Drawing.Size(45, 25)
        Me.l4.TabIndex = 4
        Me.l4.Text = "F12"
        '
        'd1
        '
        Me.d1.AutoSize = True
        Me.d1.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.d1.Location = New System.Drawing.Point(176, 94)
        Me.d1.Name = "d1"
        Me.d1.Size = New System.Drawing.Size(227, 25)
        Me.d1.TabIndex = 5
        Me.d1.Text = "Displays this help page"
        '
        'd4
        '
        Me.d4.AutoSize = True
        Me.d4.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.d4.Location = New System.Drawing.Point(176, 273)
        Me.d4.Name = "d4"
        Me.d4.Size = New System.Drawing.Size(367, 25)
        Me.d4.TabIndex = 6
        Me.d4.Text = "Adds a generic cover to the music file"
        '
        'l3
        '
        Me.l3.AutoSize = True
        Me.l3.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.l3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.l3.Location = New System.Drawing.Point(87, 210)
        Me.l3.Name = "l3"
        Me.l3.Size = New System.Drawing.Size(45, 25)
        Me.l3.TabIndex = 7
        Me.l3.Text = "F10"
        '
        'l2
        '
        Me.l2.AutoSize = True
        Me.l2.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.l2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.l2.Location = New System.Drawing.Point(87, 152)
        Me.l2.Name = "l2"
        Me.l2.Size = New System.Drawing.Size(34, 25)
        Me.l2.TabIndex = 8
        Me.l2.Text = "F3"
        '
        'l5
        '
        Me.l5.AutoSize = True
        Me.l5.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.l5.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.l5.Location = New System.Drawing.Point(87, 329)
        Me.l5.Name = "l5"
        Me.l5.Size = New System.Drawing.Size(24, 25)
        Me.l5.TabIndex = 9
        Me.l5.Text = "S"
        '
        'd5
        '
        Me.d5.AutoSize = True
        Me.d5.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d5.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.d5.Location = New System.Drawing.Point(176, 329)
        Me.d5.Name = "d5"
        Me.d5.Size = New System.Drawing.Size(289, 25)
        Me.d5.TabIndex = 10
        Me.d5.Text = "Stops the current web search"
        '
        'l6
        '
        Me.l6.AutoSize = True
        Me.l6.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.l6.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.l6.Location = New System.Drawing.Point(79, 376)
        Me.l6.Name = "l6"
        Me.l6.Size = New System.Drawing.Size(49, 25)
        Me.l6.TabIndex = 11
        Me.l6.Text = "ESC"
        '
        'd6
        '
        Me.d6.AutoSize = True
        Me.d6.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.d6.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.d6.Location = New System.Drawing.Point(178, 376)
        Me.d6.Name = "d6"
        Me.d6.Size = New System.Drawing.Size(194, 25)
        Me.d6.TabIndex = 12
        Me.d6.Text = "Closes the program"
        '
        'frmHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkBlue
        Me.ClientSize = New System.Drawing.Size(662, 416)
        Me.ControlBox = False
        Me.Controls.Add(Me.d6)
        Me.Controls.Add(Me.l6)
        Me.Controls.Add(Me.d5)
        Me.Controls.Add(Me.l5)
        Me.Controls.Add(Me.l2)
        Me.Controls.Add(Me.l3)
        Me.Controls.Add(Me.d4)
        Me.Controls.Add(Me.d1)
        Me.Controls.Add(Me.l4)
        Me.Controls.Add(Me.d3)
        Me.Controls.Add(Me.d2)
        Me.Controls.Add(Me.l1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmHelp"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmHelp"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents l1 As System.Windows.Forms.Label
    Friend WithEvents d2 As System.Windows.Forms.Label
    Friend WithEvents d3 As System.Windows.Forms.Label
    Friend WithEvents l4 As System.Windows.Forms.Label
    Friend WithEvents d1 As System.Windows.Forms.Label
    Friend WithEvents d4 As System.Windows.Forms.Label
    Friend WithEvents l3 As System.Windows.Forms.Label
    Friend WithEvents l2 As System.Windows.Forms.Label
    Friend WithEvents l5 As System.Windows.Forms.Label
    Friend WithEvents d5 As System.Windows.Forms.Label
    Friend WithEvents l6 As System.Windows.Forms.Label
    Friend WithEvents d6 As System.Windows.Forms.Label
End Class
