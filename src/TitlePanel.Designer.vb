Partial Class TitlePanel
    Inherits UserControl

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer = Nothing

    'TitlePanel 重写 Dispose，以清理组件列表。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    Private Sub InitializeComponent()
        Me.txt = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txt
        '
        Me.txt.AutoSize = True
        Me.txt.BackColor = System.Drawing.Color.Transparent
        Me.txt.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txt.ForeColor = System.Drawing.Color.White
        Me.txt.Location = New System.Drawing.Point(6, 8)
        Me.txt.Name = "txt"
        Me.txt.Size = New System.Drawing.Size(63, 14)
        Me.txt.TabIndex = 0
        Me.txt.Text = "软件标题"
        '
        'TitlePanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.AutoUpdate.Properties.Resources.background_02
        Me.Controls.Add(Me.txt)
        Me.Name = "TitlePanel"
        Me.Size = New System.Drawing.Size(670, 30)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private txt As System.Windows.Forms.Label
End Class
