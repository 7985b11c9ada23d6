' Measures the horizontal distance from a point, given as a horizontal offset and a height, to the
' loaded section outline in XyBulge. A circle is cut directly by the point's horizontal line. A
' polyline is walked segment by segment: straight segments go through TrySegmentIntersection and
' bulged ones through PointToArcDistance. XyBulge, CoordM and DmBoundsData must already be filled,
' as LoadDesignSection does. The chosen crossing x is left in the shared CzJdY, and large
' sentinels such as 10000 mark a miss.
Option Strict Off
Option Explicit On
Imports System.Math
Module SnapDistanceMath
    ''' <summary>
    ''' The result goes out through dist. The horizontal line meets the circle at centre x ± sqrt(R²
    ''' − dy²), using the crossing on the point's own side, so the distance is positive for a point
    ''' inside the circle. Example: centre (0,0), R 5, point (1,0) gives 5 − 1 = 4, and point (−1,0)
    ''' gives −1 + 5 = 4.
    ''' </summary>
    Function PointToObjectDistance(ByVal Spoint0 As Double, ByVal Spoint1 As Double, ByRef dist As Double)
        On Error Resume Next
        Dim Spoint(1) As Double
        Spoint(0) = Spoint0
        Spoint(1) = Spoint1
        If XyBulge.objname = "AcDbCircle" Then
            If Spoint0 >= XyBulge.Center(0) Then
                ' A line that only touches the circle (|dy| = R) counts as a miss.
                If Math.Abs(Spoint1 - XyBulge.Center(1)) >= XyBulge.Radius Then
                    dist = 10000.0#
                    Exit Function
                Else
                    CzJdY = Math.Sqrt(XyBulge.Radius * XyBulge.Radius - ((Spoint1 - XyBulge.Center(1)) * (Spoint1 - XyBulge.Center(1)))) + XyBulge.Center(0) '求出Y1
                    dist = Math.Sqrt(XyBulge.Radius * XyBulge.Radius - ((Spoint1 - XyBulge.Center(1)) * (Spoint1 - XyBulge.Center(1)))) - (Spoint0 - XyBulge.Center(0))
                End If
            Else
                If Math.Abs(Spoint1 - XyBulge.Center(1)) >= XyBulge.Radius Then
                    dist = 10000.0#
                    Exit Function
                Else
                    CzJdY = (XyBulge.Center(0)) - Math.Sqrt(XyBulge.Radius * XyBulge.Radius - ((Spoint1 - XyBulge.Center(1)) * (Spoint1 - XyBulge.Center(1))))
                    dist = Spoint0 - (XyBulge.Center(0)) + Math.Sqrt(XyBulge.Radius * XyBulge.Radius - ((Spoint1 - XyBulge.Center(1)) * (Spoint1 - XyBulge.Center(1))))
                End If
            End If
        Else
            ' Format rounds to three decimals, and Option Strict Off converts the text back into
            ' the Double.
            dist = Format(HDistancePt2Poly(Spoint(0), Spoint(1)), "##########0.000") ''给出之点到面段最短距离
        End If
    End Function

    ''' <summary>
    ''' Vertex j comes from Coord at 2j and 2j+1, and the segment starting there takes its bulge
    ''' from d(j+1). Segment 0 seeds d, and each later segment replaces it only when its crossing is
    ''' nearer in absolute value.
    ''' </summary>
    Function HDistancePt2Poly(ByVal Spoint0 As Double, ByVal Spoint1 As Double) As Double
        On Error Resume Next
        Dim Spoint(1), Venp(1), Ventp(1) As Double
        Dim j, cz As Integer
        Dim p, y, q, hx, d, gz As Double
        Dim tgz As Boolean
        cz = CoordM
        Spoint(0) = Spoint0
        Spoint(1) = Spoint1
        d = 0
        tgz = False
        p = 0
        y = 0
        For j = 0 To cz - 1
            If j < cz - 1 Then
                Venp(0) = XyBulge.Coord(2 * j)
                Venp(1) = XyBulge.Coord(2 * j + 1)
                Ventp(0) = XyBulge.Coord(2 * (j + 1))
                Ventp(1) = XyBulge.Coord(2 * (j + 1) + 1)
            Else
                ' The closing segment back to the first vertex is measured only when Closed is
                ' set.
                If XyBulge.Closed Then
                    Venp(0) = XyBulge.Coord(2 * j)
                    Venp(1) = XyBulge.Coord(2 * j + 1)
                    Ventp(0) = XyBulge.Coord(0)
                    Ventp(1) = XyBulge.Coord(1)
                Else
                    Exit For
                End If

            End If
            If XyBulge.d(j + 1) = 0 Then
                If j = 0 Then
                    tgz = TrySegmentIntersection(Spoint1, Venp(0), Venp(1), Ventp(0), Ventp(1), p, y)
                    If tgz Then
                        ' At or right of My the result is crossing minus point, otherwise point
                        ' minus crossing. A point lying between My and the crossing is therefore
                        ' positive on either side.
                        If p >= DmBoundsData.My Then
                            d = p - Spoint0
                        Else
                            d = Spoint0 - p
                        End If
                        CzJdY = p
                    Else
                        ' A missed first straight segment seeds 100000, so any later hit replaces
                        ' it.
                        d = 100000.0#
                    End If
                Else
                    tgz = TrySegmentIntersection(Spoint1, Venp(0), Venp(1), Ventp(0), Ventp(1), p, y)
                    If tgz Then
                        If Math.Abs(d) > Math.Abs(Spoint0 - p) Then
                            If p >= DmBoundsData.My Then
                                d = p - Spoint0
                            Else
                                d = Spoint0 - p
                            End If
                            CzJdY = p
                        End If
                    End If
                End If
            Else
                If j = 0 Then
                    d = PointToArcDistance(Spoint, Venp, Ventp, XyBulge.d(j + 1))
                    If d <> 10000.0# Then
                        CzJdY = SpJdY
                    End If
                Else
                    gz = PointToArcDistance(Spoint, Venp, Ventp, XyBulge.d(j + 1))
                    If Math.Abs(gz) < Math.Abs(d) Then
                        d = gz
                        CzJdY = SpJdY
                    End If
                End If
            End If
        Next j
        HDistancePt2Poly = d
    End Function

    ''' <summary>
    ''' Returns crossing x minus PT x right of the arc centre and PT x minus crossing x left of it.
    ''' It returns 10000 when the line misses the circle or meets it outside the arc. SpJdY is set
    ''' whenever the line reaches the circle.
    ''' </summary>
    Function PointToArcDistance(ByVal PT() As Double, ByVal ptStart() As Double, ByVal ptEnd() As Double, ByVal ad As Double) As Double

        '输入参数   PT()            -   目标点的坐标   
        '           ptStart()       -   弧段右边缝的起点坐标
        '           ptEnd()         -   弧段右边缝的终点坐标
        '           ad              -   该弧段右边缝的弧度
        '返回值     PointToArcDistance  -   目标点到弧段的可达最短距离

        '功能说明   本函数用于给出“平面坐标系”中的一点 目标点 到一个“弧段”的可达最短距离
        '依赖于     PointAngleStrict()  -   计算一点相对于一个中心点 沿逆时针方向的以弧度为单位的方向角

        On Error Resume Next

        Dim Zx, ZX0, ZX1 As Double
        Dim PTc(2) As Double            ' 弧段的圆心坐标
        Dim R, o, R1, R2, R3, t As Double ' 弧段的半径, 弧段的圆心角, 交点的方向角, 弧段起始方向角, 初值, 目标点到弧段的可达最短距离
        Dim JDX(1) As Double

        ''   初始化
        R3 = 0
        t = 0                       ' 先将用作返回值的目标点到弧段的可达最短距离 初始化为0
        ' The bulge is the tangent of a quarter of the central angle. Example: ad 1 and chord 2
        ' give o = π and R = 1.
        o = 4 * Math.Atan(Math.Abs(ad))
        Zx = Math.Sqrt((ptEnd(0) - ptStart(0)) ^ 2 + (ptEnd(1) - ptStart(1)) ^ 2)
        R = Zx / 2 / Math.Sin(o / 2)

        '''     过程1     求取 弧段的圆心坐标 PTc
        ZX0 = EntityDistance.PointToPointAngle(ptStart, ptEnd)
        ' ZX1 is the offset from the chord midpoint to the centre and turns negative when o
        ' exceeds π, which flips the centre's side. The sign of ad picks the perpendicular.
        ZX1 = R * Math.Cos(o / 2)
        If Math.Sign(ad) > 0 Then
            PTc(0) = (ptStart(0) + ptEnd(0)) / 2 + (ZX1 * Math.Cos(ZX0 - Pi / 2))
            PTc(1) = (ptStart(1) + ptEnd(1)) / 2 + (ZX1 * Math.Sin(ZX0 - Pi / 2))
        Else
            PTc(0) = (ptStart(0) + ptEnd(0)) / 2 + (ZX1 * Math.Cos(ZX0 + Pi / 2))
            PTc(1) = (ptStart(1) + ptEnd(1)) / 2 + (ZX1 * Math.Sin(ZX0 + Pi / 2))
        End If

        '''     过程2     求取目标点所在水平线与圆的交点，并判定交点是否落在弧段上
        If PT(0) >= PTc(0) Then
            If Math.Abs(PT(1) - PTc(1)) > R Then
                t = 10000.0#
            Else
                SpJdY = Math.Sqrt(R * R - (PT(1) - PTc(1)) * (PT(1) - PTc(1))) + PTc(0)
                JDX(0) = SpJdY
                JDX(1) = PT(1)
                R1 = EntityDistance.PointAngleStrict(PTc, JDX)
                ' Starting from ptStart for a positive bulge and ptEnd for a negative one lets the
                ' arc always run counterclockwise from R2 through o.
                If Math.Sign(ad) > 0 Then
                    R2 = EntityDistance.PointAngleStrict(PTc, ptStart)
                Else
                    R2 = EntityDistance.PointAngleStrict(PTc, ptEnd)
                End If
                Zx = R2 + o

                If Zx > 2 * Pi Then
                    Zx = Zx - 2 * Pi
                End If

                ' The product is negative when R1 lies between R2 and Zx, even when the arc wraps
                ' past 0. With R2 5.5, Zx 0.5 and R1 0.2 the signs are (−)(−)(−), a hit; with R1 3
                ' they are (−)(+)(−), a miss.
                If (R1 - R2) * (R1 - Zx) * (Zx - R2) < ZERO Then
                    t = Math.Sqrt(R * R - (PT(1) - PTc(1)) * (PT(1) - PTc(1))) - (PT(0) - PTc(0))
                Else
                    t = 10000.0#
                End If
            End If
        ElseIf Math.Abs(PT(1) - PTc(1)) > R Then
            t = 10000.0#
        Else
            SpJdY = PTc(0) - Math.Sqrt(R * R - (PT(1) - PTc(1)) * (PT(1) - PTc(1)))
            JDX(0) = SpJdY
            JDX(1) = PT(1)
            R1 = EntityDistance.PointAngleStrict(PTc, JDX)
            If Math.Sign(ad) > 0 Then
                R2 = EntityDistance.PointAngleStrict(PTc, ptStart)
            Else
                R2 = EntityDistance.PointAngleStrict(PTc, ptEnd)
            End If
            Zx = R2 + o

            If Zx > 2 * Pi Then
                Zx = Zx - 2 * Pi
            End If

            If (R1 - R2) * (R1 - Zx) * (Zx - R2) < ZERO Then
                t = Math.Sqrt(R * R - (PT(1) - PTc(1)) * (PT(1) - PTc(1))) - (PTc(0) - PT(0))
            Else
                t = 10000.0#
            End If
        End If
        If t = 10000.0# Then
            PointToArcDistance = 10000.0#
            Exit Function
        End If
        PointToArcDistance = t
    End Function
    ''' <summary>
    ''' Returns True, with the crossing Y in Jdy, when the horizontal line at H1 lies within the
    ''' height range of segment (Y3,H3)-(Y4,H4), ends included. Example: (0,0)-(2,4) with H1 1 gives
    ''' Jdy 0.5. Jdh always receives H1.
    ''' </summary>
    Function TrySegmentIntersection(ByVal H1 As Double, ByVal Y3 As Double, ByVal H3 As Double, ByVal Y4 As Double, ByVal H4 As Double, ByRef Jdy As Double, ByRef Jdh As Double) As Boolean
        Jdy = 0
        Jdh = H1
        Dim g, k, gz, dz As Double
        If Y3 > Y4 Then
            g = Y3
            k = Y4
        Else
            g = Y4
            k = Y3
        End If

        If H3 > H4 Then
            gz = H3
            dz = H4
        Else
            gz = H4
            dz = H3
        End If

        If H1 >= dz And H1 <= gz Then
            ' A level segment on the line has no single crossing, so its larger Y is used.
            If H4 = H3 Then
                Jdy = g
            Else
                Jdy = Y3 + (Y4 - Y3) * (H1 - H3) / (H4 - H3)
            End If
            TrySegmentIntersection = True
        Else
            ' Callers read Jdy only after a True result.
            Jdy = Y3 + (Y4 - Y3) * (H1 - H3) / (H4 - H3)
            TrySegmentIntersection = False
        End If
    End Function
End Module
