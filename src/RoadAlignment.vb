' Converts a stake position, given as a chainage plus a perpendicular offset, into plane X/Y
' coordinates from a table of alignment elements, and converts chainages to and from a
' broken-chain form. ComputeOffsetCoordinates first passes the chainage and each element's Qd and
' Zd through ApplyBrokenChainage so that every comparison uses the same measure. It then scans
' elements 1 to XsjMode in order and computes the point on the first element whose range holds it.
' Besides its ByRef outputs it writes DesignAzimuth and CurveTypeCode, and it can write back into
' XysjList. ApplyBrokenChainage and RemoveBrokenChainage both read the Degrees entries of XdlList:
' RemoveBrokenChainage negates its result inside an overlap where come exceeds go, and
' ApplyBrokenChainage reads such a negative input as lying in that overlap.
Imports System.Math

Module RoadAlignment

    ''' <summary>
    ''' The outputs are written only when some element's range contains the converted chainage; Succ
    ''' then becomes True, and it becomes False after a full scan with no match. The two early range
    ''' checks exit without touching Succ, DDxx or DDyy, so the caller keeps whatever values it
    ''' passed in.
    ''' </summary>
    Public Sub ComputeOffsetCoordinates(ByVal SGxx As Double, ByVal SGyy As Double, ByRef DDxx As Double, ByRef DDyy As Double, ByRef Succ As Boolean)
        '测量点转换成实地点
        'SGxx-测设点大里程  SGyy-测设点偏距
        'DDxx-实地点X坐标  DDyy-实地点Y坐标

        Dim tem, Ls, R, Lz As Double
        Dim let1, let2, let3, let4 As Double

        Dim kss, kms As Double
        Dim kss2 As Double
        Dim DK As String
        ' A runtime error anywhere below does not abort the method; execution continues at the
        ' following statement with whatever values the variables already hold.
        On Error Resume Next
        Dim i As Integer
        Dim use As Integer
        Dim bb As Double
        Dim elementAzimuth As Double
        Dim tem1, tem2 As Double
        Dim xks, xkf, xkm As Double
        Dim use2, use3 As Double
        Dim DDxx1, DDyy1 As Double

        ' XsjMode is the last element index scanned, and it also supplies the upper bound checked
        ' below.
        use = XsjMode

        Dim SGcd As Double

        ' The stake chainage and every element bound go through ApplyBrokenChainage, so all
        ' comparisons below are made in the same converted measure.
        SGcd = ApplyBrokenChainage(SGxx)

        ' Lower bound check against element 1: the smaller of its converted Qd and Zd is the
        ' lowest chainage accepted, so an element listed with descending values still bounds
        ' correctly.
        kss = ApplyBrokenChainage(XysjList(1).Qd)
        kms = ApplyBrokenChainage(XysjList(1).Zd)

        If kss < kms Then
            If SGcd < kss Then
                Exit Sub
            End If
        Else
            If SGcd < kms Then
                Exit Sub
            End If
        End If

        ' Upper bound check against the last element scanned, using the larger of its two
        ' converted ends.
        kss = ApplyBrokenChainage(XysjList(use).Qd)
        kms = ApplyBrokenChainage(XysjList(use).Zd)

        If kss < kms Then
            If SGcd > kms Then
                Exit Sub
            End If
        Else
            If SGcd > kss Then
                Exit Sub
            End If
        End If

        ' DK is set to "z" only when the matched element goes through the A-based branch below,
        ' and its only effect is the "z" prefix on CurveTypeCode.
        DK = ""
        For i = 1 To use
            kss = ApplyBrokenChainage(XysjList(i).Qd)
            kms = ApplyBrokenChainage(XysjList(i).Zd)

            ' use2 is -1 when the element's converted Qd exceeds its Zd, so the element runs
            ' toward decreasing chainage; it flips the sign of the along-tangent term and,
            ' together with use3, the sign of the turned angle.
            If kss > kms Then use2 = -1 Else use2 = 1

            ' use3 takes Tz only when Tz is -1, 0 or 1; any other Tz leaves use3 at the previous
            ' element's value (0 for the first element), so that element is handled by the
            ' previous element's case.
            If XysjList(i).Tz = -1 Then use3 = -1
            If XysjList(i).Tz = 1 Then use3 = 1
            If XysjList(i).Tz = 0 Then use3 = 0

            Select Case use3

                Case 0
                    If use2 = 1 Then
                        '直向
                        If SGcd >= kss And SGcd <= kms Then
                            ' Fw packs an angle as degrees, then two digits of minutes, then
                            ' seconds after the decimal point; for example 45.3015 gives xks = 45,
                            ' xkf = 30 and xkm = 15, so the angle is 45 + 30/60 + 15/3600 =
                            ' 45.504167 degrees before conversion to radians. Formatting to six
                            ' decimals before Int stops a value such as 29.9999999 from truncating
                            ' to 29.
                            xks = Int(Format$(XysjList(i).Fw, "####0.000000"))
                            xkf = Int(Format$((XysjList(i).Fw - xks) * 100, "####0.000000"))
                            xkm = Format$((XysjList(i).Fw - xks - xkf / 100) * 10000, "####0.000000")
                            elementAzimuth = (xks + xkf / 60 + xkm / 3600) * PI / 180

                            ' The point lies at distance SGcd - kss along the tangent from the
                            ' element's X, Y, with X taking the cosine and Y the sine of the
                            ' azimuth; for example, azimuth 0 with SGcd - kss = 25 moves X by 25
                            ' and leaves Y unchanged.
                            DDxx1 = XysjList(i).X + (SGcd - kss) * Cos(elementAzimuth)
                            DDyy1 = XysjList(i).Y + (SGcd - kss) * Sin(elementAzimuth)

                            tem2 = elementAzimuth
                            ' SGyy is applied a quarter turn from the tangent toward increasing
                            ' angle, so a negative SGyy lands on the opposite side; every curve
                            ' branch ends with the same step.
                            DDxx1 = DDxx1 + SGyy * Cos(tem2 + PI / 2)
                            DDyy1 = DDyy1 + SGyy * Sin(tem2 + PI / 2)

                            ' DesignAzimuth and CurveTypeCode are shared values that the method
                            ' leaves for its caller alongside the ByRef outputs.
                            DesignAzimuth = elementAzimuth
                            CurveTypeCode = "zxs"

                            GoTo 10
                        End If
                    Else
                        ' Descending element: SGcd lies between the converted Zd and Qd, and SGcd
                        ' - kss is negative, so the same formula steps against the azimuth from X,
                        ' Y; for example, kss = 500 and SGcd = 480 give -20.
                        If SGcd <= kss And SGcd >= kms Then
                            '直向
                            xks = Int(Format$(XysjList(i).Fw, "####0.000000"))
                            xkf = Int(Format$((XysjList(i).Fw - xks) * 100, "####0.000000"))
                            xkm = Format$((XysjList(i).Fw - xks - xkf / 100) * 10000, "####0.000000")
                            elementAzimuth = (xks + xkf / 60 + xkm / 3600) * PI / 180

                            DDxx1 = XysjList(i).X + (SGcd - kss) * Cos(elementAzimuth)
                            DDyy1 = XysjList(i).Y + (SGcd - kss) * Sin(elementAzimuth)

                            tem2 = elementAzimuth
                            DDxx1 = DDxx1 + SGyy * Cos(tem2 + PI / 2)
                            DDyy1 = DDyy1 + SGyy * Sin(tem2 + PI / 2)

                            DesignAzimuth = elementAzimuth
                            CurveTypeCode = "zxs"
                            GoTo 10
                        End If
                    End If
                Case -1
                    If use2 = 1 Then
                        '缓向左
                        If SGcd >= kss And SGcd <= kms Then

                            ' A zero R is replaced with 0.0001 in the list entry itself, so the
                            ' divisions by R below stay finite for this call and for later ones.
                            If XysjList(i).R = 0 Then XysjList(i).R = 0.0001
                            ' The A-based branch runs only when A is positive and A*A/R differs
                            ' from Ls by more than 0.03; it rebuilds a curve whose full length is
                            ' A*A/R, and Lz = A*A/R - Ls is the distance by which its start is
                            ' shifted from this element's start. Because the gap exceeds 0.03, Lz
                            ' cannot be zero here, so the division that sets R is defined.
                            If XysjList(i).A > 0 And Abs(XysjList(i).A * XysjList(i).A / XysjList(i).R - XysjList(i).Ls) > 0.03 Then
                                'ls
                                Ls = XysjList(i).A * XysjList(i).A / XysjList(i).R
                                '交点与缓起点的长度
                                Lz = Ls - XysjList(i).Ls
                                let1 = Lz
                                let2 = let1

                                '半径
                                R = Ls * XysjList(i).R / let1
                                xks = Int(Format$(XysjList(i).Fw, "####0.000000"))
                                xkf = Int(Format$((XysjList(i).Fw - xks) * 100, "####0.000000"))
                                xkm = Format$((XysjList(i).Fw - xks - xkf / 100) * 10000, "####0.000000")
                                elementAzimuth = (xks + xkf / 60 + xkm / 3600) * PI / 180

                                ' These three lines give the local position of a point at distance
                                ' let1 along a curve entered through a transition of length let2:
                                ' let3 is the turned angle, let4 is the distance along the start
                                ' tangent including the shift let2/2 - let2^3/(240R^2), and tem1
                                ' is the perpendicular distance including let2^2/(24R). use2 and
                                ' use3 set the signs.
                                let3 = use2 * use3 * ((let1 - 0.5 * let2) / R)
                                let4 = use2 * (R * Sin(Abs(let3)) + let2 / 2 - let2 ^ 3 / (240 * R ^ 2))
                                tem1 = use3 * (R * (1 - Cos(let3)) + let2 ^ 2 / (24 * R))

                                ' The local point at distance Lz becomes a distance bb and a
                                ' direction from the element's X, Y back toward the shifted start.
                                ' The angle from GeometryAngles.ComputeAngle for the vector
                                ' between the origin and (let4, tem1) is combined with let3; the
                                ' argument order and the PI and 2*PI terms differ from case to
                                ' case to match each direction of travel and turn.
                                tem = GeometryAngles.ComputeAngle(0, 0, let4, tem1) - 2 * PI
                                bb = Sqrt(let4 ^ 2 + tem1 ^ 2)
                                DDxx1 = XysjList(i).X + bb * Cos(elementAzimuth + PI + Abs(let3 - tem))
                                DDyy1 = XysjList(i).Y + bb * Sin(elementAzimuth + PI + Abs(let3 - tem))

                                ' From here the shifted start replaces the element start: tem is
                                ' its tangent direction (the azimuth less let3), and kss2 moves
                                ' back by Lz so that let1 below counts from the shifted start.
                                tem = elementAzimuth - let3
                                kss2 = kss - Lz
                                DK = "z"

                            Else
                                xks = Int(Format$(XysjList(i).Fw, "####0.000000"))
                                xkf = Int(Format$((XysjList(i).Fw - xks) * 100, "####0.000000"))
                                xkm = Format$((XysjList(i).Fw - xks - xkf / 100) * 10000, "####0.000000")
                                elementAzimuth = (xks + xkf / 60 + xkm / 3600) * PI / 180
                                ' Ordinary case: measure from the element's own X, Y, its azimuth
                                ' and its Ls.
                                kss2 = kss
                                DDxx1 = XysjList(i).X
                                DDyy1 = XysjList(i).Y
                                tem = elementAzimuth
                                Ls = XysjList(i).Ls
                            End If
                            ' let1 is the distance travelled into the element from its start;
                            ' comparing it with Ls decides whether the point lies in the
                            ' transition part or beyond it, where R is constant.
                            let1 = SGcd - kss2

                            '判断在缓长中还是在圆长中

                            If let1 <= Ls Then
                                ' Inside the transition, R is scaled to Ls*R/let1, which grows as
                                ' let1 shrinks; for example, Ls = 60, R = 300 and let1 = 30 give R
                                ' = 600, let2 = 30 and let3 = 15/600 = 0.025 rad. When let1 = 0, R
                                ' is kept unchanged to avoid dividing by zero, and all three terms
                                ' then come out as zero.
                                If let1 = 0 Then
                                    R = XysjList(i).R
                                Else
                                    R = Ls * XysjList(i).R / let1
                                End If
                                let2 = let1

                                If DK = "z" Then CurveTypeCode = "zlhhqx" Else CurveTypeCode = "lhhqx"
                            Else
                                ' Beyond the transition, the full Ls is used as let2 together with
                                ' the element's R; for example, Ls = 60, R = 300 and let1 = 80
                                ' give let3 = (80 - 30)/300 = 0.1667 rad.
                                R = XysjList(i).R
                                let2 = Ls
                                CurveTypeCode = "lyqx"
                            End If

                            let3 = use2 * use3 * ((let1 - 0.5 * let2) / R)
                            let4 = use2 * (R * Sin(Abs(let3)) + let2 / 2 - let2 ^ 3 / (240 * R ^ 2))
                            tem1 = use3 * (R * (1 - Cos(let3)) + let2 ^ 2 / (24 * R))

                            ' The local (let4, tem1) pair is rotated by the start tangent tem and
                            ' added to the start point.
                            DDyy1 = DDyy1 + let4 * Sin(tem) + tem1 * Cos(tem)
                            DDxx1 = DDxx1 + let4 * Cos(tem) - tem1 * Sin(tem)

                            ' tem2 is the tangent direction at the point, wrapped once into the
                            ' range 0 to 2*PI; a single adjustment is enough while tem + let3
                            ' stays within one turn of that range.
                            tem2 = tem + let3
                            If tem2 < 0 Then tem2 = tem2 + PI * 2
                            If tem2 >= 2 * PI Then tem2 = tem2 - 2 * PI

                            DDxx1 = DDxx1 + SGyy * Cos(tem2 + PI / 2)
                            DDyy1 = DDyy1 + SGyy * Sin(tem2 + PI / 2)
                            DesignAzimuth = tem2
                            GoTo 10
                        End If
                    Else
                        '缓向右
                        If SGcd <= kss And SGcd >= kms Then
                            If XysjList(i).R = 0 Then XysjList(i).R = 0.0001
                            If XysjList(i).A > 0 And Abs(XysjList(i).A * XysjList(i).A / XysjList(i).R - XysjList(i).Ls) > 0.03 Then
                                'ls
                                Ls = XysjList(i).A * XysjList(i).A / XysjList(i).R
                                '交点与缓直点的长度
                                Lz = Ls - XysjList(i).Ls
                                let1 = Lz
                                let2 = let1

                                '半径
                                R = Ls * XysjList(i).R / let1

                                xks = Int(Format$(XysjList(i).Fw, "####0.000000"))
                                xkf = Int(Format$((XysjList(i).Fw - xks) * 100, "####0.000000"))
                                xkm = Format$((XysjList(i).Fw - xks - xkf / 100) * 10000, "####0.000000")
                                elementAzimuth = (xks + xkf / 60 + xkm / 3600) * PI / 180

                                let3 = use2 * use3 * ((let1 - 0.5 * let2) / R)
                                let4 = use2 * (R * Sin(Abs(let3)) + let2 / 2 - let2 ^ 3 / (240 * R ^ 2))
                                tem1 = use3 * (R * (1 - Cos(let3)) + let2 ^ 2 / (24 * R))

                                ' Same rebuilding as in the ascending branch, except that the
                                ' local point is the first argument pair given to
                                ' GeometryAngles.ComputeAngle and the angle difference is
                                ' subtracted from the azimuth with no PI term.
                                tem = GeometryAngles.ComputeAngle(let4, tem1, 0, 0)
                                bb = Sqrt(let4 ^ 2 + tem1 ^ 2)
                                DDxx1 = XysjList(i).X + bb * Cos(elementAzimuth - Abs(let3 - tem))
                                DDyy1 = XysjList(i).Y + bb * Sin(elementAzimuth - Abs(let3 - tem))

                                tem = elementAzimuth - let3
                                ' For a descending element the shifted start lies at higher
                                ' chainage, so kss2 moves up by Lz.
                                kss2 = kss + Lz
                                DK = "z"
                            Else
                                xks = Int(Format$(XysjList(i).Fw, "####0.000000"))
                                xkf = Int(Format$((XysjList(i).Fw - xks) * 100, "####0.000000"))
                                xkm = Format$((XysjList(i).Fw - xks - xkf / 100) * 10000, "####0.000000")
                                elementAzimuth = (xks + xkf / 60 + xkm / 3600) * PI / 180
                                kss2 = kss
                                DDxx1 = XysjList(i).X
                                DDyy1 = XysjList(i).Y
                                tem = elementAzimuth
                                Ls = XysjList(i).Ls
                            End If

                            ' let1 counts backward from kss2 because SGcd decreases into this
                            ' element.
                            let1 = kss2 - SGcd


                            If let1 <= Ls Then  '如果缓长
                                If let1 = 0 Then
                                    R = XysjList(i).R
                                Else
                                    R = Ls * XysjList(i).R / let1

                                End If
                                let2 = let1
                                If DK = "z" Then CurveTypeCode = "zlhhqx" Else CurveTypeCode = "lhhqx"
                            Else
                                R = XysjList(i).R
                                let2 = Ls
                                CurveTypeCode = "lyqx"
                            End If

                            let3 = use2 * use3 * ((let1 - 0.5 * let2) / R)
                            let4 = use2 * (R * Sin(Abs(let3)) + let2 / 2 - let2 ^ 3 / (240 * R ^ 2))
                            tem1 = use3 * (R * (1 - Cos(let3)) + let2 ^ 2 / (24 * R))

                            DDyy1 = DDyy1 + let4 * Sin(tem) + tem1 * Cos(tem)
                            DDxx1 = DDxx1 + let4 * Cos(tem) - tem1 * Sin(tem)

                            tem2 = tem + let3
                            If tem2 < 0 Then tem2 = tem2 + PI * 2
                            If tem2 >= 2 * PI Then tem2 = tem2 - 2 * PI

                            DDxx1 = DDxx1 + SGyy * Cos(tem2 + PI / 2)
                            DDyy1 = DDyy1 + SGyy * Sin(tem2 + PI / 2)

                            DesignAzimuth = tem2

                            GoTo 10
                        End If
                    End If
                Case 1
                    If use2 = 1 Then
                        '圆或者是缓圆向左
                        If SGcd >= kss And SGcd <= kms Then
                            If XysjList(i).R = 0 Then XysjList(i).R = 0.0001
                            If XysjList(i).A > 0 And Abs(XysjList(i).A * XysjList(i).A / XysjList(i).R - XysjList(i).Ls) > 0.03 Then
                                'ls
                                Ls = XysjList(i).A * XysjList(i).A / XysjList(i).R
                                '交点与缓起点的长度
                                Lz = Ls - XysjList(i).Ls
                                let1 = Lz
                                let2 = let1

                                '半径
                                R = Ls * XysjList(i).R / let1

                                xks = Int(Format$(XysjList(i).Fw, "####0.000000"))
                                xkf = Int(Format$((XysjList(i).Fw - xks) * 100, "####0.000000"))
                                xkm = Format$((XysjList(i).Fw - xks - xkf / 100) * 10000, "####0.000000")
                                elementAzimuth = (xks + xkf / 60 + xkm / 3600) * PI / 180

                                let3 = use2 * use3 * ((let1 - 0.5 * let2) / R)
                                let4 = use2 * (R * Sin(Abs(let3)) + let2 / 2 - let2 ^ 3 / (240 * R ^ 2))
                                tem1 = use3 * (R * (1 - Cos(let3)) + let2 ^ 2 / (24 * R))

                                ' Turn of the opposite sign: the angle from ComputeAngle is used
                                ' without the 2*PI correction, and the difference is subtracted
                                ' after PI is added, mirroring the ascending branch for Tz = -1.
                                tem = GeometryAngles.ComputeAngle(0, 0, let4, tem1)
                                bb = Sqrt(let4 ^ 2 + tem1 ^ 2)
                                DDxx1 = XysjList(i).X + bb * Cos(elementAzimuth + PI - Abs(let3 - tem))
                                DDyy1 = XysjList(i).Y + bb * Sin(elementAzimuth + PI - Abs(let3 - tem))

                                tem = elementAzimuth - let3
                                kss2 = kss - Lz
                                DK = "z"
                            Else
                                xks = Int(Format$(XysjList(i).Fw, "####0.000000"))
                                xkf = Int(Format$((XysjList(i).Fw - xks) * 100, "####0.000000"))
                                xkm = Format$((XysjList(i).Fw - xks - xkf / 100) * 10000, "####0.000000")
                                elementAzimuth = (xks + xkf / 60 + xkm / 3600) * PI / 180
                                kss2 = kss
                                DDxx1 = XysjList(i).X
                                DDyy1 = XysjList(i).Y
                                tem = elementAzimuth
                                Ls = XysjList(i).Ls
                            End If
                            let1 = SGcd - kss2

                            If let1 <= Ls Then
                                If let1 = 0 Then
                                    R = XysjList(i).R
                                Else
                                    R = Ls * XysjList(i).R / let1
                                End If
                                let2 = let1

                                ' Tz = 1 elements get the codes starting with "r" where Tz = -1
                                ' elements get those starting with "l"; the leading "z" again
                                ' marks the A-based branch.
                                If DK = "z" Then CurveTypeCode = "zrhhqx" Else CurveTypeCode = "rhhqx"
                            Else
                                R = XysjList(i).R
                                let2 = Ls
                                CurveTypeCode = "ryqx"
                            End If

                            let3 = use2 * use3 * ((let1 - 0.5 * let2) / R)
                            let4 = use2 * (R * Sin(Abs(let3)) + let2 / 2 - let2 ^ 3 / (240 * R ^ 2))
                            tem1 = use3 * (R * (1 - Cos(let3)) + let2 ^ 2 / (24 * R))

                            DDyy1 = DDyy1 + let4 * Sin(tem) + tem1 * Cos(tem)
                            DDxx1 = DDxx1 + let4 * Cos(tem) - tem1 * Sin(tem)

                            tem2 = tem + let3
                            If tem2 < 0 Then tem2 = tem2 + PI * 2
                            If tem2 >= 2 * PI Then tem2 = tem2 - 2 * PI

                            DDxx1 = DDxx1 + SGyy * Cos(tem2 + PI / 2)
                            DDyy1 = DDyy1 + SGyy * Sin(tem2 + PI / 2)

                            DesignAzimuth = tem2
                            GoTo 10
                        End If
                    Else
                        '圆或者是缓圆向右
                        If SGcd <= kss And SGcd >= kms Then
                            If XysjList(i).R = 0 Then XysjList(i).R = 0.0001
                            If XysjList(i).A > 0 And Abs(XysjList(i).A * XysjList(i).A / XysjList(i).R - XysjList(i).Ls) > 0.03 Then
                                'ls
                                Ls = XysjList(i).A * XysjList(i).A / XysjList(i).R
                                '交点与缓起点的长度
                                Lz = Ls - XysjList(i).Ls
                                let1 = Lz
                                let2 = let1

                                '半径
                                R = Ls * XysjList(i).R / let1

                                xks = Int(Format$(XysjList(i).Fw, "####0.000000"))
                                xkf = Int(Format$((XysjList(i).Fw - xks) * 100, "####0.000000"))
                                xkm = Format$((XysjList(i).Fw - xks - xkf / 100) * 10000, "####0.000000")
                                elementAzimuth = (xks + xkf / 60 + xkm / 3600) * PI / 180

                                let3 = use2 * use3 * ((let1 - 0.5 * let2) / R)
                                let4 = use2 * (R * Sin(Abs(let3)) + let2 / 2 - let2 ^ 3 / (240 * R ^ 2))
                                tem1 = use3 * (R * (1 - Cos(let3)) + let2 ^ 2 / (24 * R))

                                ' Descending counterpart: 2*PI is subtracted from the angle, and
                                ' the difference is added to the azimuth.
                                tem = GeometryAngles.ComputeAngle(let4, tem1, 0, 0) - 2 * PI
                                bb = Sqrt(let4 ^ 2 + tem1 ^ 2)
                                DDxx1 = XysjList(i).X + bb * Cos(elementAzimuth + Abs(let3 - tem))
                                DDyy1 = XysjList(i).Y + bb * Sin(elementAzimuth + Abs(let3 - tem))

                                tem = elementAzimuth - let3
                                kss2 = kss + Lz
                                DK = "z"
                            Else
                                xks = Int(Format$(XysjList(i).Fw, "####0.000000"))
                                xkf = Int(Format$((XysjList(i).Fw - xks) * 100, "####0.000000"))
                                xkm = Format$((XysjList(i).Fw - xks - xkf / 100) * 10000, "####0.000000")
                                elementAzimuth = (xks + xkf / 60 + xkm / 3600) * PI / 180
                                kss2 = kss
                                DDxx1 = XysjList(i).X
                                DDyy1 = XysjList(i).Y
                                tem = elementAzimuth
                                Ls = XysjList(i).Ls
                            End If
                            ' Backward distance, as in the descending branch for Tz = -1.
                            let1 = kss2 - SGcd

                            If let1 <= Ls Then

                                If let1 = 0 Then
                                    R = XysjList(i).R
                                Else
                                    R = Ls * XysjList(i).R / let1
                                End If
                                let2 = let1

                                If DK = "z" Then CurveTypeCode = "zrhhqx" Else CurveTypeCode = "rhhqx"
                            Else
                                R = XysjList(i).R
                                let2 = Ls
                                CurveTypeCode = "ryqx"
                            End If

                            let3 = use2 * use3 * ((let1 - 0.5 * let2) / R)
                            let4 = use2 * (R * Sin(Abs(let3)) + let2 / 2 - let2 ^ 3 / (240 * R ^ 2))
                            tem1 = use3 * (R * (1 - Cos(let3)) + let2 ^ 2 / (24 * R))

                            DDyy1 = DDyy1 + let4 * Sin(tem) + tem1 * Cos(tem)
                            DDxx1 = DDxx1 + let4 * Cos(tem) - tem1 * Sin(tem)

                            tem2 = tem + let3
                            If tem2 < 0 Then tem2 = tem2 + PI * 2
                            If tem2 >= 2 * PI Then tem2 = tem2 - 2 * PI

                            DDxx1 = DDxx1 + SGyy * Cos(tem2 + PI / 2)
                            DDyy1 = DDyy1 + SGyy * Sin(tem2 + PI / 2)
                            DesignAzimuth = tem2
                            GoTo 10
                        End If
                    End If
            End Select
        Next

        ' Reached only when no element from 1 to XsjMode contains SGcd, for example a chainage
        ' that falls in a gap between consecutive elements.
        Succ = False
        Exit Sub
