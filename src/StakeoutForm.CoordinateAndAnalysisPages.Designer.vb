Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        '
        'TextBox12
        '
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(96, 21)
        Me.TextBox12.TabIndex = 12
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(116, 49)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(88, 24)
        Me.RadioButton2.TabIndex = 11
        Me.RadioButton2.Text = "坐标正算"
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(26, 50)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(85, 24)
        Me.RadioButton1.TabIndex = 10
        Me.RadioButton1.Text = "坐标反算"
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(107, 26)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(96, 21)
        Me.TextBox11.TabIndex = 7
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(26, 26)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(75, 21)
        Me.Label42.Text = "测站Y坐标="
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(107, 4)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(96, 21)
        Me.TextBox10.TabIndex = 6
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(26, 4)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(75, 21)
        Me.Label41.Text = "测站X坐标="
        '
        'TabPage9
        '
        Me.TabPage9.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage9.Controls.Add(Me.TextBox55)
        Me.TabPage9.Controls.Add(Me.Label55)
        Me.TabPage9.Controls.Add(Me.Label48)
        Me.TabPage9.Controls.Add(Me.Button14)
        Me.TabPage9.Controls.Add(Me.TextBox17)
        Me.TabPage9.Controls.Add(Me.TextBox18)
        Me.TabPage9.Controls.Add(Me.TextBox50)
        Me.TabPage9.Controls.Add(Me.Label49)
        Me.TabPage9.Controls.Add(Me.Label50)
        Me.TabPage9.Controls.Add(Me.Label51)
        Me.TabPage9.Controls.Add(Me.Label52)
        Me.TabPage9.Controls.Add(Me.TextBox51)
        Me.TabPage9.Controls.Add(Me.TextBox52)
        Me.TabPage9.Controls.Add(Me.RadioButton4)
        Me.TabPage9.Controls.Add(Me.RadioButton3)
        Me.TabPage9.Controls.Add(Me.TextBox53)
        Me.TabPage9.Controls.Add(Me.Label53)
        Me.TabPage9.Controls.Add(Me.TextBox54)
        Me.TabPage9.Controls.Add(Me.Label54)
        Me.TabPage9.Location = New System.Drawing.Point(0, 0)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(240, 218)
        Me.TabPage9.Text = "坐标转化"
        '
        'TextBox55
        '
        Me.TextBox55.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox55.Location = New System.Drawing.Point(118, 43)
        Me.TextBox55.Name = "TextBox55"
        Me.TextBox55.Size = New System.Drawing.Size(96, 19)
        Me.TextBox55.TabIndex = 46
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(20, 48)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(98, 20)
        Me.Label55.Text = "起算原点桩号="
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(40, 135)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(77, 19)
        Me.Label48.Text = "大地Y坐标="
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(138, 199)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(66, 20)
        Me.Button14.TabIndex = 38
        Me.Button14.Text = "计算"
        '
        'TextBox17
        '
        Me.TextBox17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox17.Location = New System.Drawing.Point(118, 133)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(96, 19)
        Me.TextBox17.TabIndex = 37
        '
        'TextBox18
        '
        Me.TextBox18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox18.Location = New System.Drawing.Point(118, 177)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(96, 19)
        Me.TextBox18.TabIndex = 36
        '
        'TextBox50
        '
        Me.TextBox50.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox50.Location = New System.Drawing.Point(118, 155)
        Me.TextBox50.Name = "TextBox50"
        Me.TextBox50.Size = New System.Drawing.Size(96, 19)
        Me.TextBox50.TabIndex = 35
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(40, 177)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(77, 19)
        Me.Label49.Text = "施工坐标b="
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(40, 158)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(77, 19)
        Me.Label50.Text = "施工坐标a="
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(40, 114)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(77, 19)
        Me.Label51.Text = "大地X坐标="
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(20, 68)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(94, 16)
        Me.Label52.Text = "起算方位角A="
        '
        'TextBox51
        '
        Me.TextBox51.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox51.Location = New System.Drawing.Point(118, 111)
        Me.TextBox51.Name = "TextBox51"
        Me.TextBox51.Size = New System.Drawing.Size(96, 19)
        Me.TextBox51.TabIndex = 34
        '
        'TextBox52
        '
        Me.TextBox52.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox52.Location = New System.Drawing.Point(118, 63)
        Me.TextBox52.Name = "TextBox52"
        Me.TextBox52.Size = New System.Drawing.Size(96, 19)
        Me.TextBox52.TabIndex = 33
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(118, 90)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(107, 19)
        Me.RadioButton4.TabIndex = 32
        Me.RadioButton4.Text = "施工转化大地"
        '
        'RadioButton3
        '
        Me.RadioButton3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.RadioButton3.Location = New System.Drawing.Point(16, 87)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(101, 22)
        Me.RadioButton3.TabIndex = 31
        Me.RadioButton3.Text = "大地转化施工"
        '
        'TextBox53
        '
        Me.TextBox53.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox53.Location = New System.Drawing.Point(118, 23)
        Me.TextBox53.Name = "TextBox53"
        Me.TextBox53.Size = New System.Drawing.Size(96, 19)
        Me.TextBox53.TabIndex = 30
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(16, 26)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(104, 14)
        Me.Label53.Text = "起算原点Y坐标="
        '
        'TextBox54
        '
        Me.TextBox54.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox54.Location = New System.Drawing.Point(118, 3)
        Me.TextBox54.Name = "TextBox54"
        Me.TextBox54.Size = New System.Drawing.Size(96, 19)
        Me.TextBox54.TabIndex = 29
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(16, 5)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(104, 17)
        Me.Label54.Text = "起算原点X坐标="
        '
        'TabPage10
        '
        Me.TabPage10.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage10.Controls.Add(Me.Label92)
        Me.TabPage10.Controls.Add(Me.TextBox74)
        Me.TabPage10.Controls.Add(Me.TextBox73)
        Me.TabPage10.Controls.Add(Me.Label91)
        Me.TabPage10.Controls.Add(Me.Label90)
        Me.TabPage10.Controls.Add(Me.TextBox49)
        Me.TabPage10.Controls.Add(Me.TextBox48)
        Me.TabPage10.Controls.Add(Me.Label89)
        Me.TabPage10.Controls.Add(Me.Label88)
        Me.TabPage10.Controls.Add(Me.TextBox56)
        Me.TabPage10.Controls.Add(Me.Label56)
        Me.TabPage10.Controls.Add(Me.Label57)
        Me.TabPage10.Controls.Add(Me.Button17)
        Me.TabPage10.Controls.Add(Me.TextBox57)
        Me.TabPage10.Controls.Add(Me.TextBox58)
        Me.TabPage10.Controls.Add(Me.TextBox59)
        Me.TabPage10.Controls.Add(Me.Label58)
        Me.TabPage10.Controls.Add(Me.Label59)
        Me.TabPage10.Controls.Add(Me.Label60)
        Me.TabPage10.Controls.Add(Me.Label61)
        Me.TabPage10.Controls.Add(Me.TextBox60)
        Me.TabPage10.Controls.Add(Me.TextBox61)
        Me.TabPage10.Controls.Add(Me.TextBox62)
        Me.TabPage10.Controls.Add(Me.Label62)
        Me.TabPage10.Controls.Add(Me.TextBox63)
        Me.TabPage10.Controls.Add(Me.Label63)
        Me.TabPage10.Location = New System.Drawing.Point(0, 0)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(240, 218)
        Me.TabPage10.Text = "坐标系计算"
        '
        'Label92
        '
        Me.Label92.Location = New System.Drawing.Point(7, 89)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(226, 23)
        '
        'TextBox74
        '
        Me.TextBox74.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox74.Location = New System.Drawing.Point(172, 62)
        Me.TextBox74.Name = "TextBox74"
        Me.TextBox74.Size = New System.Drawing.Size(64, 19)
        Me.TextBox74.TabIndex = 124
        '
        'TextBox73
        '
        Me.TextBox73.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox73.Location = New System.Drawing.Point(172, 42)
        Me.TextBox73.Name = "TextBox73"
        Me.TextBox73.Size = New System.Drawing.Size(64, 19)
        Me.TextBox73.TabIndex = 123
        '
        'Label91
        '
        Me.Label91.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label91.Location = New System.Drawing.Point(132, 64)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(47, 18)
        Me.Label91.Text = "施工b2"
        '
        'Label90
        '
        Me.Label90.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label90.Location = New System.Drawing.Point(132, 44)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(47, 18)
        Me.Label90.Text = "施工a2"
        '
        'TextBox49
        '
        Me.TextBox49.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox49.Location = New System.Drawing.Point(54, 62)
        Me.TextBox49.Name = "TextBox49"
        Me.TextBox49.Size = New System.Drawing.Size(77, 19)
        Me.TextBox49.TabIndex = 122
        '
        'TextBox48
        '
        Me.TextBox48.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox48.Location = New System.Drawing.Point(54, 42)
        Me.TextBox48.Name = "TextBox48"
        Me.TextBox48.Size = New System.Drawing.Size(77, 19)
        Me.TextBox48.TabIndex = 121
        '
        'Label89
        '
        Me.Label89.Location = New System.Drawing.Point(1, 66)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(60, 19)
        Me.Label89.Text = "大地Y2="
        '
        'Label88
        '
        Me.Label88.Location = New System.Drawing.Point(1, 45)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(60, 19)
        Me.Label88.Text = "大地X2="
        '
        'TextBox56
        '
        Me.TextBox56.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox56.Location = New System.Drawing.Point(172, 2)
        Me.TextBox56.Name = "TextBox56"
        Me.TextBox56.Size = New System.Drawing.Size(64, 19)
        Me.TextBox56.TabIndex = 120
        '
        'Label56
        '
        Me.Label56.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label56.Location = New System.Drawing.Point(132, 4)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(47, 18)
        Me.Label56.Text = "施工a1"
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(15, 136)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(103, 17)
        Me.Label57.Text = "起算原点Y坐标="
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(130, 200)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(66, 19)
        Me.Button17.TabIndex = 119
        Me.Button17.Text = "计算"
        '
        'TextBox57
        '
        Me.TextBox57.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox57.Location = New System.Drawing.Point(118, 136)
        Me.TextBox57.Name = "TextBox57"
        Me.TextBox57.Size = New System.Drawing.Size(96, 19)
        Me.TextBox57.TabIndex = 118
        '
        'TextBox58
        '
        Me.TextBox58.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox58.Location = New System.Drawing.Point(118, 178)
        Me.TextBox58.Name = "TextBox58"
        Me.TextBox58.Size = New System.Drawing.Size(96, 19)
        Me.TextBox58.TabIndex = 117
        '
        'TextBox59
        '
        Me.TextBox59.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox59.Location = New System.Drawing.Point(118, 157)
        Me.TextBox59.Name = "TextBox59"
        Me.TextBox59.Size = New System.Drawing.Size(96, 19)
        Me.TextBox59.TabIndex = 116
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(33, 180)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(91, 17)
        Me.Label58.Text = "方位角显示="
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(27, 157)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(91, 18)
        Me.Label59.Text = "起算方位角A="
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(15, 115)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(103, 19)
        Me.Label60.Text = "起算原点X坐标="
        '
        'Label61
        '
        Me.Label61.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label61.Location = New System.Drawing.Point(132, 23)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(40, 18)
        Me.Label61.Text = "施工b1"
        '
        'TextBox60
        '
        Me.TextBox60.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox60.Location = New System.Drawing.Point(118, 115)
        Me.TextBox60.Name = "TextBox60"
        Me.TextBox60.Size = New System.Drawing.Size(96, 19)
        Me.TextBox60.TabIndex = 115
        '
        'TextBox61
        '
        Me.TextBox61.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox61.Location = New System.Drawing.Point(172, 22)
        Me.TextBox61.Name = "TextBox61"
        Me.TextBox61.Size = New System.Drawing.Size(64, 19)
        Me.TextBox61.TabIndex = 114
        '
        'TextBox62
        '
        Me.TextBox62.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox62.Location = New System.Drawing.Point(54, 22)
        Me.TextBox62.Name = "TextBox62"
        Me.TextBox62.Size = New System.Drawing.Size(77, 19)
        Me.TextBox62.TabIndex = 113
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(1, 24)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(62, 19)
        Me.Label62.Text = "大地Y1="
        '
        'TextBox63
        '
        Me.TextBox63.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox63.Location = New System.Drawing.Point(54, 2)
        Me.TextBox63.Name = "TextBox63"
        Me.TextBox63.Size = New System.Drawing.Size(77, 19)
        Me.TextBox63.TabIndex = 112
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(1, 3)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(63, 19)
        Me.Label63.Text = "大地X1="
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage3.Controls.Add(Me.TabControl4)
        Me.TabPage3.Location = New System.Drawing.Point(0, 0)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(248, 242)
        Me.TabPage3.Text = "参数"
        '
        'TabControl4
        '
        Me.TabControl4.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.TabControl4.Controls.Add(Me.TabPage11)
        Me.TabControl4.Controls.Add(Me.TabPage12)
        Me.TabControl4.Controls.Add(Me.TabPage19)
        Me.TabControl4.Controls.Add(Me.TabPage13)
        Me.TabControl4.Dock = System.Windows.Forms.DockStyle.None
        Me.TabControl4.Location = New System.Drawing.Point(0, 0)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(248, 244)
        Me.TabControl4.TabIndex = 0
        '
        'TabPage11
        '
        Me.TabPage11.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage11.Controls.Add(Me.Label29)
        Me.TabPage11.Location = New System.Drawing.Point(0, 0)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(248, 221)
        Me.TabPage11.Text = "平面线元"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(17, 30)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(206, 115)
        Me.Label29.Text = "    请首先安装道路分析内业版软件《道路断面CAD分析》，在平面纵坡线路-交点录入里使" & _
            "用交点法录入，如果线性复杂含有匝道等复杂曲线，请使用线元匝道-线元数据编辑录入，录入完毕，" & _
            "保存后退出，拷贝项目文件夹到掌上电脑运行程序目录下。"
        '
        'TabPage12
        '
        Me.TabPage12.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage12.Controls.Add(Me.Label85)
        Me.TabPage12.Location = New System.Drawing.Point(0, 0)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(240, 218)
        Me.TabPage12.Text = "纵坡"
        '
        'Label85
        '
        Me.Label85.Location = New System.Drawing.Point(19, 25)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(200, 97)
        Me.Label85.Text = " 请首先安装道路分析内业版软件《道路断面CAD分析》，在平面纵坡线路---纵坡录入里录入" & _
            "纵坡参数，录入完毕，保存后退出，拷贝项目文件夹到掌上电脑运行程序目录下。"
        '
        'TabPage19
        '
        Me.TabPage19.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage19.Controls.Add(Me.Label86)
        Me.TabPage19.Location = New System.Drawing.Point(0, 0)
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.Size = New System.Drawing.Size(240, 218)
        Me.TabPage19.Text = "断链"
        '
        'Label86
        '
        Me.Label86.Location = New System.Drawing.Point(18, 27)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(195, 108)
        Me.Label86.Text = "请首先安装道路分析内业版软件《道路断面CAD分析》，在项目管理---断链文件编辑里录" & _
            "入断链参数，断链数量不限，录入完毕，保存后退出，拷贝项目文件夹到掌上电脑运行程序目录下。"
        '
        'TabPage13
        '
        Me.TabPage13.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage13.Controls.Add(Me.Label87)
        Me.TabPage13.Location = New System.Drawing.Point(0, 0)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(240, 218)
        Me.TabPage13.Text = "隧道参数"
        '
        'Label87
        '
        Me.Label87.Location = New System.Drawing.Point(17, 24)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(206, 175)
        Me.Label87.Text = " 请首先安装道路分析内业版软件《道路断面CAD分析》，在隧道批量成图---设计断面录入" & _
            "里录入设计开挖断面参数，录入方式为图形录入，点击保存，软件会自动分析CAD图形文件，保存分析数据结" & _
            "果到项目文件下面，保存后退出，拷贝项目文件夹到掌上电脑运行程序目录下,就完成设计断面编辑。"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage4.Controls.Add(Me.TabControl5)
        Me.TabPage4.Location = New System.Drawing.Point(0, 0)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(256, 245)
        Me.TabPage4.Text = "分析计算"
        '
        'TabControl5
        '
        Me.TabControl5.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.TabControl5.Controls.Add(Me.TabPage14)
        Me.TabControl5.Controls.Add(Me.TabPage15)
        Me.TabControl5.Controls.Add(Me.TabPage16)
        Me.TabControl5.Controls.Add(Me.TabPage17)
        Me.TabControl5.Controls.Add(Me.TabPage18)
        Me.TabControl5.Dock = System.Windows.Forms.DockStyle.None
        Me.TabControl5.Location = New System.Drawing.Point(0, 0)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(256, 247)
        Me.TabControl5.TabIndex = 0
        '
        'TabPage14
        '
        Me.TabPage14.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage14.Controls.Add(Me.TextBox150)
        Me.TabPage14.Controls.Add(Me.Label160)
        Me.TabPage14.Controls.Add(Me.TextBox90)
        Me.TabPage14.Controls.Add(Me.CheckBox1)
        Me.TabPage14.Controls.Add(Me.PictureBox2)
        Me.TabPage14.Controls.Add(Me.TextBox9)
        Me.TabPage14.Controls.Add(Me.TextBox8)
        Me.TabPage14.Controls.Add(Me.TextBox7)
        Me.TabPage14.Controls.Add(Me.TextBox6)
        Me.TabPage14.Controls.Add(Me.TextBox3)
        Me.TabPage14.Controls.Add(Me.TextBox5)
        Me.TabPage14.Controls.Add(Me.TextBox4)
        Me.TabPage14.Controls.Add(Me.TextBox2)
        Me.TabPage14.Controls.Add(Me.TextBox1)
        Me.TabPage14.Controls.Add(Me.Label9)
        Me.TabPage14.Controls.Add(Me.Label8)
        Me.TabPage14.Controls.Add(Me.Label7)
        Me.TabPage14.Controls.Add(Me.Label6)
        Me.TabPage14.Controls.Add(Me.Label5)
        Me.TabPage14.Controls.Add(Me.Button3)
        Me.TabPage14.Controls.Add(Me.Button2)
        Me.TabPage14.Controls.Add(Me.Label4)
        Me.TabPage14.Controls.Add(Me.Label3)
        Me.TabPage14.Controls.Add(Me.Button1)
        Me.TabPage14.Controls.Add(Me.Label2)
        Me.TabPage14.Controls.Add(Me.Label1)
        Me.TabPage14.Location = New System.Drawing.Point(0, 0)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Size = New System.Drawing.Size(256, 224)
        Me.TabPage14.Text = "测量"
        '
        'TextBox150
        '
        Me.TextBox150.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox150.Location = New System.Drawing.Point(131, 22)
        Me.TextBox150.Name = "TextBox150"
        Me.TextBox150.Size = New System.Drawing.Size(40, 19)
        Me.TextBox150.TabIndex = 73
        '
        'Label160
        '
        Me.Label160.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label160.Location = New System.Drawing.Point(116, 24)
        Me.Label160.Name = "Label160"
        Me.Label160.Size = New System.Drawing.Size(19, 13)
        Me.Label160.Text = "中"
        '
        'TextBox90
        '
        Me.TextBox90.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox90.Location = New System.Drawing.Point(187, 62)
        Me.TextBox90.Name = "TextBox90"
        Me.TextBox90.Size = New System.Drawing.Size(50, 19)
        Me.TextBox90.TabIndex = 46
        '
        'CheckBox1
        '
        Me.CheckBox1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox1.ForeColor = System.Drawing.Color.Red
        Me.CheckBox1.Location = New System.Drawing.Point(124, 62)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(65, 19)
        Me.CheckBox1.TabIndex = 45
        Me.CheckBox1.Text = "结构层"
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Location = New System.Drawing.Point(40, 102)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(197, 122)
        '
        'TextBox9
        '
        Me.TextBox9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox9.Location = New System.Drawing.Point(27, 82)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(95, 19)
        Me.TextBox9.TabIndex = 25
        Me.TextBox9.TabStop = False
        '
        'TextBox8
        '
        Me.TextBox8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox8.Location = New System.Drawing.Point(42, 62)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(80, 19)
        Me.TextBox8.TabIndex = 26
        Me.TextBox8.TabStop = False
        '
        'TextBox7
        '
        Me.TextBox7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox7.Location = New System.Drawing.Point(156, 82)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(81, 19)
        Me.TextBox7.TabIndex = 27
        Me.TextBox7.TabStop = False
        '
        'TextBox6
        '
        Me.TextBox6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox6.Location = New System.Drawing.Point(154, 42)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(83, 19)
        Me.TextBox6.TabIndex = 28
        Me.TextBox6.TabStop = False
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox3.Location = New System.Drawing.Point(27, 42)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(89, 19)
        Me.TextBox3.TabIndex = 29
        '
        'TextBox5
        '
        Me.TextBox5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox5.Location = New System.Drawing.Point(197, 22)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(40, 19)
        Me.TextBox5.TabIndex = 32
        Me.TextBox5.TabStop = False
        '
        'TextBox4
        '
        Me.TextBox4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox4.Location = New System.Drawing.Point(144, 2)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(93, 19)
        Me.TextBox4.TabIndex = 33
        Me.TextBox4.TabStop = False
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox2.Location = New System.Drawing.Point(27, 22)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(89, 19)
        Me.TextBox2.TabIndex = 34
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox1.Location = New System.Drawing.Point(27, 2)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(89, 19)
        Me.TextBox1.TabIndex = 35
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(1, 86)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 19)
        Me.Label9.Text = "特征"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(2, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 19)
        Me.Label8.Text = "切向角"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(122, 86)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(36, 19)
        Me.Label7.Text = "垂直h"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(115, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 15)
        Me.Label6.Text = "设计高"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(8, 46)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 19)
        Me.Label5.Text = "H="
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button3.Location = New System.Drawing.Point(1, 183)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(38, 22)
        Me.Button3.TabIndex = 30
        Me.Button3.Text = "记录"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button2.Location = New System.Drawing.Point(1, 121)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(38, 22)
        Me.Button2.TabIndex = 31
        Me.Button2.Text = "测量"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(171, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 19)
        Me.Label4.Text = "距中"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(117, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 19)
        Me.Label3.Text = "里程"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button1.Location = New System.Drawing.Point(1, 152)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(38, 22)
        Me.Button1.TabIndex = 38
        Me.Button1.Text = "计算"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(9, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 14)
        Me.Label2.Text = "Y="
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(9, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 19)
        Me.Label1.Text = "X="
        '
        'TabPage15
        '
        Me.TabPage15.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage15.Controls.Add(Me.TextBox147)
        Me.TabPage15.Controls.Add(Me.Label156)
        Me.TabPage15.Controls.Add(Me.TextBox148)
        Me.TabPage15.Controls.Add(Me.CheckBox5)
        Me.TabPage15.Controls.Add(Me.ComboBox13)
        Me.TabPage15.Controls.Add(Me.HScrollBar1)
        Me.TabPage15.Controls.Add(Me.Label155)
        Me.TabPage15.Controls.Add(Me.PictureBox4)
        Me.TabPage15.Controls.Add(Me.TextBox28)
        Me.TabPage15.Controls.Add(Me.TextBox29)
        Me.TabPage15.Controls.Add(Me.TextBox27)
        Me.TabPage15.Controls.Add(Me.TextBox26)
        Me.TabPage15.Controls.Add(Me.TextBox30)
        Me.TabPage15.Controls.Add(Me.TextBox25)
        Me.TabPage15.Controls.Add(Me.TextBox22)
        Me.TabPage15.Controls.Add(Me.TextBox21)
        Me.TabPage15.Controls.Add(Me.TextBox24)
        Me.TabPage15.Controls.Add(Me.TextBox23)
        Me.TabPage15.Controls.Add(Me.Label39)
        Me.TabPage15.Controls.Add(Me.Label10)
        Me.TabPage15.Controls.Add(Me.Label11)
        Me.TabPage15.Controls.Add(Me.Label12)
        Me.TabPage15.Controls.Add(Me.Label13)
        Me.TabPage15.Controls.Add(Me.Label14)
        Me.TabPage15.Controls.Add(Me.Button4)
        Me.TabPage15.Controls.Add(Me.Button5)
        Me.TabPage15.Controls.Add(Me.Label15)
        Me.TabPage15.Controls.Add(Me.Label16)
        Me.TabPage15.Controls.Add(Me.Button6)
        Me.TabPage15.Controls.Add(Me.Label17)
        Me.TabPage15.Controls.Add(Me.Label18)
        Me.TabPage15.Location = New System.Drawing.Point(0, 0)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(248, 221)
        Me.TabPage15.Text = "放样"
        '
        'TextBox147
        '
        Me.TextBox147.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox147.Location = New System.Drawing.Point(125, 23)
        Me.TextBox147.Name = "TextBox147"
        Me.TextBox147.Size = New System.Drawing.Size(44, 19)
        Me.TextBox147.TabIndex = 76
        '
        'Label156
        '
        Me.Label156.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label156.Location = New System.Drawing.Point(112, 25)
        Me.Label156.Name = "Label156"
        Me.Label156.Size = New System.Drawing.Size(23, 13)
        Me.Label156.Text = "x="
        '
        'TextBox148
        '
        Me.TextBox148.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox148.Location = New System.Drawing.Point(49, 23)
        Me.TextBox148.Name = "TextBox148"
        Me.TextBox148.Size = New System.Drawing.Size(63, 19)
        Me.TextBox148.TabIndex = 73
        '
        'CheckBox5
        '
        Me.CheckBox5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox5.Location = New System.Drawing.Point(1, 25)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(56, 17)
        Me.CheckBox5.TabIndex = 72
        Me.CheckBox5.Text = "斜交"
        '
        'ComboBox13
        '
        Me.ComboBox13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ComboBox13.Location = New System.Drawing.Point(132, 2)
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.Size = New System.Drawing.Size(57, 20)
        Me.ComboBox13.TabIndex = 70
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Location = New System.Drawing.Point(192, 2)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(47, 20)
        Me.HScrollBar1.TabIndex = 69
        '
        'Label155
        '
        Me.Label155.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label155.Location = New System.Drawing.Point(105, 5)
        Me.Label155.Name = "Label155"
        Me.Label155.Size = New System.Drawing.Size(31, 13)
        Me.Label155.Text = "间距"
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.Location = New System.Drawing.Point(41, 125)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(196, 94)
        '
        'TextBox28
        '
        Me.TextBox28.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox28.Location = New System.Drawing.Point(27, 103)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(78, 19)
        Me.TextBox28.TabIndex = 34
        Me.TextBox28.TabStop = False
        '
        'TextBox29
        '
        Me.TextBox29.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox29.Location = New System.Drawing.Point(134, 103)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(105, 19)
        Me.TextBox29.TabIndex = 37
        Me.TextBox29.TabStop = False
        '
        'TextBox27
        '
        Me.TextBox27.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox27.Location = New System.Drawing.Point(147, 83)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(92, 19)
        Me.TextBox27.TabIndex = 38
        Me.TextBox27.TabStop = False
        '
        'TextBox26
        '
        Me.TextBox26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox26.Location = New System.Drawing.Point(27, 83)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(78, 19)
        Me.TextBox26.TabIndex = 39
        Me.TextBox26.TabStop = False
        '
        'TextBox30
        '
        Me.TextBox30.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox30.Location = New System.Drawing.Point(147, 63)
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(92, 19)
        Me.TextBox30.TabIndex = 40
        Me.TextBox30.TabStop = False
        '
        'TextBox25
        '
        Me.TextBox25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox25.Location = New System.Drawing.Point(27, 63)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(78, 19)
        Me.TextBox25.TabIndex = 41
        Me.TextBox25.TabStop = False
        '
        'TextBox22
        '
        Me.TextBox22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox22.Location = New System.Drawing.Point(194, 23)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(45, 19)
        Me.TextBox22.TabIndex = 44
        '
        'TextBox21
        '
        Me.TextBox21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox21.Location = New System.Drawing.Point(30, 2)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(75, 19)
        Me.TextBox21.TabIndex = 45
        '
        'TextBox24
        '
        Me.TextBox24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox24.Location = New System.Drawing.Point(159, 43)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(80, 19)
        Me.TextBox24.TabIndex = 46
        Me.TextBox24.TabStop = False
        '
        'TextBox23
        '
        Me.TextBox23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox23.Location = New System.Drawing.Point(40, 43)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(79, 19)
        Me.TextBox23.TabIndex = 47
        Me.TextBox23.TabStop = False
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(9, 107)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(24, 15)
        Me.Label39.Text = "H="
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(106, 107)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 16)
        Me.Label10.Text = "特征"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(108, 87)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 15)
        Me.Label11.Text = "切向角"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(9, 87)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 15)
        Me.Label12.Text = "Y="
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(108, 65)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(45, 19)
        Me.Label13.Text = "设计高"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(9, 67)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(24, 15)
        Me.Label14.Text = "X="
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button4.Location = New System.Drawing.Point(2, 191)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(38, 22)
        Me.Button4.TabIndex = 42
        Me.Button4.Text = "记录"
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button5.Location = New System.Drawing.Point(2, 131)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(38, 22)
        Me.Button5.TabIndex = 43
        Me.Button5.Text = "测量"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.Location = New System.Drawing.Point(169, 25)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(33, 15)
        Me.Label15.Text = "距中"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.Location = New System.Drawing.Point(2, 4)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(44, 14)
        Me.Label16.Text = "里程"
        '
        'Button6
        '
        Me.Button6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button6.Location = New System.Drawing.Point(2, 161)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(38, 22)
        Me.Button6.TabIndex = 50
        Me.Button6.Text = "计算"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label17.ForeColor = System.Drawing.Color.Red
        Me.Label17.Location = New System.Drawing.Point(125, 47)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(38, 14)
        Me.Label17.Text = "距离="
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label18.ForeColor = System.Drawing.Color.Red
        Me.Label18.Location = New System.Drawing.Point(3, 47)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(45, 19)
        Me.Label18.Text = "方位角"
        '
        'TabPage16
        '
        Me.TabPage16.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage16.Controls.Add(Me.PictureBox3)
        Me.TabPage16.Controls.Add(Me.TextBox35)
        Me.TabPage16.Controls.Add(Me.TextBox40)
        Me.TabPage16.Controls.Add(Me.TextBox39)
        Me.TabPage16.Controls.Add(Me.TextBox38)
        Me.TabPage16.Controls.Add(Me.TextBox37)
        Me.TabPage16.Controls.Add(Me.TextBox34)
        Me.TabPage16.Controls.Add(Me.TextBox36)
        Me.TabPage16.Controls.Add(Me.TextBox31)
        Me.TabPage16.Controls.Add(Me.TextBox33)
        Me.TabPage16.Controls.Add(Me.TextBox32)
        Me.TabPage16.Controls.Add(Me.Label40)
        Me.TabPage16.Controls.Add(Me.Label19)
        Me.TabPage16.Controls.Add(Me.Label20)
        Me.TabPage16.Controls.Add(Me.Label21)
        Me.TabPage16.Controls.Add(Me.Label22)
        Me.TabPage16.Controls.Add(Me.Label23)
        Me.TabPage16.Controls.Add(Me.Button7)
        Me.TabPage16.Controls.Add(Me.Button8)
        Me.TabPage16.Controls.Add(Me.Label24)
        Me.TabPage16.Controls.Add(Me.Label25)
        Me.TabPage16.Controls.Add(Me.Button9)
        Me.TabPage16.Controls.Add(Me.Label26)
        Me.TabPage16.Controls.Add(Me.Label27)
        Me.TabPage16.Location = New System.Drawing.Point(0, 0)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(256, 224)
        Me.TabPage16.Text = "断面"
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.Location = New System.Drawing.Point(42, 125)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(195, 99)
        '
        'TextBox35
        '
        Me.TextBox35.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox35.Location = New System.Drawing.Point(163, 23)
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.Size = New System.Drawing.Size(74, 19)
        Me.TextBox35.TabIndex = 28
        Me.TextBox35.TabStop = False
        '
        'TextBox40
        '
        Me.TextBox40.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox40.Location = New System.Drawing.Point(153, 83)
        Me.TextBox40.Name = "TextBox40"
        Me.TextBox40.Size = New System.Drawing.Size(84, 19)
        Me.TextBox40.TabIndex = 29
        Me.TextBox40.TabStop = False
        '
        'TextBox39
        '
        Me.TextBox39.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox39.Location = New System.Drawing.Point(42, 103)
        Me.TextBox39.Name = "TextBox39"
    End Sub

End Class
