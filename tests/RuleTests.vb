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
    Public Sub ALeftCurveMirrorsTheRightOne()
        ' The demo mirrored about its first straight (x and y offsets swapped) turns left. A point on
        ' the arc of the curve's descending half maps back to its chainage, the offset on the other
        ' side and the mirrored tangent azimuth.
        Dim saved As XysjPoint() = XysjList
        Dim czh, cjz, az As Double
        Dim ok As Boolean
        App.Ui(Sub()
                   AlignmentProjector.ProjectPointToAlignment(3456312.24, 512381.052, czh, cjz, ok)
                   az = DesignAzimuth
               End Sub)
        Try
            App.Ui(Sub()
                       Dim m As XysjPoint() = CType(saved.Clone(), XysjPoint())
                       For i As Integer = 1 To XsjMode
                           m(i).X = 3456000 + (saved(i).Y - 512000) : m(i).Y = 512000 + (saved(i).X - 3456000)
                           m(i).Fw = 90 - saved(i).Fw : m(i).Tz = -saved(i).Tz
                       Next
                       XysjList = m
                       AlignmentProjector.ProjectPointToAlignment(3456381.052, 512312.24, czh, cjz, ok)
                   End Sub)
            Assert.True(ok)
            Assert.Equal(500.0, czh, 3)
            Assert.Equal(-1.5, cjz, 3)
            Assert.Equal((Math.PI / 2 - az + 2 * Math.PI) Mod (2 * Math.PI), App.Ui(Function() DesignAzimuth), 6)
        Finally
            App.Ui(Sub() XysjList = saved)
        End Try
    End Sub

    <Fact>
    Public Sub AClockwiseArcOfMoreThanHalfATurnHasItsCentreAtTheRadius()
        ' Bulge -2 sweeps about 254 degrees clockwise from (0, 0) to (0, 10).
        Dim cx, cy, r, js, je As Double
        CoordinateMath.SolveArc(0, 0, 0, 10, -2, cx, cy, r, js, je)
        Assert.Equal(r, Math.Sqrt(cx ^ 2 + cy ^ 2), 6)
        Assert.Equal(r, Math.Sqrt(cx ^ 2 + (cy - 10) ^ 2), 6)
    End Sub

    <Theory>
    <InlineData("-40", 49, "-60.000")>
    <InlineData("-13", 49, "-20.000")>
    <InlineData("-13", 51, "0.000")>
    Public Sub StakeoutStepsOnTheIntervalGridBelowZero(ByVal zh As String, ByVal bar As Integer, ByVal stepped As String)
        ' The road begins at -100 and has no chain break: a step from a negative chainage goes to
        ' the next 20 m station.
        Dim saved As Double = XysjList(1).Qd, breaks As Integer = Degrees
        App.Show(f.TabPage15)
        Try
            App.Ui(Sub()
                       XysjList(1).Qd = -100 : Degrees = 0
                       f.TextBox21.Text = zh : f.TextBox22.Text = "0"
                       f.HScrollBar1.Value = bar
                   End Sub)
            Assert.Equal(stepped, App.Ui(Function() f.TextBox21.Text))
        Finally
            App.Ui(Sub()
                       XysjList(1).Qd = saved : Degrees = breaks
                   End Sub)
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
    Public Sub APointBeyondARaisedOuterMarkIsMeasuredAgainstTheOuterEdge()
        ' The left side's outermost mark raised 0.2 under a 0.2 layer. 8 m left of chainage 150 lies
        ' beyond the 6 m side, whose edge stands at 103 - 0.135.
        Dim n As Integer = LeftMarkCount
        Dim h As Single = Dp.LeftHeights(n), l As Single = Dp.LeftLengths(n)
        App.Show(f.TabPage14)
        Try
            App.Ui(Sub()
                       Dp.LeftHeights(n) = 0.2 : Dp.LeftLengths(n) = 0.2
                       f.TextBox1.Text = "3456108.187" : f.TextBox2.Text = "512103.945" : f.TextBox3.Text = "106.000"
                       f.Button1.PerformClick()
                       f.PictureBox2.Refresh()
                       f.TextBox1.Text = "3456111.723" : f.TextBox2.Text = "512100.409" : f.TextBox3.Text = "104.000"
                       f.Button1.PerformClick()
                       f.PictureBox2.Refresh()
                   End Sub)
            Assert.Equal("-8.000", App.Ui(Function() f.TextBox5.Text))
            Assert.Equal("102.865", App.Ui(Function() f.TextBox6.Text))
            Assert.Equal("下1.135 m", App.Ui(Function() f.TextBox7.Text))
        Finally
            App.Ui(Sub()
                       Dp.LeftHeights(n) = h : Dp.LeftLengths(n) = l
                   End Sub)
        End Try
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
