<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class banben
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(banben))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label75
        '
        Me.Label75.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label75.Location = New System.Drawing.Point(10, 227)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(216, 30)
        Me.Label75.Text = " 保留本软件所有权利，本产品受国际产权法保护。"
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(73, 201)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(99, 16)
        Me.Label72.Text = "作者：王明"
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(55, 12)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(131, 18)
        Me.Label71.Text = "道路分析掌测v1.62版"
        '
        'Label70
        '
        Me.Label70.Location = New System.Drawing.Point(12, 103)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(214, 60)
        Me.Label70.Text = "主要功能为道路施工测量外业版，对应内业版软件为道路断面CAD分析，两个软件实现数据共享，" & _
            "内外业相互支持。       "
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(88, 39)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(63, 61)
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Silver
        Me.PictureBox2.Location = New System.Drawing.Point(55, 184)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(133, 14)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(55, 167)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 14)
        Me.Label1.Text = "正在加载，请稍候. . . ."
        '
        'banben
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label75)
        Me.Controls.Add(Me.Label72)
        Me.Controls.Add(Me.Label71)
        Me.Controls.Add(Me.Label70)
        Me.Menu = Me.mainMenu1
        Me.Name = "banben"
        Me.Text = "道路分析掌测"
        Me.ResumeLayout(False)

    End Sub

    Private mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
