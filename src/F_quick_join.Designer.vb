<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Quick_Join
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
        Me.B1 = New System.Windows.Forms.Button()
        Me.B2 = New System.Windows.Forms.Button()
        Me.B_restart = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.L_note = New System.Windows.Forms.Label()
        Me.B_kekka = New System.Windows.Forms.Button()
        Me.B_help = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'B1
        '
        Me.B1.Location = New System.Drawing.Point(14, 3)
        Me.B1.Name = "B1"
        Me.B1.Size = New System.Drawing.Size(91, 29)
        Me.B1.TabIndex = 8
        Me.B1.Text = "No.1選択"
        Me.B1.UseVisualStyleBackColor = True
        '
        'B2
        '
        Me.B2.Location = New System.Drawing.Point(111, 3)
        Me.B2.Name = "B2"
        Me.B2.Size = New System.Drawing.Size(91, 29)
        Me.B2.TabIndex = 7
        Me.B2.Text = "No.２選択"
        Me.B2.UseVisualStyleBackColor = True
        '
        'B_restart
        '
        Me.B_restart.Location = New System.Drawing.Point(208, 3)
        Me.B_restart.Name = "B_restart"
        Me.B_restart.Size = New System.Drawing.Size(53, 29)
        Me.B_restart.TabIndex = 6
        Me.B_restart.Text = "再設定"
        Me.B_restart.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(4, 61)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(408, 97)
        Me.DataGridView1.TabIndex = 9
        '
        'L_note
        '
        Me.L_note.Location = New System.Drawing.Point(12, 35)
        Me.L_note.Name = "L_note"
        Me.L_note.Size = New System.Drawing.Size(360, 23)
        Me.L_note.TabIndex = 11
        Me.L_note.Text = "***"
        '
        'B_kekka
        '
        Me.B_kekka.Location = New System.Drawing.Point(281, 3)
        Me.B_kekka.Name = "B_kekka"
        Me.B_kekka.Size = New System.Drawing.Size(91, 29)
        Me.B_kekka.TabIndex = 12
        Me.B_kekka.Text = "結果取得"
        Me.B_kekka.UseVisualStyleBackColor = True
        '
        'B_help
        '
        Me.B_help.Location = New System.Drawing.Point(381, 3)
        Me.B_help.Name = "B_help"
        Me.B_help.Size = New System.Drawing.Size(31, 29)
        Me.B_help.TabIndex = 13
        Me.B_help.Text = "H"
        Me.ToolTip1.SetToolTip(Me.B_help, "Help")
        Me.B_help.UseVisualStyleBackColor = True
        '
        'F_Quick_Join
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(418, 160)
        Me.Controls.Add(Me.B_help)
        Me.Controls.Add(Me.B_kekka)
        Me.Controls.Add(Me.L_note)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.B1)
        Me.Controls.Add(Me.B2)
        Me.Controls.Add(Me.B_restart)
        Me.Name = "F_Quick_Join"
        Me.Text = "F_Quick_Join"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents B1 As System.Windows.Forms.Button
    Friend WithEvents B2 As System.Windows.Forms.Button
    Friend WithEvents B_restart As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents L_note As System.Windows.Forms.Label
    Friend WithEvents B_kekka As System.Windows.Forms.Button
    Friend WithEvents B_help As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
