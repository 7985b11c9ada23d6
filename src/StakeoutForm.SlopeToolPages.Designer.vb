Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StakeoutForm))
        Me.TextBox136.Location = New System.Drawing.Point(48, 63)
        Me.TextBox136.Name = "TextBox136"
        Me.TextBox136.Size = New System.Drawing.Size(81, 19)
        Me.TextBox136.TabIndex = 10
        Me.TextBox135.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox135.Location = New System.Drawing.Point(48, 43)
        Me.TextBox135.Name = "TextBox135"
        Me.TextBox135.Size = New System.Drawing.Size(81, 19)
        Me.TextBox135.TabIndex = 9
        Me.TextBox134.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox134.Location = New System.Drawing.Point(48, 23)
        Me.TextBox134.Name = "TextBox134"
        Me.TextBox134.Size = New System.Drawing.Size(81, 19)
        Me.TextBox134.TabIndex = 8
        Me.Label145.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label145.Location = New System.Drawing.Point(6, 85)
        Me.Label145.Name = "Label145"
        Me.Label145.Size = New System.Drawing.Size(43, 15)
        Me.Label145.Text = "α偏角="
        Me.Label144.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label144.Location = New System.Drawing.Point(1, 67)
        Me.Label144.Name = "Label144"
        Me.Label144.Size = New System.Drawing.Size(59, 15)
        Me.Label144.Text = "切向角="
        Me.Label143.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label143.Location = New System.Drawing.Point(1, 49)
        Me.Label143.Name = "Label143"
        Me.Label143.Size = New System.Drawing.Size(56, 12)
        Me.Label143.Text = "原点YO="
        Me.Label142.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label142.Location = New System.Drawing.Point(1, 26)
        Me.Label142.Name = "Label142"
        Me.Label142.Size = New System.Drawing.Size(59, 16)
        Me.Label142.Text = "原点XO="
        Me.TextBox133.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox133.Location = New System.Drawing.Point(155, 2)
        Me.TextBox133.Name = "TextBox133"
        Me.TextBox133.Size = New System.Drawing.Size(81, 19)
        Me.TextBox133.TabIndex = 3
        Me.Label141.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label141.Location = New System.Drawing.Point(118, 4)
        Me.Label141.Name = "Label141"
        Me.Label141.Size = New System.Drawing.Size(37, 14)
        Me.Label141.Text = "桩号="
        Me.CheckBox4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox4.ForeColor = System.Drawing.Color.Red
        Me.CheckBox4.Location = New System.Drawing.Point(3, 0)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(109, 23)
        Me.CheckBox4.TabIndex = 1
        Me.CheckBox4.Text = "启用线路线形"
        Me.TabPage24.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage24.Controls.Add(Me.TextBox144)
        Me.TabPage24.Controls.Add(Me.Label152)
        Me.TabPage24.Controls.Add(Me.TextBox132)
        Me.TabPage24.Controls.Add(Me.TextBox131)
        Me.TabPage24.Controls.Add(Me.Label140)
        Me.TabPage24.Controls.Add(Me.Label139)
        Me.TabPage24.Controls.Add(Me.Button35)
        Me.TabPage24.Controls.Add(Me.Button34)
        Me.TabPage24.Controls.Add(Me.Button33)
        Me.TabPage24.Controls.Add(Me.TextBox130)
        Me.TabPage24.Controls.Add(Me.TextBox129)
        Me.TabPage24.Controls.Add(Me.Label138)
        Me.TabPage24.Controls.Add(Me.Label137)
        Me.TabPage24.Controls.Add(Me.CheckBox3)
        Me.TabPage24.Controls.Add(Me.TextBox128)
        Me.TabPage24.Controls.Add(Me.TextBox127)
        Me.TabPage24.Controls.Add(Me.TextBox126)
        Me.TabPage24.Controls.Add(Me.TextBox125)
        Me.TabPage24.Controls.Add(Me.TextBox124)
        Me.TabPage24.Controls.Add(Me.TextBox123)
        Me.TabPage24.Controls.Add(Me.TextBox122)
        Me.TabPage24.Controls.Add(Me.TextBox121)
        Me.TabPage24.Controls.Add(Me.TextBox120)
        Me.TabPage24.Controls.Add(Me.TextBox119)
        Me.TabPage24.Controls.Add(Me.TextBox118)
        Me.TabPage24.Controls.Add(Me.TextBox117)
        Me.TabPage24.Controls.Add(Me.Label136)
        Me.TabPage24.Controls.Add(Me.Label135)
        Me.TabPage24.Controls.Add(Me.Label134)
        Me.TabPage24.Controls.Add(Me.Label133)
        Me.TabPage24.Controls.Add(Me.Label132)
        Me.TabPage24.Controls.Add(Me.Label131)
        Me.TabPage24.Controls.Add(Me.Label130)
        Me.TabPage24.Controls.Add(Me.Label129)
        Me.TabPage24.Location = New System.Drawing.Point(0, 0)
        Me.TabPage24.Name = "TabPage24"
        Me.TabPage24.Size = New System.Drawing.Size(248, 221)
        Me.TabPage24.Text = "广义变坡"
        Me.TextBox144.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox144.Location = New System.Drawing.Point(146, 166)
        Me.TextBox144.Name = "TextBox144"
        Me.TextBox144.Size = New System.Drawing.Size(91, 19)
        Me.TextBox144.TabIndex = 83
        Me.Label152.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label152.ForeColor = System.Drawing.Color.Red
        Me.Label152.Location = New System.Drawing.Point(119, 170)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(31, 13)
        Me.Label152.Text = "垂直"
        Me.TextBox132.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox132.Location = New System.Drawing.Point(146, 145)
        Me.TextBox132.Name = "TextBox132"
        Me.TextBox132.Size = New System.Drawing.Size(91, 19)
        Me.TextBox132.TabIndex = 82
        Me.TextBox131.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox131.Location = New System.Drawing.Point(172, 124)
        Me.TextBox131.Name = "TextBox131"
        Me.TextBox131.Size = New System.Drawing.Size(65, 19)
        Me.TextBox131.TabIndex = 81
        Me.Label140.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label140.ForeColor = System.Drawing.Color.Red
        Me.Label140.Location = New System.Drawing.Point(119, 148)
        Me.Label140.Name = "Label140"
        Me.Label140.Size = New System.Drawing.Size(40, 14)
        Me.Label140.Text = "水平"
        Me.Label139.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label139.ForeColor = System.Drawing.Color.Red
        Me.Label139.Location = New System.Drawing.Point(127, 128)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(56, 14)
        Me.Label139.Text = "设计Y="
        Me.Button35.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button35.Location = New System.Drawing.Point(162, 195)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(60, 20)
        Me.Button35.TabIndex = 31
        Me.Button35.Text = "记录"
        Me.Button34.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button34.Location = New System.Drawing.Point(93, 195)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(60, 20)
        Me.Button34.TabIndex = 30
        Me.Button34.Text = "计算"
        Me.Button33.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button33.Location = New System.Drawing.Point(24, 195)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(60, 20)
        Me.Button33.TabIndex = 29
        Me.Button33.Text = "联机测"
        Me.TextBox130.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox130.Location = New System.Drawing.Point(26, 166)
        Me.TextBox130.Name = "TextBox130"
        Me.TextBox130.Size = New System.Drawing.Size(92, 19)
        Me.TextBox130.TabIndex = 24
        Me.TextBox129.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox129.Location = New System.Drawing.Point(26, 145)
        Me.TextBox129.Name = "TextBox129"
        Me.TextBox129.Size = New System.Drawing.Size(92, 19)
        Me.TextBox129.TabIndex = 23
        Me.Label138.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label138.Location = New System.Drawing.Point(8, 168)
        Me.Label138.Name = "Label138"
        Me.Label138.Size = New System.Drawing.Size(25, 15)
        Me.Label138.Text = "Y="
        Me.Label137.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label137.Location = New System.Drawing.Point(9, 147)
        Me.Label137.Name = "Label137"
        Me.Label137.Size = New System.Drawing.Size(25, 16)
        Me.Label137.Text = "X="
        Me.CheckBox3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox3.ForeColor = System.Drawing.Color.Red
        Me.CheckBox3.Location = New System.Drawing.Point(7, 127)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(111, 15)
        Me.CheckBox3.TabIndex = 20
        Me.CheckBox3.Text = "启用线路线形"
        Me.TextBox128.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox128.Location = New System.Drawing.Point(172, 103)
        Me.TextBox128.Name = "TextBox128"
        Me.TextBox128.Size = New System.Drawing.Size(65, 19)
        Me.TextBox128.TabIndex = 19
        Me.TextBox127.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox127.Location = New System.Drawing.Point(172, 82)
        Me.TextBox127.Name = "TextBox127"
        Me.TextBox127.Size = New System.Drawing.Size(65, 19)
        Me.TextBox127.TabIndex = 18
        Me.TextBox126.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox126.Location = New System.Drawing.Point(172, 61)
        Me.TextBox126.Name = "TextBox126"
        Me.TextBox126.Size = New System.Drawing.Size(65, 19)
        Me.TextBox126.TabIndex = 17
        Me.TextBox125.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox125.Location = New System.Drawing.Point(172, 40)
        Me.TextBox125.Name = "TextBox125"
        Me.TextBox125.Size = New System.Drawing.Size(65, 19)
        Me.TextBox125.TabIndex = 16
        Me.TextBox124.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox124.Location = New System.Drawing.Point(103, 103)
        Me.TextBox124.Name = "TextBox124"
        Me.TextBox124.Size = New System.Drawing.Size(65, 19)
        Me.TextBox124.TabIndex = 15
        Me.TextBox123.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox123.Location = New System.Drawing.Point(103, 82)
        Me.TextBox123.Name = "TextBox123"
        Me.TextBox123.Size = New System.Drawing.Size(65, 19)
        Me.TextBox123.TabIndex = 14
        Me.TextBox122.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox122.Location = New System.Drawing.Point(103, 61)
        Me.TextBox122.Name = "TextBox122"
        Me.TextBox122.Size = New System.Drawing.Size(65, 19)
        Me.TextBox122.TabIndex = 13
        Me.TextBox121.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox121.Location = New System.Drawing.Point(103, 40)
        Me.TextBox121.Name = "TextBox121"
        Me.TextBox121.Size = New System.Drawing.Size(65, 19)
        Me.TextBox121.TabIndex = 12
        Me.TextBox120.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox120.Location = New System.Drawing.Point(45, 103)
        Me.TextBox120.Name = "TextBox120"
        Me.TextBox120.Size = New System.Drawing.Size(55, 19)
        Me.TextBox120.TabIndex = 11
        Me.TextBox119.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox119.Location = New System.Drawing.Point(35, 82)
        Me.TextBox119.Name = "TextBox119"
        Me.TextBox119.Size = New System.Drawing.Size(65, 19)
        Me.TextBox119.TabIndex = 10
        Me.TextBox118.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox118.Location = New System.Drawing.Point(35, 61)
        Me.TextBox118.Name = "TextBox118"
        Me.TextBox118.Size = New System.Drawing.Size(65, 19)
        Me.TextBox118.TabIndex = 9
        Me.TextBox117.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox117.Location = New System.Drawing.Point(35, 40)
        Me.TextBox117.Name = "TextBox117"
        Me.TextBox117.Size = New System.Drawing.Size(65, 19)
        Me.TextBox117.TabIndex = 8
        Me.Label136.Location = New System.Drawing.Point(185, 23)
        Me.Label136.Name = "Label136"
        Me.Label136.Size = New System.Drawing.Size(48, 15)
        Me.Label136.Text = "实测点"
        Me.Label135.Location = New System.Drawing.Point(119, 24)
        Me.Label135.Name = "Label135"
        Me.Label135.Size = New System.Drawing.Size(47, 19)
        Me.Label135.Text = "终点"
        Me.Label134.Location = New System.Drawing.Point(55, 23)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(45, 20)
        Me.Label134.Text = "起点"
        Me.Label133.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label133.Location = New System.Drawing.Point(3, 105)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(50, 18)
        Me.Label133.Text = "坡比1："
        Me.Label132.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label132.Location = New System.Drawing.Point(8, 85)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(41, 20)
        Me.Label132.Text = "高程"
        Me.Label131.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label131.Location = New System.Drawing.Point(9, 62)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(44, 20)
        Me.Label131.Text = "距中"
        Me.Label130.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label130.Location = New System.Drawing.Point(7, 42)
        Me.Label130.Name = "Label130"
        Me.Label130.Size = New System.Drawing.Size(42, 20)
        Me.Label130.Text = "桩号"
        Me.Label129.ForeColor = System.Drawing.Color.Red
        Me.Label129.Location = New System.Drawing.Point(3, 4)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(220, 15)
        Me.Label129.Text = "内插式变坡渐变(加权平均法）："
        Me.TabPage25.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage25.Controls.Add(Me.CheckBox2)
        Me.TabPage25.Controls.Add(Me.TextBox116)
        Me.TabPage25.Controls.Add(Me.TextBox115)
        Me.TabPage25.Controls.Add(Me.Label128)
        Me.TabPage25.Controls.Add(Me.Label127)
        Me.TabPage25.Controls.Add(Me.Button32)
        Me.TabPage25.Controls.Add(Me.Button31)
        Me.TabPage25.Controls.Add(Me.Button30)
        Me.TabPage25.Controls.Add(Me.PictureBox7)
        Me.TabPage25.Controls.Add(Me.TextBox114)
        Me.TabPage25.Controls.Add(Me.TextBox113)
        Me.TabPage25.Controls.Add(Me.TextBox112)
        Me.TabPage25.Controls.Add(Me.TextBox111)
        Me.TabPage25.Controls.Add(Me.TextBox110)
        Me.TabPage25.Controls.Add(Me.TextBox109)
        Me.TabPage25.Controls.Add(Me.TextBox108)
        Me.TabPage25.Controls.Add(Me.TextBox107)
        Me.TabPage25.Controls.Add(Me.Label126)
        Me.TabPage25.Controls.Add(Me.Label125)
        Me.TabPage25.Controls.Add(Me.Label124)
        Me.TabPage25.Controls.Add(Me.Label123)
        Me.TabPage25.Controls.Add(Me.Label122)
        Me.TabPage25.Controls.Add(Me.Label121)
        Me.TabPage25.Controls.Add(Me.Label120)
        Me.TabPage25.Controls.Add(Me.Label119)
        Me.TabPage25.Controls.Add(Me.Label118)
        Me.TabPage25.Location = New System.Drawing.Point(0, 0)
        Me.TabPage25.Name = "TabPage25"
        Me.TabPage25.Size = New System.Drawing.Size(248, 221)
        Me.TabPage25.Text = "仰坡计算"
        Me.CheckBox2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CheckBox2.Location = New System.Drawing.Point(125, 21)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(111, 16)
        Me.CheckBox2.TabIndex = 47
        Me.CheckBox2.Text = "启用线路线形"
        Me.TextBox116.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox116.Location = New System.Drawing.Point(33, 119)
        Me.TextBox116.Name = "TextBox116"
        Me.TextBox116.Size = New System.Drawing.Size(90, 19)
        Me.TextBox116.TabIndex = 46
        Me.TextBox115.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox115.Location = New System.Drawing.Point(33, 159)
        Me.TextBox115.Name = "TextBox115"
        Me.TextBox115.Size = New System.Drawing.Size(90, 19)
        Me.TextBox115.TabIndex = 45
        Me.Label128.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label128.Location = New System.Drawing.Point(4, 141)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(29, 19)
        Me.Label128.Text = "距中"
        Me.Label127.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label127.Location = New System.Drawing.Point(4, 122)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(35, 16)
        Me.Label127.Text = "桩号"
        Me.Button32.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button32.Location = New System.Drawing.Point(147, 201)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(60, 18)
        Me.Button32.TabIndex = 32
        Me.Button32.Text = "记录"
        Me.Button31.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button31.Location = New System.Drawing.Point(147, 180)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(60, 18)
        Me.Button31.TabIndex = 31
        Me.Button31.Text = "计算"
        Me.Button30.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button30.Location = New System.Drawing.Point(147, 159)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(60, 18)
        Me.Button30.TabIndex = 30
        Me.Button30.Text = "联机测"
        Me.PictureBox7.Location = New System.Drawing.Point(125, 39)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(112, 117)
        Me.TextBox114.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox114.Location = New System.Drawing.Point(33, 199)
        Me.TextBox114.Name = "TextBox114"
        Me.TextBox114.Size = New System.Drawing.Size(90, 19)
        Me.TextBox114.TabIndex = 19
        Me.TextBox113.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox113.Location = New System.Drawing.Point(45, 179)
        Me.TextBox113.Name = "TextBox113"
        Me.TextBox113.Size = New System.Drawing.Size(78, 19)
        Me.TextBox113.TabIndex = 18
        Me.TextBox112.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox112.Location = New System.Drawing.Point(33, 139)
        Me.TextBox112.Name = "TextBox112"
        Me.TextBox112.Size = New System.Drawing.Size(90, 19)
        Me.TextBox112.TabIndex = 17
        Me.TextBox111.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox111.Location = New System.Drawing.Point(49, 99)
        Me.TextBox111.Name = "TextBox111"
        Me.TextBox111.Size = New System.Drawing.Size(74, 19)
        Me.TextBox111.TabIndex = 16
        Me.TextBox110.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox110.Location = New System.Drawing.Point(49, 79)
        Me.TextBox110.Name = "TextBox110"
        Me.TextBox110.Size = New System.Drawing.Size(74, 19)
        Me.TextBox110.TabIndex = 15
        Me.TextBox109.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox109.Location = New System.Drawing.Point(55, 59)
        Me.TextBox109.Name = "TextBox109"
        Me.TextBox109.Size = New System.Drawing.Size(68, 19)
        Me.TextBox109.TabIndex = 14
        Me.TextBox108.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox108.Location = New System.Drawing.Point(55, 39)
        Me.TextBox108.Name = "TextBox108"
        Me.TextBox108.Size = New System.Drawing.Size(68, 19)
        Me.TextBox108.TabIndex = 13
        Me.TextBox107.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox107.Location = New System.Drawing.Point(55, 19)
        Me.TextBox107.Name = "TextBox107"
        Me.TextBox107.Size = New System.Drawing.Size(68, 19)
        Me.TextBox107.TabIndex = 12
        Me.Label126.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label126.ForeColor = System.Drawing.Color.Red
        Me.Label126.Location = New System.Drawing.Point(3, 204)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(30, 15)
        Me.Label126.Text = "水平"
        Me.Label125.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label125.ForeColor = System.Drawing.Color.Red
        Me.Label125.Location = New System.Drawing.Point(3, 183)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(36, 15)
        Me.Label125.Text = "设计N"
        Me.Label124.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label124.Location = New System.Drawing.Point(7, 164)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(32, 14)
        Me.Label124.Text = "H="
        Me.Label123.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label123.Location = New System.Drawing.Point(7, 101)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(61, 19)
        Me.Label123.Text = "实测Y="
        Me.Label122.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label122.Location = New System.Drawing.Point(7, 81)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(61, 21)
        Me.Label122.Text = "实测X="
        Me.Label121.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label121.Location = New System.Drawing.Point(3, 63)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(65, 17)
        Me.Label121.Text = "坡比=1："
        Me.Label120.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label120.Location = New System.Drawing.Point(3, 42)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(81, 17)
        Me.Label120.Text = "起坡高程"
        Me.Label119.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label119.Location = New System.Drawing.Point(3, 21)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(81, 17)
        Me.Label119.Text = "起坡桩号"
        Me.Label118.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label118.ForeColor = System.Drawing.Color.Red
        Me.Label118.Location = New System.Drawing.Point(0, 2)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(220, 17)
        Me.Label118.Text = "主要运用：削竹式洞门、大坝边坡等："
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(250, 289)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mainMenu1
        Me.Name = "StakeoutForm"
        Me.Text = "道路分析掌测"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage20.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage19.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabControl5.ResumeLayout(False)
        Me.TabPage14.ResumeLayout(False)
        Me.TabPage15.ResumeLayout(False)
        Me.TabPage16.ResumeLayout(False)
        Me.TabPage17.ResumeLayout(False)
        Me.TabPage18.ResumeLayout(False)
        Me.TabPage21.ResumeLayout(False)
        Me.TabControl6.ResumeLayout(False)
        Me.TabPage22.ResumeLayout(False)
        Me.TabPage23.ResumeLayout(False)
        Me.TabPage24.ResumeLayout(False)
        Me.TabPage25.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

#End Region

End Class
