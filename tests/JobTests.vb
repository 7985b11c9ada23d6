Imports SmartDeviceProject1

''' <summary>
''' One test a job, through the form as a user works it: type into the boxes, press the button,
''' read the screen and the records the program writes. Points come from the demo project: its
''' straight runs from (3456000, 512000) at 45° to chainage 300, the profile rises 2% to 450.
''' </summary>
Public Class JobTests
    Private ReadOnly f As StakeoutForm

    Public Sub New()
        App.Start()
        f = App.F
    End Sub

    Private Sub Type(ByVal box As Control, ByVal text As String)
        App.Ui(Sub() box.Text = text)
    End Sub

    Private Function Read(ByVal box As Control) As String
        Return App.Ui(Function() box.Text)
    End Function

    <Fact>
    Public Sub MeasureGivesChainageOffsetDesignHeightAndRecordsOnce()
        App.Show(f.TabPage14)
        Type(f.TextBox1, "3456103.945") : Type(f.TextBox2, "512108.187") : Type(f.TextBox3, "106.000")
        App.Click(f.Button1)
        Assert.Equal("K0+150.000", Read(f.TextBox4))
        Assert.Equal("3.000", Read(f.TextBox5))
        Assert.Equal("3.000", Read(f.TextBox7))
        Assert.Equal("在直线段上", Read(f.TextBox9))
        ' The drawing puts the pavement's design height at the offset and the depth below it.
        App.Ui(Sub() f.PictureBox2.Refresh())
        Assert.Equal("102.440", Read(f.TextBox6))
        Assert.Equal("下3.560 m", Read(f.TextBox7))
        App.Click(f.Button3)
        App.Click(f.Button1)
        App.Click(f.Button3)
        Dim coords As String() = App.Lines(FileSettingsData.MeasureCoordFile)
        Assert.Equal("K0+150.000,3.000,512108.187,3456103.945,106.000", coords(coords.Length - 1))
        Dim report As String() = App.Lines(FileSettingsData.cl_txt)
        Assert.Equal(1, Array.FindAll(report, Function(l) l.StartsWith("坐标X")).Length)
        Assert.StartsWith("X=3456103.945,Y=512108.187,H=106.000,里程=K0+150.000,距中=右03.000", report(report.Length - 1))
        Assert.Contains(",挖填=下03.560,", report(report.Length - 1))
        ' A point far from the road is out of the plan range.
        Type(f.TextBox1, "3450000.000")
        App.Click(f.Button1)
        Assert.Equal("平面桩号超限！", Read(f.TextBox9))
        ' A box that is not a number, or a missing 路槽 thickness, stops the computation.
        Type(f.TextBox1, "3456103.94x")
        Assert.Equal("数据输入错误！", App.Message(Sub() f.Button1.PerformClick()))
        Type(f.TextBox1, "3456103.945")
        App.Ui(Sub() f.CheckBox1.Checked = True)
        Type(f.TextBox90, "")
        Assert.Equal("数据输入错误！", App.Message(Sub() f.Button1.PerformClick()))
        App.Ui(Sub() f.CheckBox1.Checked = False)
    End Sub

    <Fact>
    Public Sub StakeoutGivesTheTargetStepsAndRecords()
        App.Show(f.TabPage15)
        Type(f.TextBox19, "3456000.000") : Type(f.TextBox20, "512000.000")
        Type(f.TextBox21, "360") : Type(f.TextBox22, "-2")
        App.Click(f.Button6)
        Assert.Equal("3456254.651", Read(f.TextBox25))
        Assert.Equal("512254.663", Read(f.TextBox26))
        Assert.Equal("在右偏缓和曲线上", Read(f.TextBox29))
        Assert.Equal("360.140", Read(f.TextBox24))
        ' The stepper moves to the next 20 m station and computes it.
        App.Ui(Sub() f.HScrollBar1.Value = 51)
        Assert.Equal("380.000", Read(f.TextBox21))
        Assert.Equal(50, App.Ui(Function() f.HScrollBar1.Value))
        ' A step down from inside the straight after the curve stops at its start.
        Type(f.TextBox21, "575") : Type(f.TextBox22, "0")
        App.Ui(Sub() f.HScrollBar1.Value = 49)
        Assert.Equal("569.440", Read(f.TextBox21))
        ' Skewed: 5 m along the road from the same station.
        App.Ui(Sub() f.CheckBox5.Checked = True)
        Type(f.TextBox21, "150") : Type(f.TextBox22, "0") : Type(f.TextBox148, "0") : Type(f.TextBox147, "5")
        App.Click(f.Button6)
        Assert.Equal("3456109.602", Read(f.TextBox25))
        Assert.Equal("512109.602", Read(f.TextBox26))
        App.Ui(Sub() f.CheckBox5.Checked = False)
        App.Click(f.Button4)
        Assert.Contains(App.Lines(FileSettingsData.StakeoutCoordFile), Function(l) l.StartsWith("150.000,0.000,512109.602,3456109.602,"))
        ' On the arc the crossfall is -4 % and the widening 0.5; the report keeps the design height
        ' and the arc's tangent azimuth.
        Type(f.TextBox21, "481") : Type(f.TextBox22, "6.2")
        App.Click(f.Button6)
        Assert.Equal("108.236", Read(f.TextBox30))
        Assert.Equal("73°50′19.62″", Read(f.TextBox27))
        App.Click(f.Button4)
        Assert.Contains(",设计H=108.236,切线方位角a=73°50′19.62″,", App.Lines(FileSettingsData.fy_txt).Last())
        Type(f.TextBox21, "2000")
        App.Click(f.Button6)
        Assert.Equal("平面桩号超限！", Read(f.TextBox29))
        ' A box that is not a number stops the computation; the record says it failed, writes
        ' nothing and stays armed.
        Type(f.TextBox22, "6.2m")
        Assert.Equal("数据输入错误！", App.Message(Sub() f.Button6.PerformClick()))
        Dim lines As Integer = App.Lines(FileSettingsData.fy_txt).Length
        Assert.Equal("记录失败！", App.Message(Sub() f.Button4.PerformClick()))
        Assert.Equal(lines, App.Lines(FileSettingsData.fy_txt).Length)
        Assert.True(App.Ui(Function() f.Button4.Enabled))
    End Sub

    <Fact>
    Public Sub CrossSectionGivesOffsetsAndRecordsOnce()
        App.Show(f.TabPage16)
        ' 1 m ahead of chainage 150 and 3 m right.
        Type(f.TextBox31, "150") : Type(f.TextBox32, "3456104.652") : Type(f.TextBox33, "512108.894") : Type(f.TextBox34, "102.000")
        App.Click(f.Button9)
        Assert.Equal("1.000", Read(f.TextBox35))
        Assert.Equal("3.000", Read(f.TextBox36))
        Assert.Equal("103.000", Read(f.TextBox37))
        Assert.Equal("1.000", Read(f.TextBox38))
        App.Click(f.Button7)
        App.Click(f.Button9)
        App.Click(f.Button7)
        Dim coords As String() = App.Lines(FileSettingsData.SectionCoordFile)
        Assert.Equal("150.000,3.000,512108.894,3456104.652,102.000", coords(coords.Length - 1))
        Dim report As String() = App.Lines(FileSettingsData.dm_txt)
        Assert.Equal(1, Array.FindAll(report, Function(l) l.StartsWith("坐标X")).Length)
        Assert.StartsWith("X=3456104.652,Y=512108.894,H=102.000,里程=150.000,偏差=1.000,距中=3.000", report(report.Length - 1))
        Type(f.TextBox31, "2000")
        App.Click(f.Button9)
        Assert.Equal("平面桩号超限！", Read(f.TextBox40))
        Type(f.TextBox32, "3456104.65x")
        Assert.Equal("数据输入错误！", App.Message(Sub() f.Button9.PerformClick()))
    End Sub

    <Fact>
    Public Sub TunnelMeasuresAgainstTheStageSectionAndRecords()
        App.Show(f.TabPage17)
        ' On the centre line at 150, 6.0 m above the circle's centre (design height + 1.5).
        Type(f.TextBox41, "3456106.066") : Type(f.TextBox42, "512106.066") : Type(f.TextBox43, "110.500") : Type(f.TextBox145, "0")
        App.Ui(Sub() f.ComboBox9.Text = "开挖")
        App.Click(f.Button12)
        Assert.Equal("circle.dm", Read(f.TextBox69))
        Assert.Equal("超挖0.400 m", Read(f.TextBox70))
        Assert.Equal("下0.400 m", Read(f.TextBox71))
        ' Level with the circle's centre and 0.6 outside it: the level line meets the circle 0.6 in.
        Type(f.TextBox41, "3456101.682") : Type(f.TextBox42, "512110.450") : Type(f.TextBox43, "104.500")
        App.Click(f.Button12)
        Assert.Equal("内移0.600 m", Read(f.TextBox72))
        Type(f.TextBox145, "0.2m")
        Assert.Equal("数据输入错误！", App.Message(Sub() f.Button12.PerformClick()))
        Type(f.TextBox145, "0")
        ' 3 m left and right, 0.5 above the centre: the circle is 2.578 further out on both sides.
        Type(f.TextBox41, "3456108.187") : Type(f.TextBox42, "512103.945") : Type(f.TextBox43, "105.000")
        App.Click(f.Button12)
        Assert.Equal("外移2.578 m", Read(f.TextBox72))
        Type(f.TextBox41, "3456103.945") : Type(f.TextBox42, "512108.187")
        App.Click(f.Button12)
        Assert.Equal("外移2.578 m", Read(f.TextBox72))
        Type(f.TextBox41, "3456106.066") : Type(f.TextBox42, "512106.066") : Type(f.TextBox43, "110.500")
        ' The arch of 支护 reaches 8 m above the design height: the point lies inside it.
        App.Ui(Sub() f.ComboBox9.Text = "支护")
        App.Click(f.Button12)
        Assert.Equal("arch.dm", Read(f.TextBox69))
        Assert.Equal("欠挖0.500 m", Read(f.TextBox70))
        Assert.Equal("上0.500 m", Read(f.TextBox71))
        App.Ui(Sub() f.PictureBox1.Refresh())
        App.Click(f.Button10)
        Dim report As String() = App.Lines(FileSettingsData.sd_txt)
        Assert.StartsWith("X=3456106.066,Y=512106.066,H=110.500,里程=K0+150.000,距中=0.000,设计H=103.000,高差=7.500,阶段=支护,径向=欠挖0.500 m", report(report.Length - 1))
        Assert.Equal("K0+150.000,0.000,512106.066,3456106.066,110.500", App.Lines(FileSettingsData.TunnelCoordFile).Last())
        Type(f.TextBox41, "3450000.000")
        App.Click(f.Button12)
        Assert.Equal("平面超限！", Read(f.TextBox70))
    End Sub

    <Fact>
    Public Sub SlopeComputesAndRecords()
        App.Show(f.TabPage18)
        Type(f.TextBox77, "3456106.066") : Type(f.TextBox79, "512106.066") : Type(f.TextBox80, "105.000")
        App.Click(f.Button20)
        App.Ui(Sub() f.PictureBox5.Refresh())
        Assert.Equal("K0+150.000", Read(f.TextBox75))
        App.Click(f.Button19)
        Dim report As String() = App.Lines(FileSettingsData.bp_txt)
        Assert.StartsWith("X=3456106.066,Y=512106.066,H=105.000,桩号=K0+150.000,距中=0.000,水平=", report(report.Length - 1))
        Type(f.TextBox77, "3450000.000")
        App.Click(f.Button20)
        Assert.Equal("平面超限！", Read(f.TextBox78))
        Type(f.TextBox77, "3456106.06x")
        Assert.Equal("数据输入错误！", App.Message(Sub() f.Button20.PerformClick()))
    End Sub
End Class
