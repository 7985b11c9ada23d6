''' <summary>
''' Converts points between an XY grid and a local AB frame rotated by a given angle about an
''' origin, with an optional amount (zh or PmN) added to A. Angles arrive either in radians or
''' packed as ddd.mmss, and the packed variants unpack to radians before the same rotation.
''' SolveOriginAndAngle derives the origin and a packed angle from two points known in both frames,
''' and the formatting helpers turn radians or packed values into display text. SolveArc rebuilds an
''' arc's centre, radius and angles from its chord and bulge, and CurveTypeName maps curve codes to
''' labels. No routine keeps state; every result returns through ByRef arguments.
''' </summary>
Module CoordinateMath
    ''' <summary>
    ''' Shifts the point by the origin, then rotates it by -PmF radians, so A runs along direction
    ''' PmF and B is the perpendicular offset.
    ''' </summary>
    Public Sub RotateToLocal(ByVal X0 As Double, ByVal Y0 As Double, ByVal PmF As Double, ByVal X1 As Double, ByVal Y1 As Double, ByRef A1 As Double, ByRef B1 As Double)
        ' Example: PmF = 0 gives A = X1 - X0 and B = Y1 - Y0, while PmF = π/2 gives A = Y1 - Y0
        ' and B = -(X1 - X0).
        A1 = (X1 - X0) * Math.Cos(PmF) + (Y1 - Y0) * Math.Sin(PmF)
        B1 = (Y1 - Y0) * Math.Cos(PmF) - (X1 - X0) * Math.Sin(PmF)
    End Sub

    Public Sub RotateWithOffset(ByVal X0 As Double, ByVal Y0 As Double, ByVal PmN As Double, ByVal Xn As Double, ByVal Yn As Double, ByVal X1 As Double, ByVal Y1 As Double, ByRef A1 As Double, ByRef B1 As Double)

        Dim Fwjbb As Double

        ' The angle returned for the origin and (Xn,Yn) is used directly as radians, and PmN is
        ' then added to A as its starting value.
        Fwjbb = GeometryAngles.ComputeAngle(X0, Y0, Xn, Yn)

        A1 = PmN + (X1 - X0) * Math.Cos(Fwjbb) + (Y1 - Y0) * Math.Sin(Fwjbb)
        B1 = (Y1 - Y0) * Math.Cos(Fwjbb) - (X1 - X0) * Math.Sin(Fwjbb)
    End Sub

    ''' <summary>
    ''' Same transform as XyToAbRad, but PmF is a packed ddd.mmss angle.
    ''' </summary>
    Public Sub XyToAbDms(ByVal X0 As Double, ByVal Y0 As Double, ByVal zh As Double, ByVal PmF As Double, ByVal X1 As Double, ByVal Y1 As Double, _
    ByRef A1 As Double, ByRef B1 As Double)
        Dim Radx As Double
        Dim Du As Double
        Dim Fen As Double
        Dim Miao As Double
        ' Each piece is formatted to six decimals before Int, so float noise such as 14.9999999
        ' minutes rounds to 15 instead of truncating to 14. Example: PmF = 30.1530 gives Du 30,
        ' Fen 15 and Miao 30, so Radx is 30.258333° in radians.
        Du = Int(Format(PmF, "####0.000000"))
        Fen = Int(Format((PmF - Du) * 100, "####0.000000"))
        ' The fraction left after minutes, times 10000, is seconds, so 30.153045 yields 30.45
        ' seconds; the formatted string converts implicitly to Double.
        Miao = Format(((PmF - Du - Fen / 100) * 10000), "####0.000000")
        Radx = (Du + Fen / 60 + Miao / 3600) * Math.PI / 180
        A1 = zh + (X1 - X0) * Math.Cos(Radx) + (Y1 - Y0) * Math.Sin(Radx)
        B1 = (Y1 - Y0) * Math.Cos(Radx) - (X1 - X0) * Math.Sin(Radx)
    End Sub

    ''' <summary>
    ''' AbToXyRad with the same X0, Y0, zh and Dfm undoes this transform.
    ''' </summary>
    Public Sub XyToAbRad(ByVal X0 As Double, ByVal Y0 As Double, ByVal zh As Double, ByVal Dfm As Double, ByVal X1 As Double, ByVal Y1 As Double, _
    ByRef A1 As Double, ByRef B1 As Double)
        A1 = zh + (X1 - X0) * Math.Cos(Dfm) + (Y1 - Y0) * Math.Sin(Dfm)
        B1 = (Y1 - Y0) * Math.Cos(Dfm) - (X1 - X0) * Math.Sin(Dfm)
    End Sub

    ''' <summary>
    ''' Removes zh from A, rotates back by +Dfm and adds the origin. Example: Dfm = π/2, zh = 0, A1
    ''' = 10, B1 = 0 gives X1 = X0 and Y1 = Y0 + 10.
    ''' </summary>
    Public Sub AbToXy(ByVal X0 As Double, ByVal Y0 As Double, ByVal zh As Double, ByVal Dfm As Double, ByVal A1 As Double, ByVal B1 As Double, _
    ByRef X1 As Double, ByRef Y1 As Double)
        X1 = X0 + (A1 - zh) * Math.Cos(Dfm) - B1 * Math.Sin(Dfm)
        Y1 = Y0 + (A1 - zh) * Math.Sin(Dfm) + B1 * Math.Cos(Dfm)
    End Sub

    ''' <summary>
    ''' Unpacks PmF exactly as XyToAbDms does, so the two round-trip.
    ''' </summary>
    Public Sub AbToXyDms(ByVal X0 As Double, ByVal Y0 As Double, ByVal zh As Double, ByVal PmF As Double, ByVal A1 As Double, ByVal B1 As Double, ByRef X1 As Double, ByRef Y1 As Double)

        Dim Radx As Double
        Dim Du As Double
        Dim Fen As Double
        Dim Miao As Double
        Du = Int(Format(PmF, "####0.000000"))
        Fen = Int(Format((PmF - Du) * 100, "####0.000000"))
        Miao = Format(((PmF - Du - Fen / 100) * 10000), "####0.000000")
        Radx = (Du + Fen / 60 + Miao / 3600) * Math.PI / 180

        X1 = X0 + (A1 - zh) * Math.Cos(Radx) - B1 * Math.Sin(Radx)
        Y1 = Y0 + (A1 - zh) * Math.Sin(Radx) + B1 * Math.Cos(Radx)
    End Sub

    Public Sub AbToXyRad(ByVal X0 As Double, ByVal Y0 As Double, ByVal zh As Double, ByVal Dfm As Double, ByVal A1 As Double, ByVal B1 As Double, ByRef X1 As Double, ByRef Y1 As Double)
        X1 = X0 + (A1 - zh) * Math.Cos(Dfm) - B1 * Math.Sin(Dfm)
        Y1 = Y0 + (A1 - zh) * Math.Sin(Dfm) + B1 * Math.Cos(Dfm)
    End Sub

    ''' <summary>
    ''' The rotation is the difference between the segment's direction in XY and in AB, and the
    ''' origin then follows from point 1. Ds is the XY length minus the AB length, which is zero
    ''' when both frames share a scale.
    ''' </summary>
    Public Sub SolveOriginAndAngle(ByVal X1 As Double, ByVal Y1 As Double, ByVal A1 As Double, ByVal B1 As Double, ByVal X2 As Double, ByVal Y2 As Double, _
    ByVal A2 As Double, ByVal B2 As Double, ByRef X0 As Double, ByRef Y0 As Double, ByRef FwjZ As Double, ByRef Ds As Double)
        Dim Fwj1 As Double
        Dim Fwj2 As Double
        Dim Len1 As Double
        Dim Len2 As Double
        Dim ZFwj As Double
        Dim Du As Double
        Dim Fen As Double
        Dim Miao As Double
        Dim Fwjn As Double
        Fwj1 = 0.0
        Fwj2 = 0.0
        Len1 = 0.0
        Len2 = 0.0
        ZFwj = 0.0
        ' Each call returns a direction and fills its length through the ByRef argument.
        Fwj1 = GeometryAngles.AngleAndLengthVariant(X1, Y1, X2, Y2, Len1)
        Fwj2 = GeometryAngles.AngleAndLengthVariant(A1, B1, A2, B2, Len2)
        ZFwj = Fwj1 - Fwj2
        ' A single 2π add lifts a negative difference, so 0.5 - 6.0 = -5.5 becomes about 0.783.
        If ZFwj < 0 Then
            ZFwj = ZFwj + 2 * Math.PI
        End If
        ' Solves AbToXy with zh = 0 for the origin: X1 = X0 + A1·cos - B1·sin gives X0 = X1 -
        ' A1·cos + B1·sin, and Y0 likewise.
        X0 = X1 - (A1 * Math.Cos(ZFwj)) + (B1 * Math.Sin(ZFwj))
        Y0 = Y1 - (A1 * Math.Sin(ZFwj)) - (B1 * Math.Cos(ZFwj))

        Ds = Len1 - Len2

        ' Packs the angle in base 60 with Fix; 30°15′30″ (30.258333…°) gives Du 30, Fen 15, Miao
        ' 30 and FwjZ = 30.1530, the form PolarToXy unpacks.
        Fwjn = ZFwj * 180 / Math.PI
        Du = Fix(Format(Fwjn, "####0.000000"))
        Fen = Fix(Format((Fwjn - Du) * 60, "####0.000000"))
        Miao = Format((Fwjn - Du - Fen / 60) * 3600, "####0.000000")

        FwjZ = Du + Fen / 100 + Miao / 10000
    End Sub

    ''' <summary>
    ''' With FwjZ = 90.0000 and Dist = 10, X1 is about PX and Y1 is PY + 10, since X takes the
    ''' cosine.
    ''' </summary>
    Public Sub PolarToXy(ByVal PX As Double, ByVal PY As Double, ByVal Dist As Double, ByVal FwjZ As Double, ByRef X1 As Double, ByRef Y1 As Double)
        Dim Radx As Double
        Dim Du As Double
        Dim Fen As Double
        Dim Miao As Double
        Du = Int(Format(FwjZ, "####0.000000"))
        Fen = Int(Format((FwjZ - Du) * 100, "####0.000000"))
        Miao = Format(((FwjZ - Du - Fen / 100) * 10000), "####0.000000")
        Radx = (Du + Fen / 60 + Miao / 3600) * Math.PI / 180
        X1 = PX + Dist * Math.Cos(Radx)
        Y1 = PY + Dist * Math.Sin(Radx)
    End Sub

    ''' <summary>
    ''' For example, 30.1530 becomes 30°15′30.00″; the seconds are not rounded before the final
    ''' two-decimal format.
    ''' </summary>
    Public Sub FormatDmsDecimal(ByVal packedDms As Double, ByRef bsh As String)
        '方位角显示
        Dim X As Double
        Dim D, F, M As Double

        X = packedDms
        D = Fix(Format(X, "####0.000000"))
        F = Fix(Format((X - D) * 100, "####0.000000"))
        M = (X - D - F / 100) * 10000
        bsh = Format(D, "##0") & "°" & Format(F, "00") & "′" & Format(M, "00.00") & "″"
    End Sub

    ''' <summary>
    ''' Minutes and seconds unpack as in XyToAbDms, and the radians return through Xybb.
    ''' </summary>
    Public Sub DmsToRadians(ByVal FwjZ As Double, ByRef Xybb As Double)
        Dim Du As Double
        Dim Fen As Double
        Dim Miao As Double

        Du = Int(Format(FwjZ, ""))
        Fen = Int(Format((FwjZ - Du) * 100, "####0.000000"))
        Miao = Format(((FwjZ - Du - Fen / 100) * 10000), "####0.000000")
        Xybb = (Du + Fen / 60 + Miao / 3600) * Math.PI / 180
    End Sub

    ''' <summary>
    ''' Seconds are scaled by 100 so the "0000" format keeps hundredths as digits; 30°15′30.25″
    ''' becomes 30.153025.
    ''' </summary>
    Public Sub FormatRadiansDmsDot(ByVal radians As Double, ByRef bsh As String)
        '现显示方位角度分秒
        Dim X As Double
        Dim D, F, M As Double

        X = radians * 180 / Math.PI
        D = Fix(Format(X, "####0.000000"))
        F = Fix(Format((X - D) * 60, "####0.000000"))
        M = Format(((X - D - F / 60) * 3600 * 100), "####0.000000")
        bsh = Format(D, "##0") & "." & Format(F, "00") & Format(M, "0000")
    End Sub

    ''' <summary>
    ''' Uses the same split as FormatRadiansDmsDot with marks instead, so π/2 gives 90°00′00.00″.
    ''' </summary>
    Public Sub FormatRadiansDmsSymbols(ByVal radians As Double, ByRef bsh As String)
        '现显示方位角度分秒
        Dim X As Double
        Dim D, F, M As Double

        X = radians * 180 / Math.PI
        D = Fix(Format(X, "####0.000000"))
        F = Fix(Format((X - D) * 60, "####0.000000"))
        M = Format(((X - D - F / 60) * 3600), "####0.000000")
        bsh = Format(D, "##0") & "°" & Format(F, "00") & "′" & Format(M, "00.00") & "″"
    End Sub

    ''' <summary>
    ''' Takes the chord endpoints and the bulge D, and returns the centre, the radius, the start
    ''' direction Jstar in degrees and the signed included angle Jend in degrees.
    ''' </summary>
    Public Sub SolveArc(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal D As Double, _
    ByRef Cx As Double, ByRef CY As Double, ByRef R As Double, ByRef Jstar As Double, ByRef Jend As Double)
        Dim LC As Double
        Dim Fwj As Double
        Dim fwjend As Double         '圆心到圆弧终边的方位角
        LC = 0.0
        Fwj = 0.0
        fwjend = 0.0
        LC = Math.Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2)
        ' D is taken as the tangent of a quarter of the included angle, so Jend lies between -2π
        ' and 2π, with its sign following D; D = 1 gives π, a half circle.
        Jend = 4 * Math.Atan(D)
        ' Cases are tested top-down, so the third branch sees only 0 ≤ Jend ≤ π. Each branch picks
        ' a half-angle between 0 and π/2, which keeps sin positive and R = LC / (2·sin) positive.
        Select Case Jend
            Case Is < -Math.PI
                R = LC / (2 * (Math.Sin((Jend + 2 * Math.PI) / 2)))
                Fwj = GeometryAngles.ComputeAngle(X1, Y1, X2, Y2)
                Cx = X1 + R * Math.Cos(Fwj - Math.PI / 2 + Math.Abs(Jend / 2))
                CY = Y1 + R * Math.Sin(Fwj - Math.PI / 2 + Math.Abs(Jend / 2))
                ' Jstar is the direction from the centre to the start point, in degrees.
                Jstar = GeometryAngles.ComputeAngle(Cx, CY, X1, Y1) * 180 / Math.PI
                fwjend = GeometryAngles.ComputeAngle(Cx, CY, X2, Y2) * 180 / Math.PI
                ' Recomputed rather than converted, Jend returns in degrees with its sign, e.g. D
                ' = -1 gives -180.
                Jend = 4 * Math.Atan(D) * 180 / Math.PI
            Case Is < 0
                R = LC / (2 * (Math.Sin(Math.Abs(Jend / 2))))
                Fwj = GeometryAngles.ComputeAngle(X1, Y1, X2, Y2)
                Cx = X1 + R * Math.Cos(Fwj - Math.PI / 2 + Math.Abs(Jend / 2))
                CY = Y1 + R * Math.Sin(Fwj - Math.PI / 2 + Math.Abs(Jend / 2))
                Jstar = GeometryAngles.ComputeAngle(Cx, CY, X1, Y1) * 180 / Math.PI
                Jend = 4 * Math.Atan(D) * 180 / Math.PI
            Case Is <= Math.PI
                ' D = 0 makes Jend 0 and sin 0, so R and the centre come out infinite or NaN
                ' rather than raising an error.
                R = LC / (2 * (Math.Sin(Jend / 2)))
                Fwj = GeometryAngles.ComputeAngle(X1, Y1, X2, Y2)
                ' Example: D = 1 gives Jend = π and R = LC/2, and the offset angle reduces to Fwj,
                ' which puts the centre at the chord midpoint when Fwj points from point 1 to
                ' point 2.
                Cx = X1 + R * Math.Cos(Fwj + Math.PI / 2 - Jend / 2)
                CY = Y1 + R * Math.Sin(Fwj + Math.PI / 2 - Jend / 2)
                Jstar = GeometryAngles.ComputeAngle(Cx, CY, X1, Y1) * 180 / Math.PI
                Jend = 4 * Math.Atan(D) * 180 / Math.PI
            Case Is > Math.PI
                R = LC / (2 * (Math.Sin((2 * Math.PI - Jend) / 2)))
                Fwj = GeometryAngles.ComputeAngle(X1, Y1, X2, Y2)
                Cx = X1 + R * Math.Cos(Fwj - (Math.PI / 2 - ((2 * Math.PI - Jend) / 2)))
                CY = Y1 + R * Math.Sin(Fwj - (Math.PI / 2 - ((2 * Math.PI - Jend) / 2)))
                Jstar = GeometryAngles.ComputeAngle(Cx, CY, X1, Y1) * 180 / Math.PI
                fwjend = GeometryAngles.ComputeAngle(Cx, CY, X2, Y2) * 180 / Math.PI
                Jend = 4 * Math.Atan(D) * 180 / Math.PI
        End Select
    End Sub

    ''' <summary>
    ''' Codes must match exactly; any other code yields the same label CurveTypeText starts with.
    ''' </summary>
    Public Sub CurveTypeName(ByVal Qxtz As String, ByRef bsh As String)
        Select Case Qxtz
            Case "zxs"
                bsh = "在直线段上"
            Case "lhhqx"
                bsh = "在左偏缓和曲线上"
            Case "zlhhqx"
                bsh = "在匝道左偏缓和曲线"
            Case "lyqx"
                bsh = "在左偏圆曲线上"
            Case "rhhqx"
                bsh = "在右偏缓和曲线上"
            Case "zrhhqx"
                bsh = "在匝道右偏缓和曲线"
            Case "ryqx"
                bsh = "在右偏圆曲线上"
            Case Else
                bsh = "还未定义"
        End Select
    End Sub

End Module
