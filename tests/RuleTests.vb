Imports System.Reflection
Imports SmartDeviceProject1

''' <summary>
''' The rules the screens rest on: the plan geometry and its chain breaks, the profile, the
''' cross-section template with superelevation and widening, the tunnel section per chainage and
''' stage, and the instrument retries.
''' </summary>
Public Class RuleTests
    Private ReadOnly f As StakeoutForm

    Public Sub New()
        App.Start()
        f = App.F
    End Sub

    <Theory>
    <InlineData(330.0, 2.0, 3456231.718, 512234.899)>
    <InlineData(434.72, -2.0, 3456294.558, 512318.193)>
    <InlineData(500.0, 1.5, 3456312.24, 512381.052)>
    <InlineData(800.0, -4.0, 3456346.031, 512668.882)>
    Public Sub PlanElementsMapChainageAndOffsetBothWays(ByVal zh As Double, ByVal offset As Double, ByVal x As Double, ByVal y As Double)
        ' Spiral into the curve, arc, the curve's descending half, and the straight after the chain
        ' break 750 = 760.
        Dim cx, cy, czh, cjz As Double
        Dim ok As Boolean
        App.Ui(Sub()
                   RoadAlignment.ComputeOffsetCoordinates(zh, offset, cx, cy, ok)
                   AlignmentProjector.ProjectPointToAlignment(x, y, czh, cjz, ok)
               End Sub)
        Assert.True(ok)
        Assert.Equal(x, cx, 3)
        Assert.Equal(y, cy, 3)
        Assert.Equal(zh, czh, 3)
        Assert.Equal(offset, cjz, 3)
    End Sub

    <Fact>
    Public Sub ChainBreaksShortAndLong()
        Assert.Equal(790.0, App.Ui(Function() RoadAlignment.ApplyBrokenChainage(800)), 6)
        Assert.Equal(800.0, App.Ui(Function() RoadAlignment.RemoveBrokenChainage(790)), 6)
        Assert.Equal(700.0, App.Ui(Function() RoadAlignment.ApplyBrokenChainage(700)), 6)
        ' A long chain: come 1050, go 1000 repeats the labels 1000 to 1050; a negative label asks
        ' for the second pass.
        Dim saved As DlSegment() = XdlList
        Try
            App.Ui(Sub()
                       XdlList = New DlSegment(1) {}
                       XdlList(1).come = 1050 : XdlList(1).go = 1000 : XdlList(1).cd = -50
                   End Sub)
            Assert.Equal(1020.0, App.Ui(Function() RoadAlignment.ApplyBrokenChainage(1020)), 6)
            Assert.Equal(1070.0, App.Ui(Function() RoadAlignment.ApplyBrokenChainage(-1020)), 6)
            Assert.Equal("dl+", App.Ui(Function() LeftText))
            Assert.Equal(-1020.0, App.Ui(Function() RoadAlignment.RemoveBrokenChainage(1070)), 6)
            Assert.Equal(1100.0, App.Ui(Function() RoadAlignment.RemoveBrokenChainage(1150)), 6)
        Finally
            App.Ui(Sub() XdlList = saved)
        End Try
    End Sub

    <Fact>
    Public Sub ProfileInterpolatesGradesAndTheVerticalCurve()
        Dim h As Double
        Assert.True(App.Ui(Function() CurveInterpolator.TryInterpolate(ZpList, 150.0, h)))
        Assert.Equal(103.0, h, 6)
        ' Crest at 450 (+2%, then -1.023% to 890 after the chain break), radius 5000: 0.571 below
        ' the grade line.
        Assert.True(App.Ui(Function() CurveInterpolator.TryInterpolate(ZpList, 450.0, h)))
        Assert.Equal(108.429, h, 3)
        Assert.False(App.Ui(Function() CurveInterpolator.TryInterpolate(ZpList, 1000.0, h)))
    End Sub

    <Fact>
    Public Sub DesignHeightFollowsSuperelevationAndWidening()
        ' At 400, in the full superelevation of the right curve, 3 m left: the outer side rises 4%
        ' and is widened 0.5 m.
        App.Show(f.TabPage14)
        App.Ui(Sub()
                   f.TextBox1.Text = "3456278.840" : f.TextBox2.Text = "512286.916" : f.TextBox3.Text = "108.000"
                   f.Button1.PerformClick()
                   f.PictureBox2.Refresh()
               End Sub)
        Assert.Equal("K0+400.000", App.Ui(Function() f.TextBox4.Text))
        Assert.Equal("107.555", App.Ui(Function() f.TextBox6.Text))
    End Sub

    <Fact>
    Public Sub TunnelSectionFollowsTheChainageWithinAStage()
        App.Show(f.TabPage17)
        App.Ui(Sub()
                   f.ComboBox9.Text = "二衬"
                   f.TextBox41.Text = "3456106.066" : f.TextBox42.Text = "512106.066" : f.TextBox43.Text = "110.500"
                   f.Button12.PerformClick()
               End Sub)
        Assert.Equal("circle.dm", App.Ui(Function() f.TextBox69.Text))
        App.Ui(Sub()
                   f.TextBox41.Text = "3456312.240" : f.TextBox42.Text = "512381.052"
                   f.Button12.PerformClick()
               End Sub)
        Assert.Equal("arch.dm", App.Ui(Function() f.TextBox69.Text))
        Assert.Equal(4, CoordM)
    End Sub

    <Fact>
    Public Sub MeasureGivesUpAfterThreeRetries()
        ' Offline, so no reply comes: Timer1 asks again three times, then turns the button off.
        Dim tick As MethodInfo = GetType(StakeoutForm).GetMethod("Timer1_Tick", BindingFlags.NonPublic Or BindingFlags.Instance)
        App.Show(f.TabPage14)
        App.Ui(Sub()
                   f.RadioButton6.Checked = True
                   f.TickCount = 0
                   f.Button2.Enabled = True
                   f.Button2.PerformClick()
               End Sub)
        Assert.False(App.Ui(Function() f.Button2.Enabled))
        For i As Integer = 1 To 3
            App.Ui(Sub() tick.Invoke(f, New Object() {f.Timer1, EventArgs.Empty}))
        Next
        App.Ui(Sub() tick.Invoke(f, New Object() {f.Timer1, EventArgs.Empty}))
        Assert.False(App.Ui(Function() f.Button2.Enabled))
        Assert.False(App.Ui(Function() f.Timer1.Enabled))
        Assert.Equal(0, f.TickCount)
    End Sub
End Class
