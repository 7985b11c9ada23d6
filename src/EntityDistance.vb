' Finds the shortest planar distance from a point to the entity held in the shared XyBulge, which
' is either a circle or a polyline of straight and bulged segments, and returns the nearest point
' through ByRef pairs. DistanceToEntity picks the circle or polyline routine by object name.
' DistancePt2Poly keeps the minimum over DisPt2Line and DistancePointToArc. Each measuring routine
' leaves the radius it used in BjRadius, and the callers copy that into JxRadius.
' PointToPointAngle measures from its second point toward its first, while PointAngleStrict
' measures from first toward second within 0 to 2π.
Imports System.Math
Module EntityDistance
    ''' <summary>
    ''' Nearest distance from PT to the polyline held in XyBulge. There is one segment per vertex
    ''' pair, plus the closing segment when Closed is set. The bulge of the segment that starts at
    ''' vertex i is read from d(i + 1). JxRadius ends as the radius of the nearest segment, which is
    ''' 0 for a straight one.
    ''' </summary>
    Public Function DistancePt2Poly(ByVal PT() As Double, ByRef Epoint0 As Double, ByRef Epoint1 As Double) As Double
        On Error Resume Next

        Dim i As Integer
        ' CoordM is used as the vertex count, and Coord stores x,y pairs flat, so vertex i sits at
        ' Coord(2*i) and Coord(2*i+1).
        Dim num As Integer = CoordM
        Dim minDist As Double
        Dim LineStart(0 To 1) As Double
        Dim LineEnd(0 To 1) As Double
        Dim minEpoint0 As Double
        Dim minEpoint1 As Double

        ' The pass for i = num - 1 exists only for the closing segment back to vertex 0, and an
        ' open polyline exits there. With no vertices, or one open vertex, the result is 0 and
        ' both coordinates are 0.
        For i = 0 To num - 1
            If i < num - 1 Then
                LineStart(0) = XyBulge.Coord(2 * i)
                LineStart(1) = XyBulge.Coord(2 * i + 1)
                LineEnd(0) = XyBulge.Coord(2 * (i + 1))
                LineEnd(1) = XyBulge.Coord(2 * (i + 1) + 1)
            ElseIf XyBulge.Closed Then
                LineStart(0) = XyBulge.Coord(2 * i)
                LineStart(1) = XyBulge.Coord(2 * i + 1)
                LineEnd(0) = XyBulge.Coord(0)
                LineEnd(1) = XyBulge.Coord(1)
            Else
                Exit For
            End If

            ' The first segment seeds the minimum, and later segments replace it only when
            ' strictly nearer, so ties keep the earlier segment.
            If XyBulge.d(i + 1) = 0 Then
                If i = 0 Then
                    minDist = DisPt2Line(PT, LineStart, LineEnd, Epoint0, Epoint1)
                    minEpoint0 = Epoint0
                    minEpoint1 = Epoint1
                    JxRadius = BjRadius
                ElseIf DisPt2Line(PT, LineStart, LineEnd, Epoint0, Epoint1) < minDist Then
                    minDist = DisPt2Line(PT, LineStart, LineEnd, Epoint0, Epoint1)
                    minEpoint0 = Epoint0
                    minEpoint1 = Epoint1
                    JxRadius = BjRadius
                End If
            Else 'bulge <> 0
                If i = 0 Then
                    minDist = DistancePointToArc(PT, LineStart, LineEnd, XyBulge.d(i + 1), Epoint0, Epoint1)
                    minEpoint0 = Epoint0
                    minEpoint1 = Epoint1
                    JxRadius = BjRadius
                ElseIf DistancePointToArc(PT, LineStart, LineEnd, XyBulge.d(i + 1), Epoint0, Epoint1) < minDist Then
                    minDist = DistancePointToArc(PT, LineStart, LineEnd, XyBulge.d(i + 1), Epoint0, Epoint1)
                    minEpoint0 = Epoint0
                    minEpoint1 = Epoint1
                    JxRadius = BjRadius
                End If
            End If

        Next

        DistancePt2Poly = minDist
        Epoint0 = minEpoint0
        Epoint1 = minEpoint1

    End Function
    ''' <summary>
    ''' Uses Heron's formula for the area of the triangle PT, start, end, then takes twice the area
    ''' over the base as the height E. Pythagoras then gives E1 and E2, the distances from each end
    ''' to the foot of the perpendicular. Example: start (0,0), end (4,0) and PT (1,3) give L3 = 4,
    ''' area 6, E = 3 and E1 = 1, so the result is 3 with the foot at (1,0).
    ''' </summary>
    Public Function DisPt2Line(ByVal PT() As Double, ByVal ptStart() As Double, ByVal ptEnd() As Double, ByRef Epoint0 As Double, ByRef Epoint1 As Double) As Double

        On Error Resume Next
        '以下变量为海龙公式所用。顾名思义，L1：直线端点1到失设点的距离；L2：直线端点2到失设点的距离；
        Dim L1 As Double
        Dim S As Double
        Dim L2 As Double
        Dim L3 As Double
        Dim E As Double
        '以下变量为求垂足点坐标所用，详情见算法设计说明文档。E1：失设点到垂足点的距离；
        Dim E1 As Double
        Dim E2 As Double
        Dim Dist As Double
        Dim p As Double

        L1 = Distance(PT, ptStart)  '端点1到失设点的距离
        L2 = Distance(PT, ptEnd)   '端点2到失设点的距离
        L3 = Distance(ptStart, ptEnd)  '端点1到端点2的距离

        ' 以下即为海龙公式
        p = (L1 + L2 + L3) / 2
        S = Math.Sqrt(Math.Abs(p * (p - L1) * (p - L2) * (p - L3)))
        E = 2 * S / L3
        E1 = Math.Sqrt(L1 ^ 2 - E ^ 2)
        E2 = Math.Sqrt(L2 ^ 2 - E ^ 2)
        '以下直线是用于判断失设点是否在直线线段内，若是不在，则取两端点到失设点的距离小者进行输出；在则输出之前求得的失设点到线段的垂直距离和垂足点的坐标
        If E1 > L3 Or E2 > L3 Then   '判断E1或E2是否大于端点1到端点2的距离，满足其一，则失设点不落在原来假定的直线段内，取失设点到端点1或端点2距离小者
            If L1 > L2 Then
                Dist = L2
                Epoint0 = ptEnd(0)
                Epoint1 = ptEnd(1)
            Else
                Dist = L1
                Epoint0 = ptStart(0)
                Epoint1 = ptStart(1)
            End If
        Else    '在此情况下，失设点在原来假定的线段内，则直接输出失设点到该线段的垂直距离和失设点到该线段的垂足点的坐标
            Dist = E
            Epoint0 = ptStart(0) + E1 * (ptEnd(0) - ptStart(0)) / L3
            Epoint1 = ptStart(1) + E1 * (ptEnd(1) - ptStart(1)) / L3
        End If
        BjRadius = 0
        DisPt2Line = Dist

    End Function
    ''' <summary>
    ''' The included angle is 4·atan|ad|. The method first finds the nearest point on the whole
    ''' circle, then falls back to the nearer endpoint when PT's angle about the centre lies outside
    ''' the arc's span.
    ''' </summary>
    Public Function DistancePointToArc(ByVal PT() As Double, ByVal ptStart() As Double, ByVal ptEnd() As Double, ByVal ad As Double, ByRef Epoint0 As Double, ByRef Epoint1 As Double) As Double

        '间接法求解。即先求得失设点到两端点间圆心角的距离较小的圆上的距离，再转化为到圆弧的距离。
        On Error Resume Next
        Dim Alpha As Double   'To save the central angle
        Dim midPoint(0 To 2) As Double  'To save the center of the arc
        Dim Theta As Double
        Dim theta1 As Double
        Dim thetacenter As Double

        Dim dist As Double
        Dim d1 As Double
        Dim d2 As Double

        Dim c As Double '弦
        Dim H As Double
        Dim o As Double
        Dim theta4 As Double

        c = Math.Sqrt((ptEnd(0) - ptStart(0)) ^ 2 + (ptEnd(1) - ptStart(1)) ^ 2)
        Alpha = 4 * Math.Atan(Math.Abs(ad))  '包含的圆心角的绝对值
        o = 0.5 * c / Math.Sin(Alpha / 2)    '圆弧的半径，由端点距和圆心角求得
        thetacenter = PointToPointAngle(ptStart, ptEnd)   '得到弦的方位角
        ' H is the signed distance from the centre to the chord and turns negative once Alpha
        ' exceeds π. Example: chord 2 and ad 1 give Alpha π, radius 1 and H 0, a semicircle.
        H = o * Math.Cos(Alpha / 2) '圆心到弦高的距离
        BjRadius = o
        ' thetacenter points from ptEnd toward ptStart. Subtracting π/2 therefore puts the centre
        ' left of the start-to-end direction for a positive bulge, and adding π/2 puts it right
        ' for a negative one.
        If Math.Sign(ad) > 0 Then    '顺时针，sign是系统函数，当为零时该函数给出0，（为正时 1,为负数时 -1）
            midPoint(0) = (ptEnd(0) + ptStart(0)) / 2 + H * Math.Cos(thetacenter - PI / 2)   '圆心坐标
            midPoint(1) = (ptEnd(1) + ptStart(1)) / 2 + H * Math.Sin(thetacenter - PI / 2)
        Else
            midPoint(0) = (ptEnd(0) + ptStart(0)) / 2 + H * Math.Cos(thetacenter + PI / 2)   '圆心坐标
            midPoint(1) = (ptEnd(1) + ptStart(1)) / 2 + H * Math.Sin(thetacenter + PI / 2)
        End If
        ' Signed gap to the circle, positive outside. Stepping d1 along the direction from PT
        ' toward the centre lands on the circle from either side.
        d1 = Distance(PT, midPoint) - o

        Theta = PointToPointAngle(midPoint, PT)
        Epoint0 = PT(0) + d1 * Math.Cos(Theta)
        Epoint1 = PT(1) + d1 * Math.Sin(Theta)

        d1 = Math.Abs(d1)

        d2 = Distance(PT, ptStart)
        dist = Distance(PT, ptEnd)
        theta1 = PointAngleStrict(midPoint, PT)
        ' The span begins at ptStart for a positive bulge, otherwise at ptEnd, and runs
        ' counterclockwise by Alpha in PointAngleStrict's 0–2π system. theta4 is wrapped once when
        ' it passes 2π.
        If Math.Sign(ad) > 0 Then
            thetacenter = PointAngleStrict(midPoint, ptStart)
        Else
            thetacenter = PointAngleStrict(midPoint, ptEnd)
        End If
        theta4 = thetacenter + Alpha
        If theta4 > 2 * PI Then  '由于采用2PI系，360度以上的角度不便计算，所以使其减360
            theta4 = theta4 - 2 * PI
        End If
        ' A product above ZERO means theta1 lies outside the span, whether the span wraps or not.
        ' For span 0 to π/2 and theta1 = π, the factors are π, π/2 and π/2. Inside the span the
        ' product is negative, so the circle point stands.
        If (theta1 - thetacenter) * (theta1 - theta4) * (theta4 - thetacenter) > ZERO Then
            If d2 > dist Then
                d1 = dist
                Epoint0 = ptEnd(0)
                Epoint1 = ptEnd(1)
            Else
                d1 = d2
                Epoint0 = ptStart(0)
                Epoint1 = ptStart(1)
            End If
        End If
        DistancePointToArc = d1

    End Function
    ''' <summary>
    ''' Reads only elements 0 and 1, so the third slot of midPoint plays no part.
    ''' </summary>
    Public Function Distance(ByVal pt1() As Double, ByVal pt2() As Double) As Double

        On Error Resume Next
        Distance = Sqrt((pt1(0) - pt2(0)) ^ 2 + (pt1(1) - pt2(1)) ^ 2)

    End Function
    ''' <summary>
    ''' Moves from PT toward the centre by the signed gap |PT−centre|−Radius. Example: centre (0,0),
    ''' radius 5 and PT (10,0) give gap 5 and point (5,0). A PT exactly at the centre gets direction
    ''' 0 and gap −5, giving (−5,0).
    ''' </summary>
    Public Function DistancePt2Cir(ByVal PT() As Double, ByRef Epoint0 As Double, ByRef Epoint1 As Double) As Double

        '已知由失设点到圆的圆心的距离dist，圆半径Radius，点到两点距离小于两者之和，大于两者之差，则可求得
        On Error Resume Next
        Dim Dist As Double, Theta As Double

        Dist = Distance(PT, XyBulge.Center) - XyBulge.Radius

        Theta = PointToPointAngle(XyBulge.Center, PT)
        Epoint0 = PT(0) + Dist * Cos(Theta)
        Epoint1 = PT(1) + Dist * Sin(Theta)

        Dist = Math.Abs(Dist)
        BjRadius = XyBulge.Radius
        DistancePt2Cir = Dist
    End Function
    ''' <summary>
    ''' The distance passes through Format with three decimals and back to Double, so 3.60555 comes
    ''' back as 3.606. The circle branch copies BjRadius itself because DistancePt2Cir does not set
    ''' JxRadius.
    ''' </summary>
    Public Function DistanceToEntity(ByVal Spoint0 As Double, ByVal Spoint1 As Double, ByRef dist As Double, ByRef Epoint0 As Double, ByRef Epoint1 As Double) As Object
        On Error Resume Next
        Dim PT(0 To 1) As Double
        PT(0) = Spoint0
        PT(1) = Spoint1
        If XyBulge.objname = "AcDbCircle" Then
            dist = Format(DistancePt2Cir(PT, Epoint0, Epoint1), "##########0.000")
            JxRadius = BjRadius
        Else
            dist = Format(DistancePt2Poly(PT, Epoint0, Epoint1), "##########0.000")
        End If
    End Function
    ''' <summary>
    ''' Direction of the vector from pt2 toward pt1: pt1 level and to the right gives 0, and pt1
    ''' straight above gives π/2. Off-axis results lie in (−π/2, 3π/2], with the lower-right
    ''' quadrant negative. Coincident points give 0.
    ''' </summary>
    Public Function PointToPointAngle(ByVal pt1() As Double, ByVal pt2() As Double) As Double
        ' 给出由点1到点2　的　β角
        On Error Resume Next
        Dim b As Double, fwjz As Double

        If pt1(1) = pt2(1) And pt1(0) >= pt2(0) Then '方位角0度
            fwjz = 0#
            PointToPointAngle = fwjz
            Exit Function
        ElseIf pt1(1) = pt2(1) And pt1(0) < pt2(0) Then    ' 方位角180度
            fwjz = PI
            PointToPointAngle = fwjz
            Exit Function

        ElseIf pt1(0) = pt2(0) And pt1(1) >= pt2(1) Then    ' 方位角90度
            fwjz = PI / 2
            PointToPointAngle = fwjz
            Exit Function


        ElseIf pt1(0) = pt2(0) And pt1(1) < pt2(1) Then    ' 方位角270度

            fwjz = (3 * PI) / 2
            PointToPointAngle = fwjz
            Exit Function

        End If


        b = (pt1(1) - pt2(1)) / (pt1(0) - pt2(0)) ' 斜率

        If pt1(0) > pt2(0) And pt1(1) > pt2(1) Then  ' 第一象限
            fwjz = Atan(b)
            PointToPointAngle = fwjz
            Exit Function
        ElseIf pt1(0) > pt2(0) And pt1(1) < pt2(1) Then  ' 第四象限
            fwjz = Atan(b)
            PointToPointAngle = fwjz
            Exit Function

        ElseIf pt1(0) < pt2(0) And pt1(1) > pt2(1) Then  ' 第二象限
            fwjz = PI + Atan(b)
            PointToPointAngle = fwjz
            Exit Function
        ElseIf pt1(0) < pt2(0) And pt1(1) < pt2(1) Then  ' 第三象限
            fwjz = PI + Atan(b)

        Else
        End If
        PointToPointAngle = fwjz
    End Function
    ''' <summary>
    ''' Direction from pt1 toward pt2 in [0, 2π), where the lower-right quadrant adds 2π to the
    ''' negative arctangent. Example: (0,0) to (1,−1) gives 7π/4. Axis cases return early, so the
    ''' slope never divides by zero.
    ''' </summary>
    Public Function PointAngleStrict(ByVal pt1() As Double, ByVal pt2() As Double) As Double

        On Error Resume Next
        Dim b As Double

        If pt1(1) = pt2(1) And pt1(0) <= pt2(0) Then  '假若点在直线上
            PointAngleStrict = 0#
            Exit Function

        ElseIf pt1(1) = pt2(1) And pt1(0) > pt2(0) Then    '假若点在直线上
            PointAngleStrict = PI
            Exit Function

        ElseIf pt1(0) = pt2(0) And pt1(1) <= pt2(1) Then    '假若点在直线上
            PointAngleStrict = PI / 2
            Exit Function

        ElseIf pt1(0) = pt2(0) And pt1(1) > pt2(1) Then    '假若点在直线上
            PointAngleStrict = (3 * PI) / 2
            Exit Function

        End If
        b = (pt2(1) - pt1(1)) / (pt2(0) - pt1(0))    ' 斜率
        If pt2(0) > pt1(0) And pt2(1) > pt1(1) Then  ' 第一象限
            PointAngleStrict = Atan(b)
            Exit Function
        ElseIf pt2(0) > pt1(0) And pt2(1) < pt1(1) Then  ' 第四象限
            PointAngleStrict = PI * 2 + Atan(b)
            Exit Function

        ElseIf pt2(0) < pt1(0) And pt2(1) > pt1(1) Then  ' 第二象限
            PointAngleStrict = PI + Atan(b)
            Exit Function
        ElseIf pt2(0) < pt1(0) And pt2(1) < pt1(1) Then  ' 第三象限
            PointAngleStrict = PI + Atan(b)

        Else
        End If
    End Function

End Module
