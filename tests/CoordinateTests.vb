Imports SmartDeviceProject1

''' <summary>
''' xUnit builds a new instance for each test, but App.Start returns at once after its first call.
''' Every test therefore drives the same running form and sees what earlier tests left in its boxes.
''' </summary>
Public Class CoordinateTests
    Private ReadOnly f As StakeoutForm

    Public Sub New()
        App.Start()
        f = App.F
    End Sub

    <Fact>
    Public Sub InverseAndForwardCalculation()
        App.Show(f.TabPage8)
        App.Ui(Sub()
                   ' RadioButton1 selects the inverse calculation from two points. Here ΔX = ΔY =
                   ' 100, giving a distance of √20000 = 141.421 and an azimuth of 45°.
                   f.RadioButton1.Checked = True
                   f.TextBox10.Text = "3456000.000" : f.TextBox11.Text = "512000.000"
                   f.TextBox12.Text = "3456100.000" : f.TextBox13.Text = "512100.000"
               End Sub)
        App.Click(f.Button13)
        Assert.Equal("45°00′00.00″", App.Ui(Function() f.TextBox14.Text))
        Assert.Equal("141.421", App.Ui(Function() f.TextBox15.Text))
        App.Ui(Sub()
                   ' For the forward calculation, 30.1530 is read as 30°15′30″ and the distance is
                   ' 100. X = 3456000 + 100·cos 30.2583° = 3456086.376, and Y = 512000 + 100·sin
                   ' 30.2583° = 512050.390.
                   f.RadioButton2.Checked = True
                   f.TextBox12.Text = "30.1530" : f.TextBox13.Text = "100"
               End Sub)
        App.Click(f.Button13)
        Assert.Equal("3456086.376", App.Ui(Function() f.TextBox14.Text))
        Assert.Equal("512050.390", App.Ui(Function() f.TextBox15.Text))
        Assert.Equal("30°15′30.00″", App.Ui(Function() f.TextBox16.Text))
    End Sub

    <Fact>
    Public Sub SurveyAndConstructionCoordinates()
        App.Show(f.TabPage9)
        App.Ui(Sub()
                   f.RadioButton3.Checked = True
                   ' The origin is (3456000, 512000) at chainage 100 with axis azimuth 45°. The
                   ' point lies (103.945 + 108.187)·0.70711 = 150 along the axis, giving chainage
                   ' 250, and (108.187 − 103.945)·0.70711 = 3 across it.
                   f.TextBox54.Text = "3456000.000" : f.TextBox53.Text = "512000.000" : f.TextBox55.Text = "100.000" : f.TextBox52.Text = "45.0000"
                   f.TextBox51.Text = "3456103.945" : f.TextBox17.Text = "512108.187"
               End Sub)
        App.Click(f.Button14)
        Assert.Equal("250.000", App.Ui(Function() f.TextBox50.Text))
        Assert.Equal("3.000", App.Ui(Function() f.TextBox18.Text))
        App.Ui(Sub()
                   f.RadioButton4.Checked = True
                   ' The reverse direction starts from the centre-line point at 150 m along,
                   ' (3456106.066, 512106.066). An offset of −3 adds 2.121 to X and subtracts
                   ' 2.121 from Y, mirroring the earlier point.
                   f.TextBox51.Text = "250" : f.TextBox17.Text = "-3"
               End Sub)
        App.Click(f.Button14)
        Assert.Equal("3456108.187", App.Ui(Function() f.TextBox50.Text))
        Assert.Equal("512103.945", App.Ui(Function() f.TextBox18.Text))
    End Sub

    <Fact>
    Public Sub ConstructionGridFromTwoPoints()
        App.Show(f.TabPage10)
        App.Ui(Sub()
                   ' The two points lie 106.066·√2 = 150 m apart, the same as chainages 250 − 100,
                   ' so the residual is 0. Chainage 0 lies 100 m back along 45°: 3456000 − 70.711
                   ' = 3455929.289.
                   f.TextBox63.Text = "3456000.000" : f.TextBox62.Text = "512000.000" : f.TextBox56.Text = "100.000" : f.TextBox61.Text = "0.000"
                   f.TextBox48.Text = "3456106.066" : f.TextBox49.Text = "512106.066" : f.TextBox73.Text = "250.000" : f.TextBox74.Text = "0.000"
               End Sub)
        App.Click(f.Button17)
        Assert.Equal("3455929.289", App.Ui(Function() f.TextBox60.Text))
        Assert.Equal("511929.289", App.Ui(Function() f.TextBox57.Text))
        Assert.Equal("45.000000", App.Ui(Function() f.TextBox59.Text))
        Assert.Equal("45°00′00.00″", App.Ui(Function() f.TextBox58.Text))
        Assert.Equal("计算成功！坐标系点位残差:0.000m", App.Ui(Function() f.Label92.Text))
        ' Construction chainages 1 m longer than the two points lie apart show as the residual.
        App.Ui(Sub() f.TextBox73.Text = "251.000")
        ' With chainage 251, the chainages span 151 against 150 measured, so the residual is 150 −
        ' 151 = −1.000.
        App.Click(f.Button17)
        Assert.Equal("计算成功！坐标系点位残差:-1.000m", App.Ui(Function() f.Label92.Text))
    End Sub
End Class
