Imports System.Reflection
Imports SmartDeviceProject1

''' <summary>
''' Exercises the pipeline, structure, grade-change slope and portal slope pages and the device id;
''' each page computes from its boxes and records a point by appending a row to Coord3DFile.
''' </summary>
Public Class ToolTests
    Private ReadOnly f As StakeoutForm

    Public Sub New()
        App.Start()
        f = App.F
    End Sub

    <Fact>
    Public Sub PipelineSavesComputesRecordsAndDeletes()
        App.Show(f.TabPage22)
        App.Ui(Sub() f.ComboBox10.Text = "")
        Assert.Equal("请输入点号名!", App.Message(Sub() f.Button29.PerformClick()))
        App.Ui(Sub()
                   ' P1 at chainage 0 and P2 at 150 lie on a 45° line, 150 m apart, rising from
                   ' 100 to 103.
                   f.ComboBox10.Text = "P1" : f.TextBox91.Text = "3456000.000" : f.TextBox92.Text = "512000.000" : f.TextBox93.Text = "100.000" : f.TextBox94.Text = "0.000"
                   f.ComboBox11.Text = "P2" : f.TextBox95.Text = "3456106.066" : f.TextBox96.Text = "512106.066" : f.TextBox97.Text = "103.000"
                   f.TextBox99.Text = "3456103.945" : f.TextBox100.Text = "512108.187" : f.TextBox101.Text = "101.000"
               End Sub)
        App.Click(f.Button29)
        ' The measured point projects (103.945 + 108.187)/√2 = 150 along the pipe and (108.187 −
        ' 103.945)/√2 = 3 off it.
        Assert.Equal("150.000", App.Ui(Function() f.TextBox102.Text))
        Assert.Equal("3.000", App.Ui(Function() f.TextBox105.Text))
        Assert.Equal("103.000", App.Ui(Function() f.TextBox106.Text))
        ' At 150 the pipe is at P2's height 103; the measured 101 is 2 below it, shown as the
        ' amount to rise.
        Assert.Equal("上2.000m", App.Ui(Function() f.TextBox104.Text))
        Assert.Equal("45°00′00.00″", App.Ui(Function() f.TextBox103.Text))
        Dim rows As String() = App.Lines(FileSettingsData.PipelineFile)
        ' A box that is not a number stops the save.
        App.Ui(Sub()
                   f.ComboBox10.Text = "P3" : f.TextBox93.Text = "100.00x"
               End Sub)
        Assert.Equal("数据输入错误！", App.Message(Sub() f.Button29.PerformClick()))
        ' The line count stays the same, so the bad height saved nothing.
        Assert.Equal(rows.Length, App.Lines(FileSettingsData.PipelineFile).Length)
        App.Ui(Sub()
                   f.ComboBox10.Text = "P1" : f.TextBox93.Text = "100.000"
               End Sub)
        ' Pipeline rows hold the name and chainage, then Y before X, then the height.
        Assert.Contains("P1,0.000,512000.000,3456000.000,100.000", rows)
        Assert.Contains("P2,150.000,512106.066,3456106.066,103.000", rows)
        ' Another measured point, computed with Button27 and recorded with Button28.
        App.Ui(Sub() f.TextBox101.Text = "104.000")
        App.Click(f.Button27)
        ' Height 104 is 1 above the pipe's 103 at chainage 150.
        Assert.Equal("下1.000m", App.Ui(Function() f.TextBox104.Text))
        App.Click(f.Button28)
        ' The recorded row leaves both leading fields empty and carries the measured Y, X and
        ' height.
        Assert.EndsWith(",,512108.187,3456103.945,104.000", App.Lines(FileSettingsData.Coord3DFile).Last())
        App.Ui(Sub() f.ComboBox10.SelectedItem = "P1")
        App.Click(f.Button38)
        rows = App.Lines(FileSettingsData.PipelineFile)
        Assert.DoesNotContain("P1,0.000,512000.000,3456000.000,100.000", rows)
        Assert.Contains("P2,150.000,512106.066,3456106.066,103.000", rows)
        ' With only the other end chosen and a new name typed, the first end is deleted and the
        ' rest of the file is kept.
        App.Ui(Sub()
                   f.ComboBox10.Text = "P1" : f.ComboBox11.Text = "" : f.TextBox91.Text = "3456000.000" : f.TextBox92.Text = "512000.000"
                   f.TextBox93.Text = "100.000" : f.TextBox94.Text = "0.000"
               End Sub)
        ' With ComboBox11 empty, the save writes a row for P1 alone, at chainage 0.
        App.Click(f.Button29)
        App.Ui(Sub()
                   f.ComboBox11.SelectedItem = "P1"
                   f.ComboBox10.SelectedIndex = -1 : f.ComboBox10.Text = "P9"
               End Sub)
        App.Click(f.Button38)
        rows = App.Lines(FileSettingsData.PipelineFile)
        Assert.Equal(New String() {"P1,0.000,512000.000,3456000.000,100.000"}, rows)
        Assert.Equal(New String() {"P1"}, App.Ui(Function() f.ComboBox10.Items.Cast(Of String)().ToArray()))
    End Sub

    <Fact>
    Public Sub StructureStakeoutComputesAndRecords()
        App.Show(f.TabPage23)
        App.Ui(Sub()
                   f.TextBox19.Text = "3456000.000" : f.TextBox20.Text = "512000.000"
                   f.CheckBox4.Checked = False
                   f.TextBox134.Text = "3456106.066" : f.TextBox135.Text = "512106.066" : f.TextBox136.Text = "45.0000"
                   f.TextBox137.Text = "90" : f.TextBox138.Text = "5" : f.TextBox139.Text = "0"
               End Sub)
        App.Click(f.Button36)
        ' 5 m on azimuth 45° + 90° = 135° from (3456106.066, 512106.066) gives −3.536 in X and
        ' +3.536 in Y.
        Assert.Equal("3456102.530", App.Ui(Function() f.TextBox140.Text))
        Assert.Equal("512109.602", App.Ui(Function() f.TextBox141.Text))
        ' The distance from the station at (3456000, 512000) is √(102.530² + 109.602²) = 150.083.
        Assert.Equal("150.083", App.Ui(Function() f.TextBox143.Text))
        App.Click(f.Button37)
        ' The staked point is recorded with height 0.
        Assert.EndsWith(",,512109.602,3456102.530,0.000", App.Lines(FileSettingsData.Coord3DFile).Last())
        App.Ui(Sub()
                   f.CheckBox4.Checked = True
                   f.TextBox133.Text = "2000" : f.TextBox146.Text = "0"
               End Sub)
        ' With CheckBox4 set, chainage 2000 lies past the demo alignment, so the compute stops
        ' with this message.
        Assert.Equal("平面桩号超限！", App.Message(Sub() f.Button36.PerformClick()))
        ' Cleared again so the page starts plain for later tests.
        App.Ui(Sub() f.CheckBox4.Checked = False)
    End Sub

    <Fact>
    Public Sub GradeChangeSlopeComputesAndRecords()
        App.Show(f.TabPage24)
        App.Ui(Sub()
                   f.CheckBox3.Checked = False
                   f.TextBox117.Text = "140" : f.TextBox118.Text = "10" : f.TextBox119.Text = "103" : f.TextBox120.Text = "0.5"
                   f.TextBox121.Text = "160" : f.TextBox122.Text = "10" : f.TextBox123.Text = "103" : f.TextBox124.Text = "0.75"
                   f.TextBox125.Text = "150" : f.TextBox126.Text = "11" : f.TextBox127.Text = "105"
               End Sub)
        App.Click(f.Button34)
        ' The ratio at 150 lies halfway between 0.5 at 140 and 0.75 at 160.
        Assert.Equal("0.625", App.Ui(Function() f.TextBox128.Text))
        ' The slope from offset 10 at height 103 reaches 105 at 10 + 2 × 0.625 = 11.25, so the
        ' point at 11 is 0.25 m short of it.
        Assert.Equal("11.250", App.Ui(Function() f.TextBox131.Text))
        Assert.Equal("外0.250m", App.Ui(Function() f.TextBox132.Text))
        ' At offset 11 the 1:0.625 slope stands at 103 + 1 / 0.625 = 104.6.
        Assert.Equal("下0.400m", App.Ui(Function() f.TextBox144.Text))
        App.Click(f.Button35)
        ' The row holds offset, chainage and height as typed, in the Y, X and height places.
        Assert.EndsWith(",,11,150,105", App.Lines(FileSettingsData.Coord3DFile).Last())
        App.Ui(Sub() f.TextBox125.Text = "170")
        ' Chainage 170 is outside the 140 to 160 pair, so nothing is computed.
        Assert.Equal("桩号范围超限！", App.Message(Sub() f.Button34.PerformClick()))
    End Sub

    <Fact>
    Public Sub PortalSlopeComputesAndRecords()
        App.Show(f.TabPage25)
        App.Ui(Sub()
                   f.CheckBox2.Checked = False
                   f.TextBox107.Text = "1000" : f.TextBox108.Text = "50" : f.TextBox109.Text = "20"
                   f.TextBox116.Text = "1010" : f.TextBox112.Text = "0" : f.TextBox115.Text = "51"
               End Sub)
        App.Click(f.Button31)
        ' Height 51 is 1 above 50; with ratio 20 the slope line lies at 1000 + 1 × 20 = 1020,
        ' which is 10 beyond the point at 1010.
        Assert.Equal("1020.000", App.Ui(Function() f.TextBox113.Text))
        Assert.Equal("外10.000m", App.Ui(Function() f.TextBox114.Text))
        App.Click(f.Button32)
        ' Recorded as 0, 1010 and 51 in the Y, X and height places.
        Assert.EndsWith(",,0,1010,51", App.Lines(FileSettingsData.Coord3DFile).Last())
        App.Ui(Sub() f.TextBox109.Text = "0")
        ' A ratio of 0 is refused with a prompt for the slope.
        Assert.Equal("请输坡度！", App.Message(Sub() f.Button31.PerformClick()))
    End Sub

    <Fact>
    Public Sub DeviceIdIsTwentyHexBytesPerApplication()
        Dim id As String = f.Dev_ID()
        ' Twenty bytes, each written as two upper-case hex digits and a space, including a
        ' trailing one.
        Assert.Matches("^([0-9A-F]{2} ){20}$", id)
        ' A second call returns the same text.
        Assert.Equal(id, f.Dev_ID())
        ' GetDeviceID is private, so it is called through reflection with an application name; the
        ' two names must give different bytes.
        Dim getId As MethodInfo = GetType(StakeoutForm).GetMethod("GetDeviceID", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim a As Byte() = CType(getId.Invoke(f, New Object() {"道路"}), Byte())
        Dim b As Byte() = CType(getId.Invoke(f, New Object() {"myAppName"}), Byte())
        Assert.NotEqual(BitConverter.ToString(a), BitConverter.ToString(b))
    End Sub
End Class
