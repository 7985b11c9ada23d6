Partial Class StakeoutForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        '
        'TextBox39
        '
        Me.TextBox39.Size = New System.Drawing.Size(84, 19)
        Me.TextBox39.TabIndex = 30
        Me.TextBox39.TabStop = False
        '
        'TextBox38
        '
        Me.TextBox38.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox38.Location = New System.Drawing.Point(163, 63)
        Me.TextBox38.Name = "TextBox38"
        Me.TextBox38.Size = New System.Drawing.Size(74, 19)
        Me.TextBox38.TabIndex = 31
        Me.TextBox38.TabStop = False
        '
        'TextBox37
        '
        Me.TextBox37.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox37.Location = New System.Drawing.Point(50, 83)
        Me.TextBox37.Name = "TextBox37"
        Me.TextBox37.Size = New System.Drawing.Size(76, 19)
        Me.TextBox37.TabIndex = 32
        Me.TextBox37.TabStop = False
        '
        'TextBox34
        '
        Me.TextBox34.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox34.Location = New System.Drawing.Point(32, 63)
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.Size = New System.Drawing.Size(94, 19)
        Me.TextBox34.TabIndex = 33
        '
        'TextBox36
        '
        Me.TextBox36.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox36.Location = New System.Drawing.Point(163, 43)
        Me.TextBox36.Name = "TextBox36"
        Me.TextBox36.Size = New System.Drawing.Size(74, 19)
        Me.TextBox36.TabIndex = 36
        '
        'TextBox31
        '
        Me.TextBox31.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox31.Location = New System.Drawing.Point(91, 2)
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(87, 19)
        Me.TextBox31.TabIndex = 37
        '
        'TextBox33
        '
        Me.TextBox33.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox33.Location = New System.Drawing.Point(32, 43)
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.Size = New System.Drawing.Size(94, 19)
        Me.TextBox33.TabIndex = 38
        '
        'TextBox32
        '
        Me.TextBox32.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox32.Location = New System.Drawing.Point(32, 23)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(94, 19)
        Me.TextBox32.TabIndex = 39
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label40.ForeColor = System.Drawing.Color.Red
        Me.Label40.Location = New System.Drawing.Point(127, 26)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(39, 15)
        Me.Label40.Text = "偏差="
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label19.Location = New System.Drawing.Point(126, 87)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(39, 15)
        Me.Label19.Text = "特征"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label20.Location = New System.Drawing.Point(2, 107)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(72, 15)
        Me.Label20.Text = "切向角"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label21.Location = New System.Drawing.Point(127, 67)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(51, 15)
        Me.Label21.Text = "高差="
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label22.Location = New System.Drawing.Point(2, 87)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(52, 17)
        Me.Label22.Text = "设计高="
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label23.Location = New System.Drawing.Point(13, 67)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(29, 15)
        Me.Label23.Text = "H="
        '
        'Button7
        '
        Me.Button7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button7.Location = New System.Drawing.Point(2, 191)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(38, 22)
        Me.Button7.TabIndex = 34
        Me.Button7.Text = "记录"
        '
        'Button8
        '
        Me.Button8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button8.Location = New System.Drawing.Point(2, 135)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(38, 22)
        Me.Button8.TabIndex = 35
        Me.Button8.Text = "测量"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label24.ForeColor = System.Drawing.Color.Red
        Me.Label24.Location = New System.Drawing.Point(127, 45)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(53, 15)
        Me.Label24.Text = "距中="
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label25.Location = New System.Drawing.Point(7, 4)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(88, 14)
        Me.Label25.Text = "设定里程桩号="
        '
        'Button9
        '
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button9.Location = New System.Drawing.Point(2, 163)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(38, 22)
        Me.Button9.TabIndex = 43
        Me.Button9.Text = "计算"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label26.Location = New System.Drawing.Point(13, 48)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(29, 15)
        Me.Label26.Text = "Y="
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label27.Location = New System.Drawing.Point(13, 29)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(29, 15)
        Me.Label27.Text = "X="
        '
        'TabPage17
        '
        Me.TabPage17.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage17.Controls.Add(Me.TextBox149)
        Me.TabPage17.Controls.Add(Me.Label159)
        Me.TabPage17.Controls.Add(Me.ComboBox12)
        Me.TabPage17.Controls.Add(Me.TextBox145)
        Me.TabPage17.Controls.Add(Me.Label153)
        Me.TabPage17.Controls.Add(Me.ComboBox9)
        Me.TabPage17.Controls.Add(Me.TextBox72)
        Me.TabPage17.Controls.Add(Me.Label84)
        Me.TabPage17.Controls.Add(Me.TextBox71)
        Me.TabPage17.Controls.Add(Me.Label83)
        Me.TabPage17.Controls.Add(Me.TextBox70)
        Me.TabPage17.Controls.Add(Me.Label82)
        Me.TabPage17.Controls.Add(Me.PictureBox1)
        Me.TabPage17.Controls.Add(Me.TextBox47)
        Me.TabPage17.Controls.Add(Me.TextBox46)
        Me.TabPage17.Controls.Add(Me.TextBox43)
        Me.TabPage17.Controls.Add(Me.TextBox45)
        Me.TabPage17.Controls.Add(Me.TextBox44)
        Me.TabPage17.Controls.Add(Me.TextBox42)
        Me.TabPage17.Controls.Add(Me.TextBox41)
        Me.TabPage17.Controls.Add(Me.Label30)
        Me.TabPage17.Controls.Add(Me.Label31)
        Me.TabPage17.Controls.Add(Me.Label32)
        Me.TabPage17.Controls.Add(Me.Button10)
        Me.TabPage17.Controls.Add(Me.Button11)
        Me.TabPage17.Controls.Add(Me.Label33)
        Me.TabPage17.Controls.Add(Me.Label34)
        Me.TabPage17.Controls.Add(Me.Button12)
        Me.TabPage17.Controls.Add(Me.Label35)
        Me.TabPage17.Controls.Add(Me.Label36)
        Me.TabPage17.Location = New System.Drawing.Point(0, 0)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Size = New System.Drawing.Size(248, 221)
        Me.TabPage17.Text = "隧道"
        '
        'TextBox149
        '
        Me.TextBox149.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox149.Location = New System.Drawing.Point(124, 21)
        Me.TextBox149.Name = "TextBox149"
        Me.TextBox149.Size = New System.Drawing.Size(44, 19)
        Me.TextBox149.TabIndex = 103
        '
        'Label159
        '
        Me.Label159.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label159.Location = New System.Drawing.Point(110, 24)
        Me.Label159.Name = "Label159"
        Me.Label159.Size = New System.Drawing.Size(17, 13)
        Me.Label159.Text = "中"
        '
        'ComboBox12
        '
        Me.ComboBox12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ComboBox12.Location = New System.Drawing.Point(0, 128)
        Me.ComboBox12.Name = "ComboBox12"
        Me.ComboBox12.Size = New System.Drawing.Size(44, 20)
        Me.ComboBox12.TabIndex = 89
        '
        'TextBox145
        '
        Me.TextBox145.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox145.Location = New System.Drawing.Point(110, 41)
        Me.TextBox145.Name = "TextBox145"
        Me.TextBox145.Size = New System.Drawing.Size(50, 19)
        Me.TextBox145.TabIndex = 76
        '
        'Label153
        '
        Me.Label153.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label153.ForeColor = System.Drawing.Color.Red
        Me.Label153.Location = New System.Drawing.Point(86, 44)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New System.Drawing.Size(24, 14)
        Me.Label153.Text = "△h"
        '
        'ComboBox9
        '
        Me.ComboBox9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ComboBox9.Location = New System.Drawing.Point(0, 102)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(44, 20)
        Me.ComboBox9.TabIndex = 63
        '
        'TextBox72
        '
        Me.TextBox72.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox72.ForeColor = System.Drawing.Color.Red
        Me.TextBox72.Location = New System.Drawing.Point(163, 81)
        Me.TextBox72.Name = "TextBox72"
        Me.TextBox72.Size = New System.Drawing.Size(74, 19)
        Me.TextBox72.TabIndex = 51
        '
        'Label84
        '
        Me.Label84.ForeColor = System.Drawing.Color.Red
        Me.Label84.Location = New System.Drawing.Point(110, 85)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(59, 14)
        Me.Label84.Text = "水平超欠"
        '
        'TextBox71
        '
        Me.TextBox71.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox71.ForeColor = System.Drawing.Color.Red
        Me.TextBox71.Location = New System.Drawing.Point(41, 81)
        Me.TextBox71.Name = "TextBox71"
        Me.TextBox71.Size = New System.Drawing.Size(68, 19)
        Me.TextBox71.TabIndex = 49
        '
        'Label83
        '
        Me.Label83.ForeColor = System.Drawing.Color.Red
        Me.Label83.Location = New System.Drawing.Point(12, 84)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(33, 18)
        Me.Label83.Text = "垂直"
        '
        'TextBox70
        '
        Me.TextBox70.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox70.Location = New System.Drawing.Point(163, 61)
        Me.TextBox70.Name = "TextBox70"
        Me.TextBox70.Size = New System.Drawing.Size(74, 19)
        Me.TextBox70.TabIndex = 47
        '
        'Label82
        '
        Me.Label82.ForeColor = System.Drawing.Color.Red
        Me.Label82.Location = New System.Drawing.Point(110, 66)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(59, 14)
        Me.Label82.Text = "径向超欠"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Location = New System.Drawing.Point(45, 102)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(191, 115)
        '
        'TextBox47
        '
        Me.TextBox47.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox47.Location = New System.Drawing.Point(187, 41)
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.Size = New System.Drawing.Size(50, 19)
        Me.TextBox47.TabIndex = 27
        '
        'TextBox46
        '
        Me.TextBox46.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox46.Location = New System.Drawing.Point(41, 61)
        Me.TextBox46.Name = "TextBox46"
        Me.TextBox46.Size = New System.Drawing.Size(68, 19)
        Me.TextBox46.TabIndex = 28
        '
        'TextBox43
        '
        Me.TextBox43.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox43.Location = New System.Drawing.Point(21, 41)
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.Size = New System.Drawing.Size(60, 19)
        Me.TextBox43.TabIndex = 29
        '
        'TextBox45
        '
        Me.TextBox45.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox45.Location = New System.Drawing.Point(193, 21)
        Me.TextBox45.Name = "TextBox45"
        Me.TextBox45.Size = New System.Drawing.Size(44, 19)
        Me.TextBox45.TabIndex = 32
        '
        'TextBox44
        '
        Me.TextBox44.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox44.Location = New System.Drawing.Point(136, 1)
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.Size = New System.Drawing.Size(101, 19)
        Me.TextBox44.TabIndex = 33
        '
        'TextBox42
        '
        Me.TextBox42.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox42.Location = New System.Drawing.Point(21, 21)
        Me.TextBox42.Name = "TextBox42"
        Me.TextBox42.Size = New System.Drawing.Size(88, 19)
        Me.TextBox42.TabIndex = 34
        '
        'TextBox41
        '
        Me.TextBox41.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox41.Location = New System.Drawing.Point(21, 1)
        Me.TextBox41.Name = "TextBox41"
        Me.TextBox41.Size = New System.Drawing.Size(88, 19)
        Me.TextBox41.TabIndex = 35
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label30.ForeColor = System.Drawing.Color.Red
        Me.Label30.Location = New System.Drawing.Point(160, 44)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(30, 16)
        Me.Label30.Text = "高差"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label31.Location = New System.Drawing.Point(2, 64)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(45, 19)
        Me.Label31.Text = "设计高"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label32.Location = New System.Drawing.Point(3, 44)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(24, 15)
        Me.Label32.Text = "H="
        '
        'Button10
        '
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button10.Location = New System.Drawing.Point(4, 202)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(38, 20)
        Me.Button10.TabIndex = 30
        Me.Button10.Text = "记录"
        '
        'Button11
        '
        Me.Button11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button11.Location = New System.Drawing.Point(4, 154)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(38, 20)
        Me.Button11.TabIndex = 31
        Me.Button11.Text = "测量"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label33.Location = New System.Drawing.Point(168, 23)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(29, 15)
        Me.Label33.Text = "距中"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label34.Location = New System.Drawing.Point(110, 3)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(40, 14)
        Me.Label34.Text = "里程"
        '
        'Button12
        '
        Me.Button12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button12.Location = New System.Drawing.Point(4, 178)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(38, 20)
        Me.Button12.TabIndex = 38
        Me.Button12.Text = "计算"
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label35.Location = New System.Drawing.Point(3, 25)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(24, 14)
        Me.Label35.Text = "Y="
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label36.Location = New System.Drawing.Point(4, 3)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(24, 19)
        Me.Label36.Text = "X="
        '
        'TabPage18
        '
        Me.TabPage18.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage18.Controls.Add(Me.TextBox80)
        Me.TabPage18.Controls.Add(Me.TextBox79)
        Me.TabPage18.Controls.Add(Me.Label98)
        Me.TabPage18.Controls.Add(Me.Label97)
        Me.TabPage18.Controls.Add(Me.Button20)
        Me.TabPage18.Controls.Add(Me.Button19)
        Me.TabPage18.Controls.Add(Me.Button18)
        Me.TabPage18.Controls.Add(Me.Label96)
        Me.TabPage18.Controls.Add(Me.TextBox78)
        Me.TabPage18.Controls.Add(Me.TextBox77)
        Me.TabPage18.Controls.Add(Me.Label95)
        Me.TabPage18.Controls.Add(Me.TextBox76)
        Me.TabPage18.Controls.Add(Me.Label94)
        Me.TabPage18.Controls.Add(Me.TextBox75)
        Me.TabPage18.Controls.Add(Me.Label93)
        Me.TabPage18.Controls.Add(Me.PictureBox5)
        Me.TabPage18.Location = New System.Drawing.Point(0, 0)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Size = New System.Drawing.Size(248, 221)
        Me.TabPage18.Text = "边坡"
        '
        'TextBox80
        '
        Me.TextBox80.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox80.Location = New System.Drawing.Point(22, 41)
        Me.TextBox80.Name = "TextBox80"
        Me.TextBox80.Size = New System.Drawing.Size(84, 19)
        Me.TextBox80.TabIndex = 15
        '
        'TextBox79
        '
        Me.TextBox79.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox79.Location = New System.Drawing.Point(22, 21)
        Me.TextBox79.Name = "TextBox79"
        Me.TextBox79.Size = New System.Drawing.Size(84, 19)
        Me.TextBox79.TabIndex = 14
        '
        'Label98
        '
        Me.Label98.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label98.Location = New System.Drawing.Point(4, 43)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(19, 18)
        Me.Label98.Text = "H="
        '
        'Label97
        '
        Me.Label97.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label97.Location = New System.Drawing.Point(4, 23)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(19, 15)
        Me.Label97.Text = "Y="
        '
        'Button20
        '
        Me.Button20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button20.Location = New System.Drawing.Point(100, 62)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(38, 22)
        Me.Button20.TabIndex = 11
        Me.Button20.Text = "计算"
        '
        'Button19
        '
        Me.Button19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button19.Location = New System.Drawing.Point(176, 62)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(38, 22)
        Me.Button19.TabIndex = 10
        Me.Button19.Text = "记录"
        '
        'Button18
        '
        Me.Button18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button18.Location = New System.Drawing.Point(24, 62)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(38, 22)
        Me.Button18.TabIndex = 9
        Me.Button18.Text = "测量"
        '
        'Label96
        '
        Me.Label96.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label96.ForeColor = System.Drawing.Color.Red
        Me.Label96.Location = New System.Drawing.Point(115, 43)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(29, 19)
        Me.Label96.Text = "水平"
        '
        'TextBox78
        '
        Me.TextBox78.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox78.Location = New System.Drawing.Point(145, 41)
        Me.TextBox78.Name = "TextBox78"
        Me.TextBox78.Size = New System.Drawing.Size(93, 19)
        Me.TextBox78.TabIndex = 7
        '
        'TextBox77
        '
        Me.TextBox77.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox77.Location = New System.Drawing.Point(22, 1)
        Me.TextBox77.Name = "TextBox77"
        Me.TextBox77.Size = New System.Drawing.Size(84, 19)
        Me.TextBox77.TabIndex = 6
        '
        'Label95
        '
        Me.Label95.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label95.Location = New System.Drawing.Point(4, 4)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(29, 16)
        Me.Label95.Text = "X="
        '
        'TextBox76
        '
        Me.TextBox76.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox76.Location = New System.Drawing.Point(145, 21)
        Me.TextBox76.Name = "TextBox76"
        Me.TextBox76.Size = New System.Drawing.Size(93, 19)
        Me.TextBox76.TabIndex = 4
        '
        'Label94
        '
        Me.Label94.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label94.Location = New System.Drawing.Point(110, 23)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(42, 17)
        Me.Label94.Text = "距中="
        '
        'TextBox75
        '
        Me.TextBox75.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox75.Location = New System.Drawing.Point(134, 1)
        Me.TextBox75.Name = "TextBox75"
        Me.TextBox75.Size = New System.Drawing.Size(104, 19)
        Me.TextBox75.TabIndex = 2
        '
        'Label93
        '
        Me.Label93.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label93.Location = New System.Drawing.Point(107, 4)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(37, 15)
        Me.Label93.Text = "桩号"
        '
        'PictureBox5
        '
        Me.PictureBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox5.Location = New System.Drawing.Point(3, 85)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(235, 133)
        '
        'TabPage21
        '
        Me.TabPage21.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage21.Controls.Add(Me.TabControl6)
        Me.TabPage21.Location = New System.Drawing.Point(0, 0)
        Me.TabPage21.Name = "TabPage21"
        Me.TabPage21.Size = New System.Drawing.Size(248, 242)
        Me.TabPage21.Text = "工具"
        '
        'TabControl6
        '
        Me.TabControl6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl6.Controls.Add(Me.TabPage22)
        Me.TabControl6.Controls.Add(Me.TabPage23)
        Me.TabControl6.Controls.Add(Me.TabPage24)
        Me.TabControl6.Controls.Add(Me.TabPage25)
        Me.TabControl6.Dock = System.Windows.Forms.DockStyle.None
        Me.TabControl6.Location = New System.Drawing.Point(0, 0)
        Me.TabControl6.Name = "TabControl6"
        Me.TabControl6.SelectedIndex = 0
        Me.TabControl6.Size = New System.Drawing.Size(248, 244)
        Me.TabControl6.TabIndex = 0
        '
        'TabPage22
        '
        Me.TabPage22.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage22.Controls.Add(Me.Button38)
        Me.TabPage22.Controls.Add(Me.ComboBox11)
        Me.TabPage22.Controls.Add(Me.ComboBox10)
        Me.TabPage22.Controls.Add(Me.Button29)
        Me.TabPage22.Controls.Add(Me.Label108)
        Me.TabPage22.Controls.Add(Me.Label99)
        Me.TabPage22.Controls.Add(Me.Label117)
        Me.TabPage22.Controls.Add(Me.TextBox106)
        Me.TabPage22.Controls.Add(Me.PictureBox6)
        Me.TabPage22.Controls.Add(Me.Button28)
        Me.TabPage22.Controls.Add(Me.Button27)
        Me.TabPage22.Controls.Add(Me.Button26)
        Me.TabPage22.Controls.Add(Me.TextBox105)
        Me.TabPage22.Controls.Add(Me.Label116)
        Me.TabPage22.Controls.Add(Me.TextBox104)
        Me.TabPage22.Controls.Add(Me.Label115)
        Me.TabPage22.Controls.Add(Me.TextBox103)
        Me.TabPage22.Controls.Add(Me.Label114)
        Me.TabPage22.Controls.Add(Me.Label113)
        Me.TabPage22.Controls.Add(Me.Label112)
        Me.TabPage22.Controls.Add(Me.Label111)
        Me.TabPage22.Controls.Add(Me.Label110)
        Me.TabPage22.Controls.Add(Me.Label109)
        Me.TabPage22.Controls.Add(Me.Label28)
        Me.TabPage22.Controls.Add(Me.TextBox102)
        Me.TabPage22.Controls.Add(Me.TextBox101)
        Me.TabPage22.Controls.Add(Me.TextBox100)
        Me.TabPage22.Controls.Add(Me.TextBox99)
        Me.TabPage22.Controls.Add(Me.TextBox98)
        Me.TabPage22.Controls.Add(Me.TextBox97)
        Me.TabPage22.Controls.Add(Me.TextBox96)
        Me.TabPage22.Controls.Add(Me.TextBox95)
        Me.TabPage22.Controls.Add(Me.TextBox94)
        Me.TabPage22.Controls.Add(Me.TextBox93)
        Me.TabPage22.Controls.Add(Me.TextBox92)
        Me.TabPage22.Controls.Add(Me.TextBox91)
        Me.TabPage22.Location = New System.Drawing.Point(0, 0)
        Me.TabPage22.Name = "TabPage22"
        Me.TabPage22.Size = New System.Drawing.Size(248, 221)
        Me.TabPage22.Text = "管线"
        '
        'Button38
        '
        Me.Button38.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button38.Location = New System.Drawing.Point(173, 1)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(65, 20)
        Me.Button38.TabIndex = 88
        Me.Button38.Text = "起点删除"
        '
        'ComboBox11
        '
        Me.ComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.ComboBox11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ComboBox11.Location = New System.Drawing.Point(115, 21)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.Size = New System.Drawing.Size(49, 20)
        Me.ComboBox11.TabIndex = 87
        '
        'ComboBox10
        '
        Me.ComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.ComboBox10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ComboBox10.Location = New System.Drawing.Point(38, 21)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(49, 20)
        Me.ComboBox10.TabIndex = 86
        '
        'Button29
        '
        Me.Button29.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button29.Location = New System.Drawing.Point(99, 1)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(65, 20)
        Me.Button29.TabIndex = 85
        Me.Button29.Text = "参数保存"
        '
        'Label108
        '
        Me.Label108.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label108.Location = New System.Drawing.Point(87, 24)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(36, 14)
        Me.Label108.Text = "终点"
        '
        'Label99
        '
        Me.Label99.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label99.Location = New System.Drawing.Point(10, 24)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(33, 14)
        Me.Label99.Text = "起点"
        '
        'Label117
        '
        Me.Label117.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label117.Location = New System.Drawing.Point(7, 142)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(40, 17)
        Me.Label117.Text = "设计高"
        '
        'TextBox106
        '
        Me.TextBox106.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox106.Location = New System.Drawing.Point(49, 141)
        Me.TextBox106.Name = "TextBox106"
        Me.TextBox106.Size = New System.Drawing.Size(87, 19)
        Me.TextBox106.TabIndex = 31
        '
        'PictureBox6
        '
        Me.PictureBox6.Location = New System.Drawing.Point(49, 161)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(188, 61)
        '
        'Button28
        '
        Me.Button28.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button28.Location = New System.Drawing.Point(4, 203)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(40, 19)
        Me.Button28.TabIndex = 28
        Me.Button28.Text = "记录"
        '
        'Button27
        '
        Me.Button27.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button27.Location = New System.Drawing.Point(4, 182)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(40, 19)
        Me.Button27.TabIndex = 27
        Me.Button27.Text = "计算"
        '
        'Button26
        '
        Me.Button26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button26.Location = New System.Drawing.Point(4, 161)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(40, 19)
        Me.Button26.TabIndex = 26
        Me.Button26.Text = "测量"
        '
        'TextBox105
        '
        Me.TextBox105.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox105.Location = New System.Drawing.Point(170, 121)
        Me.TextBox105.Name = "TextBox105"
        Me.TextBox105.Size = New System.Drawing.Size(67, 19)
        Me.TextBox105.TabIndex = 25
        '
        'Label116
        '
        Me.Label116.ForeColor = System.Drawing.Color.Red
        Me.Label116.Location = New System.Drawing.Point(142, 124)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(33, 16)
        Me.Label116.Text = "距中"
        '
        'TextBox104
        '
        Me.TextBox104.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox104.Location = New System.Drawing.Point(170, 141)
        Me.TextBox104.Name = "TextBox104"
        Me.TextBox104.Size = New System.Drawing.Size(67, 19)
        Me.TextBox104.TabIndex = 23
        '
        'Label115
        '
        Me.Label115.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label115.ForeColor = System.Drawing.Color.Red
        Me.Label115.Location = New System.Drawing.Point(142, 143)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(43, 18)
        Me.Label115.Text = "垂直"
        '
        'TextBox103
        '
        Me.TextBox103.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox103.Location = New System.Drawing.Point(49, 121)
        Me.TextBox103.Name = "TextBox103"
        Me.TextBox103.Size = New System.Drawing.Size(87, 19)
        Me.TextBox103.TabIndex = 21
        '
        'Label114
        '
        Me.Label114.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label114.Location = New System.Drawing.Point(7, 124)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(40, 14)
        Me.Label114.Text = "方位角"
        '
        'Label113
        '
        Me.Label113.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label113.Location = New System.Drawing.Point(3, 104)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(20, 14)
        Me.Label113.Text = "N="
        '
        'Label112
        '
        Me.Label112.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label112.Location = New System.Drawing.Point(3, 84)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(20, 14)
        Me.Label112.Text = "H="
        '
        'Label111
        '
        Me.Label111.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label111.Location = New System.Drawing.Point(3, 65)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(20, 14)
        Me.Label111.Text = "Y="
        '
        'Label110
        '
        Me.Label110.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label110.Location = New System.Drawing.Point(3, 44)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(20, 14)
        Me.Label110.Text = "X="
        '
        'Label109
        '
        Me.Label109.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label109.Location = New System.Drawing.Point(179, 27)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(55, 14)
        Me.Label109.Text = "实测点："
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label28.ForeColor = System.Drawing.Color.Red
        Me.Label28.Location = New System.Drawing.Point(3, 4)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(66, 17)
        Me.Label28.Text = "管线放样："
        '
        'TextBox102
        '
        Me.TextBox102.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox102.Location = New System.Drawing.Point(170, 101)
        Me.TextBox102.Name = "TextBox102"
        Me.TextBox102.Size = New System.Drawing.Size(67, 19)
        Me.TextBox102.TabIndex = 11
        '
        'TextBox101
        '
        Me.TextBox101.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox101.Location = New System.Drawing.Point(170, 81)
        Me.TextBox101.Name = "TextBox101"
        Me.TextBox101.Size = New System.Drawing.Size(67, 19)
        Me.TextBox101.TabIndex = 10
        '
        'TextBox100
        '
        Me.TextBox100.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox100.Location = New System.Drawing.Point(170, 61)
        Me.TextBox100.Name = "TextBox100"
        Me.TextBox100.Size = New System.Drawing.Size(67, 19)
        Me.TextBox100.TabIndex = 9
        '
        'TextBox99
        '
        Me.TextBox99.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox99.Location = New System.Drawing.Point(170, 41)
        Me.TextBox99.Name = "TextBox99"
        Me.TextBox99.Size = New System.Drawing.Size(67, 19)
        Me.TextBox99.TabIndex = 8
        '
        'TextBox98
        '
        Me.TextBox98.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox98.Location = New System.Drawing.Point(97, 101)
        Me.TextBox98.Name = "TextBox98"
        Me.TextBox98.Size = New System.Drawing.Size(67, 19)
        Me.TextBox98.TabIndex = 7
        '
        'TextBox97
        '
        Me.TextBox97.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox97.Location = New System.Drawing.Point(97, 81)
        Me.TextBox97.Name = "TextBox97"
        Me.TextBox97.Size = New System.Drawing.Size(67, 19)
        Me.TextBox97.TabIndex = 6
        '
        'TextBox96
        '
        Me.TextBox96.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox96.Location = New System.Drawing.Point(97, 61)
        Me.TextBox96.Name = "TextBox96"
        Me.TextBox96.Size = New System.Drawing.Size(67, 19)
        Me.TextBox96.TabIndex = 5
        '
        'TextBox95
        '
        Me.TextBox95.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox95.Location = New System.Drawing.Point(97, 41)
        Me.TextBox95.Name = "TextBox95"
        Me.TextBox95.Size = New System.Drawing.Size(67, 19)
        Me.TextBox95.TabIndex = 4
        '
        'TextBox94
        '
        Me.TextBox94.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox94.Location = New System.Drawing.Point(24, 101)
        Me.TextBox94.Name = "TextBox94"
        Me.TextBox94.Size = New System.Drawing.Size(67, 19)
        Me.TextBox94.TabIndex = 3
        '
        'TextBox93
        '
        Me.TextBox93.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox93.Location = New System.Drawing.Point(24, 81)
        Me.TextBox93.Name = "TextBox93"
        Me.TextBox93.Size = New System.Drawing.Size(67, 19)
        Me.TextBox93.TabIndex = 2
        '
        'TextBox92
        '
        Me.TextBox92.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox92.Location = New System.Drawing.Point(24, 61)
        Me.TextBox92.Name = "TextBox92"
        Me.TextBox92.Size = New System.Drawing.Size(67, 19)
        Me.TextBox92.TabIndex = 1
        '
        'TextBox91
        '
        Me.TextBox91.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox91.Location = New System.Drawing.Point(24, 41)
        Me.TextBox91.Name = "TextBox91"
        Me.TextBox91.Size = New System.Drawing.Size(67, 19)
        Me.TextBox91.TabIndex = 0
        '
        'TabPage23
        '
        Me.TabPage23.BackColor = System.Drawing.Color.AliceBlue
        Me.TabPage23.Controls.Add(Me.Button39)
        Me.TabPage23.Controls.Add(Me.TextBox146)
        Me.TabPage23.Controls.Add(Me.Label154)
        Me.TabPage23.Controls.Add(Me.Button37)
        Me.TabPage23.Controls.Add(Me.Button36)
        Me.TabPage23.Controls.Add(Me.PictureBox8)
        Me.TabPage23.Controls.Add(Me.TextBox142)
        Me.TabPage23.Controls.Add(Me.Label150)
        Me.TabPage23.Controls.Add(Me.Label151)
        Me.TabPage23.Controls.Add(Me.TextBox143)
        Me.TabPage23.Controls.Add(Me.TextBox141)
        Me.TabPage23.Controls.Add(Me.TextBox140)
        Me.TabPage23.Controls.Add(Me.TextBox139)
        Me.TabPage23.Controls.Add(Me.TextBox138)
        Me.TabPage23.Controls.Add(Me.Label149)
        Me.TabPage23.Controls.Add(Me.Label148)
        Me.TabPage23.Controls.Add(Me.Label147)
        Me.TabPage23.Controls.Add(Me.Label146)
        Me.TabPage23.Controls.Add(Me.TextBox137)
        Me.TabPage23.Controls.Add(Me.TextBox136)
        Me.TabPage23.Controls.Add(Me.TextBox135)
        Me.TabPage23.Controls.Add(Me.TextBox134)
        Me.TabPage23.Controls.Add(Me.Label145)
        Me.TabPage23.Controls.Add(Me.Label144)
        Me.TabPage23.Controls.Add(Me.Label143)
        Me.TabPage23.Controls.Add(Me.Label142)
        Me.TabPage23.Controls.Add(Me.TextBox133)
        Me.TabPage23.Controls.Add(Me.Label141)
        Me.TabPage23.Controls.Add(Me.CheckBox4)
        Me.TabPage23.Location = New System.Drawing.Point(0, 0)
        Me.TabPage23.Name = "TabPage23"
        Me.TabPage23.Size = New System.Drawing.Size(248, 221)
        Me.TabPage23.Text = "构造物"
        '
        'Button39
        '
        Me.Button39.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Button39.Location = New System.Drawing.Point(26, 103)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(103, 18)
        Me.Button39.TabIndex = 56
        Me.Button39.Text = "正交斜做"
        '
        'TextBox146
        '
        Me.TextBox146.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox146.Location = New System.Drawing.Point(167, 22)
        Me.TextBox146.Name = "TextBox146"
        Me.TextBox146.Size = New System.Drawing.Size(69, 19)
        Me.TextBox146.TabIndex = 42
        '
        'Label154
        '
        Me.Label154.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label154.Location = New System.Drawing.Point(129, 25)
        Me.Label154.Name = "Label154"
        Me.Label154.Size = New System.Drawing.Size(37, 15)
        Me.Label154.Text = "距中="
        '
        'Button37
        '
        Me.Button37.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button37.Location = New System.Drawing.Point(3, 189)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(44, 19)
        Me.Button37.TabIndex = 28
        Me.Button37.Text = "记录"
        '
        'Button36
        '
        Me.Button36.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button36.Location = New System.Drawing.Point(3, 153)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(44, 19)
        Me.Button36.TabIndex = 27
        Me.Button36.Text = "计算"
        '
        'PictureBox8
        '
        Me.PictureBox8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox8.Location = New System.Drawing.Point(48, 142)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(188, 79)
        '
        'TextBox142
        '
        Me.TextBox142.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox142.Location = New System.Drawing.Point(48, 122)
        Me.TextBox142.Name = "TextBox142"
        Me.TextBox142.Size = New System.Drawing.Size(81, 19)
        Me.TextBox142.TabIndex = 25
        '
        'Label150
        '
        Me.Label150.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label150.ForeColor = System.Drawing.Color.Red
        Me.Label150.Location = New System.Drawing.Point(3, 126)
        Me.Label150.Name = "Label150"
        Me.Label150.Size = New System.Drawing.Size(55, 13)
        Me.Label150.Text = "方位角="
        '
        'Label151
        '
        Me.Label151.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label151.ForeColor = System.Drawing.Color.Red
        Me.Label151.Location = New System.Drawing.Point(130, 126)
        Me.Label151.Name = "Label151"
        Me.Label151.Size = New System.Drawing.Size(36, 15)
        Me.Label151.Text = "距离="
        '
        'TextBox143
        '
        Me.TextBox143.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox143.Location = New System.Drawing.Point(167, 122)
        Me.TextBox143.Name = "TextBox143"
        Me.TextBox143.Size = New System.Drawing.Size(69, 19)
        Me.TextBox143.TabIndex = 21
        '
        'TextBox141
        '
        Me.TextBox141.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox141.Location = New System.Drawing.Point(155, 102)
        Me.TextBox141.Name = "TextBox141"
        Me.TextBox141.Size = New System.Drawing.Size(81, 19)
        Me.TextBox141.TabIndex = 19
        '
        'TextBox140
        '
        Me.TextBox140.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox140.Location = New System.Drawing.Point(155, 82)
        Me.TextBox140.Name = "TextBox140"
        Me.TextBox140.Size = New System.Drawing.Size(81, 19)
        Me.TextBox140.TabIndex = 18
        '
        'TextBox139
        '
        Me.TextBox139.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox139.Location = New System.Drawing.Point(155, 62)
        Me.TextBox139.Name = "TextBox139"
        Me.TextBox139.Size = New System.Drawing.Size(81, 19)
        Me.TextBox139.TabIndex = 17
        '
        'TextBox138
        '
        Me.TextBox138.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox138.Location = New System.Drawing.Point(155, 42)
        Me.TextBox138.Name = "TextBox138"
        Me.TextBox138.Size = New System.Drawing.Size(81, 19)
        Me.TextBox138.TabIndex = 16
        '
        'Label149
        '
        Me.Label149.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label149.Location = New System.Drawing.Point(131, 108)
        Me.Label149.Name = "Label149"
        Me.Label149.Size = New System.Drawing.Size(38, 11)
        Me.Label149.Text = "Y1="
        '
        'Label148
        '
        Me.Label148.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label148.Location = New System.Drawing.Point(131, 86)
        Me.Label148.Name = "Label148"
        Me.Label148.Size = New System.Drawing.Size(35, 11)
        Me.Label148.Text = "X1="
        '
        'Label147
        '
        Me.Label147.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label147.Location = New System.Drawing.Point(131, 64)
        Me.Label147.Name = "Label147"
        Me.Label147.Size = New System.Drawing.Size(40, 16)
        Me.Label147.Text = "b1="
        '
        'Label146
        '
        Me.Label146.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label146.Location = New System.Drawing.Point(131, 45)
        Me.Label146.Name = "Label146"
        Me.Label146.Size = New System.Drawing.Size(42, 16)
        Me.Label146.Text = "a1="
        '
        'TextBox137
        '
        Me.TextBox137.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox137.Location = New System.Drawing.Point(48, 83)
        Me.TextBox137.Name = "TextBox137"
        Me.TextBox137.Size = New System.Drawing.Size(81, 19)
        Me.TextBox137.TabIndex = 11
        '
        'TextBox136
        '
        Me.TextBox136.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
    End Sub
End Class
