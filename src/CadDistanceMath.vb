''' <summary>
''' Measures the signed vertical offset from a point to the shape held in the shared XyBulge object.
''' It finds where the vertical line through the point crosses that shape and returns crossing y
''' minus point y, with 10000 meaning no crossing. DistanceToEntity is the entry point: circles are
''' solved directly, and anything else goes through VDistancePt2Poly. That function walks the vertex
''' list, hands straight segments to FindSegmentCrossing and curved ones to DistancePointToArc, and
''' keeps the crossing nearest the point. Paths that find a crossing also store its y in the shared
''' CzJdH.
''' </summary>
Module CadDistanceMath


    ''' <summary>
    ''' 审视边坡分析法
    ''' </summary>
    Public Function DistanceToEntity(ByVal Spoint0 As Double, ByVal Spoint1 As Double, ByRef dist As Double)
        '以防过程中出错停止
        On Error Resume Next



        ' For a circle, the point's y picks the crossing: at or above the centre uses cy + root,
        ' below uses cy − root, with root = sqrt(r² − dx²). E.g. centre (0,0), r 5, point (3,10):
        ' root 4, CzJdH 4, dist 4 − 10 = −6.
        If XyBulge.objname = "AcDbCircle" Then '如果边坡为圆
            If Spoint1 >= XyBulge.Center(1) Then '过次点平行于y轴，以求和圆的交点，如果目标点在圆心之上
                ' A vertical line at or beyond the radius, tangent included, counts as no crossing
                ' and gives the 10000 sentinel.
                If Math.Abs(Spoint0 - XyBulge.Center(0)) >= XyBulge.Radius Then '如果没交点
                    dist = 10000
                    Exit Function
                Else
                    CzJdH = Math.Sqrt(XyBulge.Radius * XyBulge.Radius - (Spoint0 - XyBulge.Center(0)) * (Spoint0 - XyBulge.Center(0))) + XyBulge.Center(1)
                    dist = Math.Sqrt(XyBulge.Radius * XyBulge.Radius - (Spoint0 - XyBulge.Center(0)) * (Spoint0 - XyBulge.Center(0))) - (Spoint1 - XyBulge.Center(1))
                End If

            Else
                If Math.Abs(Spoint0 - XyBulge.Center(0)) >= XyBulge.Radius Then
                    dist = 10000
                    Exit Function
                Else
                    CzJdH = XyBulge.Center(1) - Math.Sqrt(XyBulge.Radius * XyBulge.Radius - (Spoint0 - XyBulge.Center(0)) * (Spoint0 - XyBulge.Center(0)))
                    dist = XyBulge.Center(1) - Spoint1 - Math.Sqrt(XyBulge.Radius * XyBulge.Radius - (Spoint0 - XyBulge.Center(0)) * (Spoint0 - XyBulge.Center(0)))
                End If

            End If
        Else
            ' Any other object is treated as a vertex list, and the result is rounded to three
            ' decimals by formatting. E.g. −6.12345 becomes −6.123, and a 10000 sentinel stays
            ' 10000.
            Dim Dst As Object
            Dst = VDistancePt2Poly(Spoint0, Spoint1)
            dist = CDbl(Format(Dst, "##########0.000"))

        End If


    End Function

    ''' <summary>
    ''' Returns the signed vertical offset to the crossing with the smallest absolute offset over
    ''' all segments, leaving that crossing's y in CzJdH. With no vertices, or one vertex on an open
    ''' shape, the loop does nothing and 0 is returned.
    ''' </summary>
    Public Function VDistancePt2Poly(ByVal Spoint0 As Double, ByVal Spoint1 As Double) As Double
        '以防过程中出错停止
        On Error Resume Next

        ' CoordM is used as the vertex count; Coord holds the vertices flattened as x, y pairs, so
        ' vertex m sits at 2m and 2m+1.
        Dim k As Integer = CoordM
        Dim m As Integer

        Dim PT(1) As Double
        PT(0) = Spoint0
        PT(1) = Spoint1
        Dim Y1(1) As Double
        Dim Y2(1) As Double
        Dim Sdist As Double = 0
        Dim jdx1 As Double
        Dim jdx2 As Double
        Dim jdxf As Boolean

        jdxf = False

        jdx1 = 0
        jdx2 = 0

        For m = 0 To k - 1

            If m < k - 1 Then
                Y1(0) = XyBulge.Coord(2 * m)
                Y1(1) = XyBulge.Coord(2 * m + 1)
                Y2(0) = XyBulge.Coord(2 * (m + 1))
                Y2(1) = XyBulge.Coord(2 * (m + 1) + 1)
            ElseIf XyBulge.Closed Then
                Y1(0) = XyBulge.Coord(2 * m)
                Y1(1) = XyBulge.Coord(2 * m + 1)
                Y2(0) = XyBulge.Coord(0)
                Y2(1) = XyBulge.Coord(1)
            Else
                Exit For
            End If

            ' A zero d entry at the segment's end index takes the straight-line path; any other
            ' value is passed on as the arc's ad.
            If XyBulge.d(m + 1) = 0 Then


                ' The first segment always overwrites Sdist, with 10000 if it misses, so later
                ' segments compare against a real value rather than the starting 0.
                If m = 0 Then
                    jdxf = FindSegmentCrossing(Spoint0, Y1(0), Y1(1), Y2(0), Y2(1), jdx1, jdx2)
                    If jdxf Then
                        CzJdH = jdx2
                        Sdist = jdx2 - Spoint1

                    Else
                        Sdist = 10000

                    End If

                Else
                    jdxf = FindSegmentCrossing(Spoint0, Y1(0), Y1(1), Y2(0), Y2(1), jdx1, jdx2)
                    If jdxf Then
                        ' A later crossing replaces the kept one only when strictly closer in
                        ' absolute terms, so ties keep the earlier segment.
                        If Math.Abs(Sdist) > Math.Abs(Spoint1 - jdx2) Then
                            CzJdH = jdx2
                            Sdist = jdx2 - Spoint1

                        End If

                    End If
                End If
            Else
                If m = 0 Then
                    Sdist = DistancePointToArc(PT, Y1, Y2, XyBulge.d(m + 1))
                    ' CzJdH is updated only for a real crossing; Spoint1 + Sdist recovers the
                    ' crossing's y.
                    If Sdist <> 10000 Then

                        CzJdH = Spoint1 + Sdist
                    End If


                Else

                    Dim distj As Double
                    distj = DistancePointToArc(PT, Y1, Y2, XyBulge.d(m + 1))
                    If Math.Abs(distj) < Math.Abs(Sdist) Then

                        Sdist = distj
                        CzJdH = Spoint1 + Sdist
                    End If

                End If


            End If


        Next

        VDistancePt2Poly = Sdist
    End Function
    ''' <summary>
    ''' 求点到圆弧的距离
    ''' </summary>
    Public Function DistancePointToArc(ByVal PT() As Double, ByVal ptStart() As Double, ByVal ptEnd() As Double, ByVal ad As Double) As Double
        ' Rebuilds the circle from chord and bulge and finds where the vertical line through PT
        ' meets it on PT's side of the centre. It returns crossing y minus PT y only if that
        ' crossing lies within the arc's angular span, and 10000 otherwise.
        On Error Resume Next

        '圆弧段   Adjacent
        Dim dhd As Double '点1到点2夹角
        Dim dhd1 As Double '起点到x轴夹角
        Dim dhd2 As Double '终点到x轴夹角
        Dim cent(2), b3 As Double
        Dim r, bm, Ad3, p0, h0, sdist As Double
        Ad3 = 0
        sdist = 0

        ' The included angle is 4·atan(|ad|) and the radius is half-chord over sin(angle/2). E.g.
        ' start (0,0), end (2,0), ad 1: angle π, chord 2, radius 1, bm 0, so the centre is the
        ' chord midpoint (1,0).
        p0 = 4 * Math.Atan(Math.Abs(ad)) '角度
        b3 = Math.Sqrt((ptEnd(0) - ptStart(0)) ^ 2 + (ptEnd(1) - ptStart(1)) ^ 2)
        r = b3 / 2 / Math.Sin(p0 / 2) '半径
        h0 = PointToPointAngle(ptStart, ptEnd) '计算两点方位角

        ' bm is the midpoint-to-centre distance along the chord's perpendicular and goes negative
        ' for angles above π, moving the centre across the chord. The sign of ad picks which
        ' perpendicular is used.
        bm = r * Math.Cos(p0 / 2)
        If Math.Sign(ad) > 0 Then

            cent(0) = (ptStart(0) + ptEnd(0)) / 2 + bm * Math.Cos(h0 - Math.PI / 2) '确定圆心中心坐标
            cent(1) = (ptStart(1) + ptEnd(1)) / 2 + bm * Math.Sin(h0 - Math.PI / 2)
        Else
            cent(0) = (ptStart(0) + ptEnd(0)) / 2 + bm * Math.Cos(h0 + Math.PI / 2) '确定圆心中心坐标
            cent(1) = (ptStart(1) + ptEnd(1)) / 2 + bm * Math.Sin(h0 + Math.PI / 2)
        End If

        Dim c1(1) As Double
        Dim Dd As Double

        If PT(1) >= cent(1) Then
            ' Unlike the full-circle case, a tangent line with |dx| = r still counts as a crossing
            ' here.
            If Math.Abs(PT(0) - cent(0)) > r Then
                Dd = 10000


            Else
                Ad3 = Math.Sqrt(r * r - (PT(0) - cent(0)) * (PT(0) - cent(0))) + cent(1)

                c1(0) = PT(0)
                c1(1) = Ad3
                dhd = PointAngleStrict(cent, c1)
                ' The span starts at the start point for positive ad and at the end point
                ' otherwise, then runs p0 onward and is wrapped past 2π.
                If Math.Sign(ad) > 0 Then
                    dhd1 = PointAngleStrict(cent, ptStart)
                Else
                    dhd1 = PointAngleStrict(cent, ptEnd)
                End If
                dhd2 = dhd1 + p0
                If dhd2 > 2 * Math.PI Then
                    dhd2 = dhd2 - 2 * Math.PI
                End If
                ' The product is negative when dhd lies strictly between dhd1 and dhd2 without a
                ' wrap, or outside [dhd2, dhd1] after a wrap. E.g. dhd1 5.5, p0 1.5 gives dhd2 ≈
                ' 0.717, and dhd 0.2 gives (−5.3)(−0.517)(−4.783) ≈ −13.1, so it is inside.
                If (dhd - dhd1) * (dhd - dhd2) * (dhd2 - dhd1) < ZERO Then
                    Dd = Math.Sqrt(r * r - (PT(0) - cent(0)) * (PT(0) - cent(0))) - (PT(1) - cent(1))
                Else
                    Dd = 10000

                End If

            End If

        Else
            If Math.Abs(PT(0) - cent(0)) > r Then
                Dd = 10000


            Else
                ' Below the centre the lower crossing is used, with the same span test.
                Ad3 = cent(1) - Math.Sqrt(r * r - (PT(0) - cent(0)) * (PT(0) - cent(0)))

                c1(0) = PT(0)
                c1(1) = Ad3
                dhd = PointAngleStrict(cent, c1)
                If Math.Sign(ad) > 0 Then
                    dhd1 = PointAngleStrict(cent, ptStart)
                Else
                    dhd1 = PointAngleStrict(cent, ptEnd)
                End If

                dhd2 = dhd1 + p0
                If dhd2 > 2 * Math.PI Then
                    dhd2 = dhd2 - 2 * Math.PI
                End If
                If (dhd - dhd1) * (dhd - dhd2) * (dhd2 - dhd1) < ZERO Then
                    Dd = cent(1) - PT(1) - Math.Sqrt(r * r - (PT(0) - cent(0)) * (PT(0) - cent(0)))
                Else
                    Dd = 10000

                End If

            End If

        End If

        If Dd = 10000 Then
            DistancePointToArc = 10000
            Exit Function
        Else
            DistancePointToArc = Dd
        End If


    End Function
    ''' <summary>
    ''' 点在直线上零界值
    ''' </summary>
    Public Function FindSegmentCrossing(ByVal Y1 As Double, ByVal Y3 As Double, ByVal H3 As Double, ByVal Y4 As Double, ByVal H4 As Double, ByRef Jdy As Double, ByRef Jdh As Double) As Boolean

        Dim HMIN As Double, HMAX As Double, YMIN As Double, YMAX As Double
        ' Y1 is the point's x, and the segment runs from (Y3,H3) to (Y4,H4). Jdh gets the
        ' segment's y at Y1 by linear interpolation, e.g. (0,0) to (4,8) with Y1 1 gives Jdh 2 and
        ' True.
        Jdy = Y1
        Jdh = 0

        Dim jdx As Boolean
        jdx = False
        'Y1 H1 为目标点位置   Y3 H3为线段起始点   y4  H4 为线段终止点
        If Y3 > Y4 Then
            YMAX = Y3
            YMIN = Y4
        Else
            YMAX = Y4
            YMIN = Y3
        End If
        If H3 > H4 Then
            HMAX = H3
            HMIN = H4

        Else
            HMAX = H4
            HMIN = H3
        End If
        ' The range check includes both ends, so a point exactly above a vertex counts as a
        ' crossing.
        If Y1 >= YMIN And Y1 <= YMAX Then

            ' A vertical segment has no single y at Y1, so its higher end is taken.
            If Y4 = Y3 Then

                Jdh = HMAX


            Else
                Jdh = H3 + (H4 - H3) * (Y1 - Y3) / (Y4 - Y3)

            End If
            jdx = True
        Else
            ' Outside the range the extended line's value is still written to Jdh, but False tells
            ' the caller to ignore it.
            Jdh = H3 + (H4 - H3) * (Y1 - Y3) / (Y4 - Y3)
            jdx = False
        End If


        Return jdx

    End Function

End Module
