Partial Class FrmUpdate
    Inherits System.Windows.Forms.Form

    '窗体重写dispose方法用于清理组件列表
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器必需的
    Private components As System.ComponentModel.IContainer

    '注意:	所有windows窗体都必需以下面的过程
    '可以使用Windows窗体设计器修改它。不要使用代码编辑器修改它。
    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents panel2 As System.Windows.Forms.Panel
    Private WithEvents columnHeader1 As System.Windows.Forms.ColumnHeader
    Private WithEvents columnHeader2 As System.Windows.Forms.ColumnHeader
    Private WithEvents columnHeader3 As System.Windows.Forms.ColumnHeader
    Private WithEvents columnHeader4 As System.Windows.Forms.ColumnHeader
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Private WithEvents Button2 As TextPicButton
    Private WithEvents button1 As TextPicButton
    Private WithEvents linkLabel1 As System.Windows.Forms.LinkLabel
    Private WithEvents Timer1 As System.Windows.Forms.Timer
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Lv_List As System.Windows.Forms.ListView
    Private WithEvents titlePanel1 As TitlePanel
    Private WithEvents btnMin As MinimizeButton
    Private WithEvents btnClose As CloseButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmUpdate))
        Me.panel1 = New System.Windows.Forms.Panel
        Me.linkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Button2 = New TextPicButton
        Me.button1 = New TextPicButton
        Me.panel2 = New System.Windows.Forms.Panel
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Lv_List = New System.Windows.Forms.ListView
        Me.columnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.columnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.columnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.columnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.titlePanel1 = New TitlePanel
        Me.btnMin = New MinimizeButton
        Me.btnClose = New CloseButton
        Me.panel1.SuspendLayout()
        Me.panel2.SuspendLayout()
        Me.titlePanel1.SuspendLayout()
        CType(Me.btnMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panel1
        '
        Me.panel1.BackgroundImage = Global.AutoUpdate.Properties.Resources.update_bottom
        Me.panel1.Controls.Add(Me.linkLabel1)
        Me.panel1.Controls.Add(Me.Button2)
        Me.panel1.Controls.Add(Me.button1)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel1.Location = New System.Drawing.Point(1, 356)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(490, 45)
        Me.panel1.TabIndex = 1
        '
        'linkLabel1
        '
        Me.linkLabel1.AutoSize = True
        Me.linkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.linkLabel1.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.linkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.linkLabel1.LinkColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.linkLabel1.Location = New System.Drawing.Point(12, 16)
        Me.linkLabel1.Name = "linkLabel1"
        Me.linkLabel1.Size = New System.Drawing.Size(113, 12)
        Me.linkLabel1.TabIndex = 14
        Me.linkLabel1.TabStop = True
        Me.linkLabel1.Text = "手动下载最新安装包"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Transparent
        Me.Button2.BackgroundImage = Global.AutoUpdate.Properties.Resources.btn_09
        Me.Button2.Location = New System.Drawing.Point(345, 7)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(125, 30)
        Me.Button2.TabIndex = 4
        '
        'button1
        '
        Me.button1.BackColor = System.Drawing.Color.Transparent
        Me.button1.BackgroundImage = Global.AutoUpdate.Properties.Resources.btn_10
        Me.button1.Location = New System.Drawing.Point(240, 7)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(85, 30)
        Me.button1.TabIndex = 4
        '
        'panel2
        '
        Me.panel2.BackgroundImage = Global.AutoUpdate.Properties.Resources.login_bg3
        Me.panel2.Controls.Add(Me.ProgressBar1)
        Me.panel2.Controls.Add(Me.label2)
        Me.panel2.Controls.Add(Me.Label1)
        Me.panel2.Controls.Add(Me.Label3)
        Me.panel2.Controls.Add(Me.Label5)
        Me.panel2.Controls.Add(Me.Lv_List)
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel2.Location = New System.Drawing.Point(1, 31)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(490, 325)
        Me.panel2.TabIndex = 1
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(18, 298)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(454, 13)
        Me.ProgressBar1.TabIndex = 12
        Me.ProgressBar1.Visible = False
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.BackColor = System.Drawing.Color.Transparent
        Me.label2.Font = New System.Drawing.Font("宋体", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(62, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.label2.Location = New System.Drawing.Point(16, 12)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(135, 19)
        Me.label2.TabIndex = 13
        Me.label2.Text = "以下为更新组件列表"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(180, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "label1"
        Me.Label1.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(62, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(18, 298)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(137, 12)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "label2                "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(62, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(295, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(137, 12)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "label2                "
        '
        'Lv_List
        '
        Me.Lv_List.BackgroundImageTiled = True
        Me.Lv_List.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader1, Me.columnHeader2, Me.columnHeader3, Me.columnHeader4})
        Me.Lv_List.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Lv_List.ForeColor = System.Drawing.Color.Black
        Me.Lv_List.FullRowSelect = True
        Me.Lv_List.GridLines = True
        Me.Lv_List.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.Lv_List.HideSelection = False
        Me.Lv_List.Location = New System.Drawing.Point(18, 47)
        Me.Lv_List.Name = "Lv_List"
        Me.Lv_List.Size = New System.Drawing.Size(454, 230)
        Me.Lv_List.TabIndex = 7
        Me.Lv_List.UseCompatibleStateImageBehavior = False
        Me.Lv_List.View = System.Windows.Forms.View.Details
        '
        'columnHeader1
        '
        Me.columnHeader1.Text = "组件名"
        Me.columnHeader1.Width = 194
        '
        'columnHeader2
        '
        Me.columnHeader2.Text = "版本"
        Me.columnHeader2.Width = 106
        '
        'columnHeader3
        '
        Me.columnHeader3.Text = "大小"
        Me.columnHeader3.Width = 80
        '
        'columnHeader4
        '
        Me.columnHeader4.Text = "进度"
        Me.columnHeader4.Width = 68
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'titlePanel1
        '
        Me.titlePanel1.BackgroundImage = Global.AutoUpdate.Properties.Resources.background_02
        Me.titlePanel1.Controls.Add(Me.btnMin)
        Me.titlePanel1.Controls.Add(Me.btnClose)
        Me.titlePanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.titlePanel1.Location = New System.Drawing.Point(1, 1)
        Me.titlePanel1.Name = "titlePanel1"
        Me.titlePanel1.Size = New System.Drawing.Size(490, 30)
        Me.titlePanel1.TabIndex = 0
        '
        'btnMin
        '
        Me.btnMin.BackColor = System.Drawing.Color.Transparent
        Me.btnMin.Location = New System.Drawing.Point(433, 0)
        Me.btnMin.Name = "btnMin"
        Me.btnMin.Size = New System.Drawing.Size(28, 17)
        Me.btnMin.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnMin.TabIndex = 5
        Me.btnMin.TabStop = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.Location = New System.Drawing.Point(461, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(29, 17)
        Me.btnClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnClose.TabIndex = 4
        Me.btnClose.TabStop = False
        '
        'FrmUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = Global.AutoUpdate.Properties.Resources.shadow13
        Me.ClientSize = New System.Drawing.Size(492, 402)
        Me.Controls.Add(Me.panel2)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.titlePanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmUpdate"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "自动更新"
        AddHandler Me.Load, AddressOf Me.FrmUpdate_Load
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        Me.panel2.ResumeLayout(False)
        Me.panel2.PerformLayout()
        Me.titlePanel1.ResumeLayout(False)
        Me.titlePanel1.PerformLayout()
        CType(Me.btnMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