10:

        ' Common exit for every match; the ByRef outputs are set only here, from DDxx1 and DDyy1.
        DDxx = DDxx1
        DDyy = DDyy1

        Succ = True

    End Sub

    ''' <summary>
    ''' Converts a chainage with the table of Degrees XdlList entries: values up to an entry's come
    ''' pass through unchanged, later values are shifted, and a negative input is read as the
    ''' duplicate value inside an overlap where come exceeds go. LeftText records whether that
    ''' overlap branch was taken.
    ''' </summary>
    Public Function ApplyBrokenChainage(ByVal kk As Double) As Double
        Dim j As Long
        Dim dl As String

        On Error Resume Next

        ' LeftText is reset on every call, so after a call it reflects only that conversion.
        LeftText = ""

        ' kk is rounded to six decimals by formatting it and converting it back, so values that
        ' differ only past the sixth decimal compare equal below.
        kk = Format(kk, "###########0.000000")
        ' With no entries, the rounded value is returned unchanged.
        If Degrees <= 0 Then
            ApplyBrokenChainage = kk
            Exit Function
        End If
        ' A negative value is how RemoveBrokenChainage marks a point inside an overlap; the sign
        ' is stripped here and remembered in dl.
        If kk < 0 Then
            dl = "dl+"
            kk = (-1) * kk
        Else
            dl = ""
        End If

        ' Single entry: values up to come are kept and later values move by come - go; for
        ' example, go = 950 and come = 1000 turn 1200 into 1250. A negative input inside go..come
        ' gets the same shift, so -970 gives 1020.
        If Degrees = 1 Then
            If dl = "dl+" Then
                If XdlList(1).come > XdlList(1).go And kk >= XdlList(1).go And kk <= XdlList(1).come Then
                    ApplyBrokenChainage = kk - XdlList(1).go + XdlList(1).come
                    LeftText = "dl+"
                ElseIf kk <= XdlList(1).come Then
                    ApplyBrokenChainage = kk
                Else
                    ApplyBrokenChainage = kk - XdlList(1).go + XdlList(1).come
                End If
            Else
                If kk <= XdlList(1).come Then
                    ApplyBrokenChainage = kk
                Else
                    ApplyBrokenChainage = kk - XdlList(1).go + XdlList(1).come
                End If
            End If
            Exit Function

        End If


        ' Several entries: the segments are tested in order and the first match returns; after
        ' entry j-1 the shift is its cd rather than come - go.
        For j = 1 To Degrees + 1
            If dl = "dl+" Then
                If j = 1 Then
                    If XdlList(j).come > XdlList(j).go And kk >= XdlList(j).go And kk <= XdlList(j).come Then
                        ApplyBrokenChainage = kk - XdlList(j).go + XdlList(j).come
                        LeftText = "dl+"
                        Exit Function

                    ElseIf kk <= XdlList(j).come Then
                        ApplyBrokenChainage = kk
                        Exit Function
                    End If
                Else
                    ' The final pass handles values after the last entry: first the overlap test
                    ' for a negative input, then any value past that entry's go.
                    If j = Degrees + 1 Then
                        If dl = "dl+" Then
                            If XdlList(j - 1).come > XdlList(j - 1).go And kk >= XdlList(j - 1).go And kk <= XdlList(j - 1).come Then
                                ApplyBrokenChainage = kk - XdlList(j - 1).cd
                                LeftText = "dl+"
                                Exit Function

                            End If
                        End If
                        If kk > XdlList(j - 1).go Then
                            ApplyBrokenChainage = kk - XdlList(j - 1).cd
                            Exit Function
                        End If
                    End If

                    ' An overlap hit on entry j-1 returns with LeftText set; otherwise a value
                    ' between entry j-1's go and entry j's come is shifted by entry j-1's cd.
                    If XdlList(j - 1).come > XdlList(j - 1).go And kk >= XdlList(j - 1).go And kk <= XdlList(j - 1).come Then
                        ApplyBrokenChainage = kk - XdlList(j - 1).cd
                        LeftText = "dl+"
                        Exit Function
                    ElseIf kk <= XdlList(j).come And kk > XdlList(j - 1).go Then
                        ' A value inside entry j's own go..come span is left for the next pass,
                        ' where it is tested as entry j-1.
                        If kk >= XdlList(j).go And kk <= XdlList(j).come Then

                        Else
                            ApplyBrokenChainage = kk - XdlList(j - 1).cd
                            Exit Function
                        End If
                    End If
                End If

            Else
                ' Non-negative input: nothing up to the first entry's come is shifted.
                If j = 1 Then
                    If kk <= XdlList(j).come Then
                        ApplyBrokenChainage = kk
                        Exit Function

                    End If
                Else
                    If j = Degrees + 1 Then
                        ' Past the last entry's come, the last entry's cd is subtracted.
                        If kk > (XdlList(Degrees).come) Then
                            ApplyBrokenChainage = kk - XdlList(Degrees).cd
                            Exit Function
                        End If
                    End If

                    ' Between consecutive entries, the earlier entry's cd applies.
                    If kk <= XdlList(j).come And kk > XdlList(j - 1).go Then
                        ApplyBrokenChainage = kk - XdlList(j - 1).cd
                        Exit Function
                    End If
                End If
            End If

        Next j


    End Function

    ''' <summary>
    ''' Reverses ApplyBrokenChainage by adding the shifts back, and negates the result when it lands
    ''' in an overlap where come exceeds go, so that ApplyBrokenChainage can map the value back to
    ''' the same converted chainage.
    ''' </summary>
    Public Function RemoveBrokenChainage(ByVal kk As Double) As Double
        '把实际里程换算成相对里程kk是传过来的实际里程值
        Dim j As Long

        On Error Resume Next

        ' Same six-decimal rounding as in ApplyBrokenChainage.
        kk = Format(kk, "###########0.000000")
        If Degrees <= 0 Then
            RemoveBrokenChainage = kk
            Exit Function
        End If

        If Degrees = 1 Then
            If kk <= XdlList(1).come Then
                RemoveBrokenChainage = kk
            Else
                ' For example, with go = 950 and come = 1000, 1250 gives 1200, and 1020 gives 970;
                ' 970 lies between go and come + ZEROD, so it is returned as -970 to mark the
                ' overlap.
                RemoveBrokenChainage = kk + XdlList(1).go - XdlList(1).come

                If XdlList(1).come > XdlList(1).go And XdlList(1).come + ZEROD >= RemoveBrokenChainage And XdlList(1).go < RemoveBrokenChainage Then RemoveBrokenChainage = -RemoveBrokenChainage
            End If
            Exit Function

        End If
        ' Each segment's bounds are an entry's go and come with entry j-1's cd taken off, the
        ' reverse of the shifts in ApplyBrokenChainage.
        For j = 1 To Degrees + 1 '找到这个实际里程属于哪个区段
            If j = 1 Then
                If kk <= XdlList(j).come Then
                    RemoveBrokenChainage = kk
                    Exit Function

                End If
            Else
                If j = Degrees + 1 Then
                    ' After the last entry, its cd is added back, and the overlap test of that
                    ' entry decides the sign.
                    If kk > (XdlList(j - 1).go - XdlList(j - 1).cd) Then
                        RemoveBrokenChainage = kk + XdlList(j - 1).cd
                        If XdlList(j - 1).come > XdlList(j - 1).go And XdlList(j - 1).come + ZEROD >= RemoveBrokenChainage And XdlList(j - 1).go < RemoveBrokenChainage Then RemoveBrokenChainage = -RemoveBrokenChainage
                        Exit Function
                    End If
                End If

                ' Between entries j-1 and j, entry j-1's cd is added back, and the overlap test of
                ' entry j-1 decides the sign.
                If kk <= XdlList(j).come - XdlList(j - 1).cd And kk > XdlList(j - 1).go - XdlList(j - 1).cd Then
                    RemoveBrokenChainage = kk + XdlList(j - 1).cd
                    If XdlList(j - 1).come > XdlList(j - 1).go And XdlList(j - 1).come + ZEROD >= RemoveBrokenChainage And XdlList(j - 1).go < RemoveBrokenChainage Then RemoveBrokenChainage = -RemoveBrokenChainage
                    Exit Function
                End If
            End If

        Next j

    End Function
End Module
