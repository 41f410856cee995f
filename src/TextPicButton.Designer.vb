Partial Class TextPicButton
    Inherits UserControl

    'TextPicButton 重写 Dispose，以清理组件列表。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer = Nothing

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    Private Sub InitializeComponent()
        Me.pic = New System.Windows.Forms.PictureBox()
        Me.txt = New System.Windows.Forms.Label()
        CType(Me.pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pic.SuspendLayout()
        Me.SuspendLayout()
        '
        'pic
        '
        Me.pic.Controls.Add(Me.txt)
        Me.pic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pic.Location = New System.Drawing.Point(0, 0)
        Me.pic.Name = "pic"
        Me.pic.Size = New System.Drawing.Size(105, 33)
        Me.pic.TabIndex = 0
        Me.pic.TabStop = False
        '
        'txt
        '
        Me.txt.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt.AutoSize = True
        Me.txt.BackColor = System.Drawing.Color.Fuchsia
        Me.txt.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txt.ForeColor = System.Drawing.Color.Black
        Me.txt.Location = New System.Drawing.Point(26, 9)
        Me.txt.Name = "txt"
        Me.txt.Size = New System.Drawing.Size(57, 12)
        Me.txt.TabIndex = 2
        Me.txt.Text = "开始导出"
        '
        'TextPicButton
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pic)
        Me.Name = "TextPicButton"
        Me.Size = New System.Drawing.Size(105, 33)
        CType(Me.pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pic.ResumeLayout(False)
        Me.pic.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents pic As System.Windows.Forms.PictureBox
    Private WithEvents txt As System.Windows.Forms.Label

End Class
