' Works out the design height at the current measured point's offset from the centre line, and
' appends survey records from the form's screens to text files. GetDesignHeight copies the left
' and right cross-section marks (Dp, RightDp) into working arrays. It adds a chainage-interpolated
' width and slope to the first zero-height mark, builds a polyline of offset/height points on the
' side CurrentJz selects, and intersects it at that offset. It returns that height and leaves
' CurrentH minus it in LjCoordinate. Each button handler writes a labelled record, adding a title
' and column header first while its mode flag is 1 and then clearing the flag. Button3 records
' LjCoordinate as 挖填, so GetDesignHeight has to run for the current point before Button3 is
' clicked for that value to belong to it.
Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

#Region " Windows 窗体设计器生成的代码 "

#End Region

    '路基测量计算

    Private _fyDesignHeight As Double

    ''' <summary>
    ''' Coordinates that Button4 writes as an extra "Pt,,Y,X,H" line; when all three are zero that
    ''' line is left out.
    ''' </summary>
    Private OnLine_X As Double
    Private OnLine_Y As Double
    Private OnLine_H As Double
    Private _chainage As Double
    ' Shared state of the coordinate screens (TabPage9, TabPage10) and the pipeline page.
    Private X0, Y0, X1, Y1, A1, B1, PmF, FwA, Ds, Sx, Sy, Sa, Sb, Ex, Ey, Ea, Eb As Double
    ' Scratch values of the slope drawing (PictureBox5_Paint).
    Private BPzh, MDH, Yy1 As Double

    ''' <summary>
    ''' Returns the design height at offset CurrentJz for chainage CurrentZh, taking CurrentZpIndex
    ''' as the height at the centre line, and sets LjCoordinate, HdmYhData, KgParams and JkCgjsData
    ''' as side results. Under On Error Resume Next a statement that raises an error is skipped and
    ''' the next one runs, so a bad index or a non-numeric TextBox90 does not stop the calculation.
    ''' </summary>
    Public Function GetDesignHeight() As Double
        On Error Resume Next

        ' Every result field is zeroed first, so no value from the previous point survives when a
        ' branch below does not assign it.
        KgParams.Lk = 0
        KgParams.Lcg = 0
        KgParams.Rk = 0
        KgParams.Rcg = 0
        KgParams.Lpb = 0
        KgParams.Rpb = 0
        KgParams.Lpj = 0
        KgParams.Rpj = 0
        KgParams.T = 0
        KgParams.W = 0
        KgParams.ST = 0
        KgParams.SW = 0
        JkCgjsData.Lcg = 0
        JkCgjsData.Ljk = 0
        JkCgjsData.Rcg = 0
        JkCgjsData.Rjk = 0

        Dim Jg As Double 'L
        Dim Jg2 As Double 'R

        Dim i As Integer
        i = 0

        Dim dld As Double
        Dim SCzh As Double


        '前置条件建立，取中边坡作为基准。
        If LeftMarkCount > 0 Then
            ' Jg takes the negated slope of the first left mark whose height is 0 and stands in
            ' for a zero Lcg in the table below; the later -JkCgjsData.Lcg step negates it back,
            ' e.g. a slope of -2 gives Jg = 2 and then a position of -2 again.
            For dxh As Integer = 1 To LeftMarkCount
                If Dp.LeftHeights(dxh) = 0 Then
                    i = i + 1
                    If i = 1 Then
                        Jg = -Dp.LeftPositions(dxh)
                    End If
                End If
            Next dxh
        End If
        i = 0
        If RightMarkCount > 0 Then
            For dxh As Integer = 1 To RightMarkCount
                ' The right side keeps the sign: Jg2 is the slope of the first zero-height right
                ' mark and is used as it is for Rcg.
                If RightDp.RightHeights(dxh) = 0 Then
                    i = i + 1
                    If i = 1 Then
                        Jg2 = RightDp.RightPositions(dxh)
                    End If
                End If
            Next dxh
        End If


        '建立路面厚度插值表
        SCzh = HdmCjkCount

        ' SCzh first holds the table row count; the For bound SCzh - 1 is evaluated once on entry,
        ' so reusing SCzh below as the upper chainage does not change how many pairs are visited,
        ' and a single row leaves the loop empty with all four values at 0.
        If SCzh >= 1 Then
            For JSI As Integer = 1 To (SCzh - 1)
                ' Both table chainages pass through ApplyBrokenChainage before being compared with
                ' CurrentZh.
                dld = RoadAlignment.ApplyBrokenChainage(CgjkDataArray(JSI).zh)

                SCzh = RoadAlignment.ApplyBrokenChainage(CgjkDataArray(JSI + 1).zh)

                ' Linear interpolation inside the bracketing pair; when CurrentZh lies exactly on
                ' a shared row, the later pair overwrites the earlier one with the same value.
                ' Example: rows at 100 and 120 with Lcg 2 and 4, and CurrentZh 105, give 2 + 2 × 5
                ' / 20 = 2.5.
                If CurrentZh >= dld And CurrentZh <= SCzh Then
                    ' Two rows with equal chainage would make the divisor zero, so that case gives
                    ' zeros instead.
                    If SCzh = dld Then
                        JkCgjsData.Lcg = 0
                        JkCgjsData.Ljk = 0
                        JkCgjsData.Rcg = 0
                        JkCgjsData.Rjk = 0
                    Else
                        '左侧
                        Dim bz1, bz2 As Double

                        ' A zero Lcg in a row is replaced by Jg, so the interpolation runs towards
                        ' the marks' own slope at that end.
                        If CgjkDataArray(JSI).Lcg = 0 Then
                            bz1 = Jg
                        Else
                            bz1 = CgjkDataArray(JSI).Lcg
                        End If
                        If CgjkDataArray(JSI + 1).Lcg = 0 Then
                            bz2 = Jg
                        Else
                            bz2 = CgjkDataArray(JSI + 1).Lcg
                        End If
                        JkCgjsData.Lcg = bz1 + (bz2 - bz1) * (CurrentZh - dld) / (SCzh - dld)
                        JkCgjsData.Ljk = CgjkDataArray(JSI).Ljk + (CgjkDataArray(JSI + 1).Ljk - CgjkDataArray(JSI).Ljk) * (CurrentZh - dld) / (SCzh - dld)
                        '右侧
                        If CgjkDataArray(JSI).Rcg = 0 Then
                            bz1 = Jg2
                        Else
                            bz1 = CgjkDataArray(JSI).Rcg
                        End If
                        If CgjkDataArray(JSI + 1).Rcg = 0 Then
                            bz2 = Jg2
                        Else
                            bz2 = CgjkDataArray(JSI + 1).Rcg
                        End If
                        JkCgjsData.Rcg = bz1 + (bz2 - bz1) * (CurrentZh - dld) / (SCzh - dld)
                        JkCgjsData.Rjk = CgjkDataArray(JSI).Rjk + (CgjkDataArray(JSI + 1).Rjk - CgjkDataArray(JSI).Rjk) * (CurrentZh - dld) / (SCzh - dld)
                    End If
                End If
            Next JSI
        Else
            JkCgjsData.Lcg = 0
            JkCgjsData.Ljk = 0
            JkCgjsData.Rcg = 0
            JkCgjsData.Rjk = 0
        End If
        ' DpAlt is sized to the mark count, with index 0 unused as in Dp, and holds the adjusted
        ' copy the polyline is built from; Dp itself is not changed here.
        ReDim Preserve DpAlt.LeftDistances(LeftMarkCount)
        ReDim Preserve DpAlt.LeftPositions(LeftMarkCount)
        ReDim Preserve DpAlt.LeftHeights(LeftMarkCount)
        ReDim Preserve DpAlt.LeftLengths(LeftMarkCount)
        i = 0
        If LeftMarkCount > 0 Then
            For dxh As Integer = 1 To LeftMarkCount
                If Dp.LeftHeights(dxh) > 0 Then
                    DpAlt.LeftDistances(dxh) = Dp.LeftDistances(dxh)
                    DpAlt.LeftPositions(dxh) = Dp.LeftPositions(dxh)
                    If (CheckBox1.Checked And Dp.LeftHeights(dxh) = 0) Then
                        DpAlt.LeftLengths(dxh) = CDbl(TextBox90.Text)
                    Else
                        DpAlt.LeftLengths(dxh) = Dp.LeftLengths(dxh)
                    End If
                    DpAlt.LeftHeights(dxh) = Dp.LeftHeights(dxh)
                Else
                    ' Only the first zero-height mark has the interpolated width Ljk added; later
                    ' ones keep their distance.
                    i = i + 1
                    If i = 1 Then
                        DpAlt.LeftDistances(dxh) = Dp.LeftDistances(dxh) + JkCgjsData.Ljk
                    Else
                        DpAlt.LeftDistances(dxh) = Dp.LeftDistances(dxh)
                    End If
                    ' The slope is replaced by -Lcg only for segments wider than 0.75, and only
                    ' when the interpolation produced a nonzero Lcg.
                    If Dp.LeftDistances(dxh) > 0.75 Then
                        If JkCgjsData.Lcg = 0 Then
                            DpAlt.LeftPositions(dxh) = Dp.LeftPositions(dxh)
                        Else
                            DpAlt.LeftPositions(dxh) = -JkCgjsData.Lcg
                        End If
                    Else
                        DpAlt.LeftPositions(dxh) = Dp.LeftPositions(dxh)
                    End If
                    ' With CheckBox1 ticked, zero-height marks take TextBox90 as their length, the
                    ' value Button3 records as 结构层d; otherwise the mark's own length is kept.
                    If (CheckBox1.Checked And Dp.LeftHeights(dxh) = 0) Then
                        DpAlt.LeftLengths(dxh) = CDbl(TextBox90.Text)
                    Else
                        DpAlt.LeftLengths(dxh) = Dp.LeftLengths(dxh)
                    End If
                    DpAlt.LeftHeights(dxh) = Dp.LeftHeights(dxh)
                End If
            Next dxh
        End If

        '右幅处理
        ReDim Preserve RightDpAlt.RightDistances(RightMarkCount)
        ' The right side gets the same adjustment, using Rjk and Rcg without negation.
        ReDim Preserve RightDpAlt.RightPositions(RightMarkCount)
        ReDim Preserve RightDpAlt.RightHeights(RightMarkCount)
        ReDim Preserve RightDpAlt.RightLengths(RightMarkCount)
        i = 0
        If RightMarkCount > 0 Then
            For dxh As Integer = 1 To RightMarkCount
                If RightDp.RightHeights(dxh) > 0 Then
                    RightDpAlt.RightDistances(dxh) = RightDp.RightDistances(dxh)
                    RightDpAlt.RightPositions(dxh) = RightDp.RightPositions(dxh)
                    If (CheckBox1.Checked And RightDp.RightHeights(dxh) = 0) Then
                        RightDpAlt.RightLengths(dxh) = CDbl(TextBox90.Text)
                    Else
                        RightDpAlt.RightLengths(dxh) = RightDp.RightLengths(dxh)
                    End If
                    RightDpAlt.RightHeights(dxh) = RightDp.RightHeights(dxh)
                Else
                    i = i + 1
                    If i = 1 Then
                        RightDpAlt.RightDistances(dxh) = RightDp.RightDistances(dxh) + JkCgjsData.Rjk
                    Else
                        RightDpAlt.RightDistances(dxh) = RightDp.RightDistances(dxh)
                    End If
                    If RightDp.RightDistances(dxh) > 0.75 Then
                        If JkCgjsData.Rcg = 0 Then
                            RightDpAlt.RightPositions(dxh) = RightDp.RightPositions(dxh)
                        Else
                            RightDpAlt.RightPositions(dxh) = JkCgjsData.Rcg
                        End If
                    Else
                        RightDpAlt.RightPositions(dxh) = RightDp.RightPositions(dxh)
                    End If

                    If (CheckBox1.Checked And RightDp.RightHeights(dxh) = 0) Then
                        RightDpAlt.RightLengths(dxh) = CDbl(TextBox90.Text)
                    Else
                        RightDpAlt.RightLengths(dxh) = RightDp.RightLengths(dxh)
                    End If

                    RightDpAlt.RightHeights(dxh) = RightDp.RightHeights(dxh)
                End If

            Next dxh
        End If


        ' KgParams.Lk and Rk are the total adjusted width of each side, summed after Ljk and Rjk
        ' were added.
        If LeftMarkCount > 0 Then
            For dxh As Integer = 1 To LeftMarkCount
                KgParams.Lk = KgParams.Lk + DpAlt.LeftDistances(dxh)
            Next dxh
        End If
        If RightMarkCount > 0 Then
            For dxh As Integer = 1 To RightMarkCount
                KgParams.Rk = KgParams.Rk + RightDpAlt.RightDistances(dxh)
            Next dxh
        End If

        ' With HdmLjCount 0 the centre height is returned as it is; this exit comes before the
        ' working arrays are cleared at the end.
        If HdmLjCount = 0 Then
            GetDesignHeight = CurrentZpIndex  ' 设计高程
            Exit Function
        End If

        Dim Ly, Lh, Jy, jh As Double
        Dim JsQ, IRz As Integer
        Dim DhB As Boolean

        JsQ = 1
        IRz = 0
        DhB = False
        Jy = 0
        jh = 0
        Ly = 0
        ' Ly and Lh walk outward from the centre line: Ly is the running offset and Lh the running
        ' height before lengths are subtracted. A CurrentJz below 0 selects the left side; zero
        ' and above use the right.
        Lh = CurrentZpIndex

        '左幅处理
        If CurrentJz < 0 Then

            ' Each mark adds points to LeftLjPoints from index 1 up to JsQ + 1, so JsQ counts
            ' segments. A positive-height mark first adds a vertical step at the current offset to
            ' Lh + height - length, then runs its distance at a slope of Positions percent, e.g. a
            ' distance of 3.75 at -2 drops by 0.075.
            If LeftMarkCount > 0 Then
                JsQ = 1
                IRz = 0
                For JSI As Integer = 1 To LeftMarkCount
                    If DpAlt.LeftHeights(JSI) > 0 Then
                        If JSI = 1 Then '第1点
                            ReDim Preserve LeftLjPoints(JsQ + 1)
                            LeftLjPoints(JsQ).Y = Ly
                            LeftLjPoints(JsQ).Height = Lh + DpAlt.LeftHeights(JSI) - DpAlt.LeftLengths(JSI)
                            LeftLjPoints(JsQ + 1).Y = Ly
                            LeftLjPoints(JsQ + 1).Height = Lh + DpAlt.LeftHeights(JSI) - DpAlt.LeftLengths(JSI)

                        Else
                            JsQ = JsQ + 1
                            ReDim Preserve LeftLjPoints(JsQ + 1)
                            LeftLjPoints(JsQ + 1).Y = Ly
                            LeftLjPoints(JsQ + 1).Height = Lh + DpAlt.LeftHeights(JSI) - DpAlt.LeftLengths(JSI)
                        End If

                        JsQ = JsQ + 1
                        ReDim Preserve LeftLjPoints(JsQ + 1)
                        LeftLjPoints(JsQ + 1).Y = Ly - DpAlt.LeftDistances(JSI)
                        LeftLjPoints(JsQ + 1).Height = Lh + DpAlt.LeftDistances(JSI) * DpAlt.LeftPositions(JSI) / 100 + DpAlt.LeftHeights(JSI) - DpAlt.LeftLengths(JSI)

                        JsQ = JsQ + 1

                        ' On the last mark, when its length is at least its height, the closing
                        ' point is dropped and JsQ stepped back; otherwise a final point at the
                        ' segment end is written with neither height nor length added.
                        If JSI = LeftMarkCount And DpAlt.LeftLengths(JSI) >= DpAlt.LeftHeights(JSI) Then
                            JsQ = JsQ - 1
                        ElseIf JSI = LeftMarkCount Then
                            ReDim Preserve LeftLjPoints(JsQ + 1)
                            LeftLjPoints(JsQ + 1).Y = Ly - DpAlt.LeftDistances(JSI)
                            LeftLjPoints(JsQ + 1).Height = Lh + DpAlt.LeftDistances(JSI) * DpAlt.LeftPositions(JSI) / 100
                        Else
                            ReDim Preserve LeftLjPoints(JsQ + 1)
                            LeftLjPoints(JsQ + 1).Y = Ly - DpAlt.LeftDistances(JSI)
                            LeftLjPoints(JsQ + 1).Height = Lh + DpAlt.LeftDistances(JSI) * DpAlt.LeftPositions(JSI) / 100 + DpAlt.LeftHeights(JSI) - DpAlt.LeftLengths(JSI)
                        End If

                        ' Ly decreases, so offsets on this side are negative, matching a negative
                        ' CurrentJz.
                        Ly = Ly - DpAlt.LeftDistances(JSI)
                        Lh = Lh + DpAlt.LeftDistances(JSI) * DpAlt.LeftPositions(JSI) / 100
                    Else
                        ' KgParams.Lcg records the slope of the first zero-height mark only.
                        If IRz = 0 Then
                            KgParams.Lcg = DpAlt.LeftPositions(JSI)
                            IRz = IRz + 1
                        End If

                        ' A zero-height mark gives a segment lowered by the mark's length at both
                        ' ends; as the first mark it also fills index JsQ, so the polyline starts
                        ' at offset 0.
                        If JSI = 1 Then
                            ReDim Preserve LeftLjPoints(JsQ + 1)
                            LeftLjPoints(JsQ).Y = Ly
                            LeftLjPoints(JsQ).Height = Lh - DpAlt.LeftLengths(JSI)
                            LeftLjPoints(JsQ + 1).Y = Ly - DpAlt.LeftDistances(JSI)
                            LeftLjPoints(JsQ + 1).Height = Lh + DpAlt.LeftDistances(JSI) * DpAlt.LeftPositions(JSI) / 100 - DpAlt.LeftLengths(JSI)
                        Else
                            JsQ = JsQ + 1
                            ReDim Preserve LeftLjPoints(JsQ + 1)
                            LeftLjPoints(JsQ + 1).Y = Ly
                            LeftLjPoints(JsQ + 1).Height = Lh - DpAlt.LeftLengths(JSI)
                            JsQ = JsQ + 1
                            ReDim Preserve LeftLjPoints(JsQ + 1)
                            LeftLjPoints(JsQ + 1).Y = Ly - DpAlt.LeftDistances(JSI)
                            LeftLjPoints(JsQ + 1).Height = Lh + DpAlt.LeftDistances(JSI) * DpAlt.LeftPositions(JSI) / 100 - DpAlt.LeftLengths(JSI)
                        End If
                        Ly = Ly - DpAlt.LeftDistances(JSI)
                        Lh = Lh + DpAlt.LeftDistances(JSI) * DpAlt.LeftPositions(JSI) / 100
                    End If
                Next JSI
            End If

            ' HdmYhData keeps the outer end offset and running height of the left polyline.
            HdmYhData.Ly = Ly
            HdmYhData.Lh = Lh


            '求迹线
            If JsQ = 0 Then
                GetDesignHeight = CurrentZpIndex  ' 设计高程
                Exit Function
            End If

            ' Segments are tried in order from the centre outward, and the first one CrossAtY
            ' reports as containing CurrentJz supplies the height jh.
            For dxh As Integer = 1 To JsQ
                '求x,y,h
                DhB = CrossAtY(CurrentJz, LeftLjPoints(dxh).Y, LeftLjPoints(dxh).Height, LeftLjPoints(dxh + 1).Y, LeftLjPoints(dxh + 1).Height, Jy, jh)

                If DhB = True Then
                    Exit For
                End If
            Next dxh
            ' LjCoordinate is the measured height minus the design height. When no segment
            ' contains the offset, it is taken against the last point, while the returned height
            ' becomes the outer running height Lh.
            If DhB = True Then
                LjCoordinate = CurrentH - jh
            Else
                LjCoordinate = CurrentH - LeftLjPoints(JsQ + 1).Height
                jh = HdmYhData.Lh
            End If

        Else
            '右幅处理

            '中线H
            If RightMarkCount > 0 Then
                ' The right side repeats the left construction, with offsets growing positive from
                ' 0 and KgParams.Rcg taken from the first zero-height mark.
                Ly = 0
                Lh = CurrentZpIndex
                JsQ = 1
                IRz = 0

                For JSI As Integer = 1 To RightMarkCount
                    If RightDpAlt.RightHeights(JSI) > 0 Then
                        If JSI = 1 Then '第1点
                            ReDim Preserve RightLjPoints(JsQ + 1)
                            RightLjPoints(JsQ).Y = Ly
                            RightLjPoints(JsQ).Height = Lh + RightDpAlt.RightHeights(JSI) - RightDpAlt.RightLengths(JSI)
                            RightLjPoints(JsQ + 1).Y = Ly
                            RightLjPoints(JsQ + 1).Height = Lh + RightDpAlt.RightHeights(JSI) - RightDpAlt.RightLengths(JSI)
                        Else
                            JsQ = JsQ + 1
                            ReDim Preserve RightLjPoints(JsQ + 1)
                            RightLjPoints(JsQ + 1).Y = Ly
                            RightLjPoints(JsQ + 1).Height = Lh + RightDpAlt.RightHeights(JSI) - RightDpAlt.RightLengths(JSI)
                        End If
                        JsQ = JsQ + 1
                        ReDim Preserve RightLjPoints(JsQ + 1)
                        RightLjPoints(JsQ + 1).Y = Ly + RightDpAlt.RightDistances(JSI)
                        RightLjPoints(JsQ + 1).Height = Lh + RightDpAlt.RightDistances(JSI) * RightDpAlt.RightPositions(JSI) / 100 + RightDpAlt.RightHeights(JSI) - RightDpAlt.RightLengths(JSI)
                        JsQ = JsQ + 1
                        If JSI = RightMarkCount And RightDpAlt.RightLengths(JSI) >= RightDpAlt.RightHeights(JSI) Then
                            JsQ = JsQ - 1
                        ElseIf JSI = RightMarkCount Then
                            ReDim Preserve RightLjPoints(JsQ + 1)
                            RightLjPoints(JsQ + 1).Y = Ly + RightDpAlt.RightDistances(JSI)
                            RightLjPoints(JsQ + 1).Height = Lh + RightDpAlt.RightDistances(JSI) * RightDpAlt.RightPositions(JSI) / 100
                        Else
                            ReDim Preserve RightLjPoints(JsQ + 1)
                            RightLjPoints(JsQ + 1).Y = Ly + RightDpAlt.RightDistances(JSI)
                            RightLjPoints(JsQ + 1).Height = Lh + RightDpAlt.RightDistances(JSI) * RightDpAlt.RightPositions(JSI) / 100 + RightDpAlt.RightHeights(JSI) - RightDpAlt.RightLengths(JSI)
                        End If

                        Ly = Ly + RightDpAlt.RightDistances(JSI)
                        Lh = Lh + RightDpAlt.RightDistances(JSI) * RightDpAlt.RightPositions(JSI) / 100
                    Else
                        If IRz = 0 Then
                            KgParams.Rcg = RightDpAlt.RightPositions(JSI)
                            IRz = IRz + 1
                        End If
                        If JSI = 1 Then
                            ReDim Preserve RightLjPoints(JsQ + 1)
                            RightLjPoints(JsQ).Y = Ly
                            RightLjPoints(JsQ).Height = Lh - RightDpAlt.RightLengths(JSI)
                            RightLjPoints(JsQ + 1).Y = Ly + RightDpAlt.RightDistances(JSI)
                            RightLjPoints(JsQ + 1).Height = Lh + RightDpAlt.RightDistances(JSI) * RightDpAlt.RightPositions(JSI) / 100 - RightDpAlt.RightLengths(JSI)
                        Else
                            JsQ = JsQ + 1
                            ReDim Preserve RightLjPoints(JsQ + 1)
                            RightLjPoints(JsQ + 1).Y = Ly
                            RightLjPoints(JsQ + 1).Height = Lh - RightDpAlt.RightLengths(JSI)
                            JsQ = JsQ + 1
                            ReDim Preserve RightLjPoints(JsQ + 1)
                            RightLjPoints(JsQ + 1).Y = Ly + RightDpAlt.RightDistances(JSI)
                            RightLjPoints(JsQ + 1).Height = Lh + RightDpAlt.RightDistances(JSI) * RightDpAlt.RightPositions(JSI) / 100 - RightDpAlt.RightLengths(JSI)
                        End If
                        Ly = Ly + RightDpAlt.RightDistances(JSI)
                        Lh = Lh + RightDpAlt.RightDistances(JSI) * RightDpAlt.RightPositions(JSI) / 100
                    End If
                Next JSI
            End If

            HdmYhData.Ry = Ly
            HdmYhData.Rh = Lh


            '求迹线
            If JsQ = 0 Then
                GetDesignHeight = CurrentZpIndex  ' 设计高程
                Exit Function
            End If
            For dxh As Integer = 1 To JsQ
                '求x,y,h
                DhB = CrossAtY(CurrentJz, RightLjPoints(dxh).Y, RightLjPoints(dxh).Height, RightLjPoints(dxh + 1).Y, RightLjPoints(dxh + 1).Height, Jy, jh)

                If DhB = True Then
                    Exit For
                End If
            Next dxh
            ' These are the same result rules as on the left, with HdmYhData.Rh used when
            ' CurrentJz lies beyond the polyline.
            If DhB = True Then
                LjCoordinate = CurrentH - jh
            Else
                LjCoordinate = CurrentH - RightLjPoints(JsQ + 1).Height
                jh = HdmYhData.Rh
            End If
        End If

        ' The working arrays are shrunk to index 0 after each full run, so the next call rebuilds
        ' them from Dp and RightDp.
        GetDesignHeight = jh ' 设计高程

        ReDim DpAlt.LeftDistances(0)
        ReDim DpAlt.LeftPositions(0)
        ReDim DpAlt.LeftHeights(0)
        ReDim DpAlt.LeftLengths(0)
        ReDim RightDpAlt.RightDistances(0)
        ReDim RightDpAlt.RightPositions(0)
        ReDim RightDpAlt.RightHeights(0)
        ReDim RightDpAlt.RightLengths(0)
        ReDim LeftLjPoints(0)
        ReDim RightLjPoints(0)

    End Function


    ''' <summary>
    ''' Saves the current measured point: the point line goes to MeasureCoordFile and a labelled
    ''' record goes to cl_txt. Nothing is written unless the project file exists, and the button
    ''' disables itself after one record, so each computed point is saved once.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error Resume Next
        If Not (System.IO.File.Exists(LzhRecord.ProjectFilePath)) Then Exit Sub


        Dim pz_txt As String
        pz_txt = FileSettingsData.MeasureCoordFile


        Dim dac1 As String


        dac1 = TextBox4.Text.ToString & "," & TextBox5.Text.ToString & "," & TextBox2.Text.ToString & "," & TextBox1.Text.ToString & "," & TextBox3.Text.ToString


        Dim SR4 As String
        SR4 = dac1
        Write_Dat(pz_txt, SR4)

        Dim fystr1 As String
        Dim ljjc As Double
        Dim mj As String
        Dim DD As String
        Dim ze_txt As String

        ze_txt = FileSettingsData.cl_txt
        ' ClMode 1 means the file still needs its title and column header; they are written once
        ' and the flag is cleared, so later records follow without them.
        If ClMode = 1 Then

            SR4 = Xm_name & "项目路基测量反算放样记录()"
            Write_Dat(ze_txt, SR4)
            SR4 = "坐标X, 坐标Y, 实测H, 反算里程, 反算距中, 设计H, 结构层d, 挖填, 切线方位角a, 保存时间"
            Write_Dat(ze_txt, SR4)
            ClMode = 0
        End If

        ' Offsets are written as a side word plus the absolute value; "####00.000" keeps at least
        ' two integer digits, so -3.5 becomes 左03.500, and zero counts as 右.
        If CurrentJz >= 0 Then
            fystr1 = "右" & Format(CurrentJz, "####00.000")
        Else
            fystr1 = "左" & Format(-CurrentJz, "####00.000")
        End If


        ' TextBox90 is the same value GetDesignHeight may use as the length of zero-height marks;
        ' a value of 0 or more is written as 上, a negative one as 下.
        ljjc = CDbl(TextBox90.Text)
        If ljjc >= 0 Then
            mj = "上" & Format(ljjc, "####00.000")
        Else
            mj = "下" & Format(-ljjc, "####00.000")
        End If


        ' 挖填 is the negated LjCoordinate, i.e. design minus measured height: a point 0.12 below
        ' design gives 上00.120, and zero gives 下00.000.
        Dim wtz As Double
        wtz = -LjCoordinate
        If wtz > 0 Then
            DD = "上" & Format(wtz, "####00.000")
        Else
            DD = "下" & Format(-wtz, "####00.000")
        End If

        ' Each value is paired with its label, 设计H comes from CurrentZpIndex, and the record ends
        ' with the date and time joined by a slash.
        dac1 = "X=" & Format(CurrentX, "##########0.000").ToString & ",Y=" & Format(CurrentY, "##########0.000").ToString & ",H=" & Format(CurrentH, "##########0.000").ToString & "," & _
        "里程=" & TextBox4.Text.ToString & "," & "距中=" & fystr1 & "," & _
        "设计H=" & Format(CurrentZpIndex, "##########0.000").ToString & "," & "结构层d=" & mj & "," & _
        "挖填=" & DD & "," & _
        "切线方位角a=" & TextBox8.Text.ToString & "," & DateString.ToString & "/" & TimeString.ToString

        SR4 = dac1
        Write_Dat(ze_txt, SR4)
        Button3.Enabled = False
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Saves a stakeout record: the point line from the input boxes goes to StakeoutCoordFile,
    ''' possibly followed by a Pt line, and the labelled record with padded fields goes to fy_txt.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next

        If Not (System.IO.File.Exists(LzhRecord.ProjectFilePath)) Then Exit Sub


        Dim pz_txt As String
        pz_txt = FileSettingsData.StakeoutCoordFile


        Dim dac1 As String


        dac1 = TextBox21.Text.ToString & "," & TextBox22.Text.ToString & "," & TextBox26.Text.ToString & "," & TextBox25.Text.ToString & "," & TextBox28.Text.ToString


        Dim SR4 As String
        Dim LJC_D As String
        Dim JG_D As String
        Dim DD_D As String
        Dim ZBJ_D As String
        Dim JZ As Double


        Dim BBHGD As Double
        Dim CCHGD As Double
        Dim fygd2 As Double

        Dim CDXHGD As Double
        Dim txtb2 As String


        SR4 = dac1
        Write_Dat(pz_txt, SR4)

        ' The Pt line puts Y before X and is written only when at least one OnLine value is
        ' nonzero.
        If (OnLine_X <> 0) Or (OnLine_Y <> 0) Or (OnLine_H <> 0) Then

            SR4 = "Pt,," & Format(OnLine_Y, "##########0.000") & "," & Format(OnLine_X, "##########0.000") & "," & Format(OnLine_H, "##########0.000")
            Write_Dat(pz_txt, SR4)

        End If


        '记录输出的CASS的DAT，注意一定要加上Pt不然不能再进CASS里。
        ZBJ_D = FileSettingsData.fy_txt
        If FyMode = 1 Then

            SR4 = Xm_name & "项目路基测量正算放样记录"
            Write_Dat(ZBJ_D, SR4)
            SR4 = "放样里程,偏距,交角B,间距D,计算方位角A,距离S,X坐标,Y坐标,设计H,切线方位角a,实测H,保存时间"
            Write_Dat(ZBJ_D, SR4)
            FyMode = 0
        End If


        JZ = CDbl(TextBox21.Text)
        LJC_D = Format(JZ, "##########0.000").ToString
        ' Fields are left-padded with spaces to fixed widths of 10, 7, 7 and 13 characters so that
        ' records line up; longer values are left as they are.
        If LJC_D.Length < 10 Then LJC_D = Space(10 - LJC_D.Length) & LJC_D


        BBHGD = CDbl(TextBox22.Text)
        JG_D = Format(Math.Abs(BBHGD), "##########0.000").ToString
        If BBHGD >= 0 Then
            JG_D = "右" & JG_D
        Else
            JG_D = "左" & JG_D
        End If

        If JG_D.Length < 7 Then JG_D = Space(7 - JG_D.Length) & JG_D

        fygd2 = CDbl(TextBox148.Text)
        ' The 间距D value comes from ComboBox13 and is later formatted with "000.000", which gives
        ' at least three integer digits.
        CCHGD = CDbl(ComboBox13.Text.ToString)
        DD_D = Format(CCHGD, "##########0.000").ToString

        If DD_D.Length < 7 Then DD_D = Space(7 - DD_D.Length) & DD_D

        txtb2 = TextBox23.Text

        If txtb2.Length < 13 Then txtb2 = Space(13 - txtb2.Length) & txtb2

        CDXHGD = CDbl(TextBox24.Text)

        ' A box that does not convert, or a failed write, keeps the button armed and says so.
        If Err.Number <> 0 Then MessageBox.Show("记录失败！") : Exit Sub
        ' 设计H here is _fyDesignHeight rather than CurrentZpIndex as in Button3, and 交角B keeps
        ' eight decimals.
        dac1 = "放样里程=" & LJC_D & "," & "距中=" & JG_D & "," & "交角B=" & Format(fygd2, "####000.00000000").ToString & ",," & "间距D=" & Format(CCHGD, "000.000").ToString & "," & "计算方位角A=" & txtb2.ToString & "," & "距离S=" & Format(CDXHGD, "##########0.000").ToString & "," & "X=" & Format(CurrentX, "##########0.000").ToString & "," & "Y=" & Format(CurrentY, "##########0.000").ToString & "," & "设计H=" & Format(_fyDesignHeight, "##########0.000").ToString & "," & "切线方位角a=" & TextBox27.Text.ToString & "," & "H=" & Format(CurrentH, "##########0.000").ToString & "," & DateString.ToString & "/" & TimeString.ToString

        SR4 = dac1
        Write_Dat(ZBJ_D, SR4)
        ' Err.Number stays set by any earlier failing statement in this handler as well as by this
        ' write, and the point lines written first remain in StakeoutCoordFile when the message
        ' shows.
        If Err.Number <> 0 Then MessageBox.Show("记录失败！") : Exit Sub

        ' The button is disabled only after a write without error, so a failed save can be tried
        ' again.
        Button4.Enabled = False

        TextBox21.Focus()
    End Sub

    ''' <summary>
    ''' Saves a cross-section record: the point line goes to SectionCoordFile, then the boxes' text
    ''' goes to dm_txt as entered, with the header written once while DmMode is 1.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        On Error Resume Next
        If Not (System.IO.File.Exists(LzhRecord.ProjectFilePath)) Then Exit Sub
        Dim SR4 As String
        ' The point line: chainage, offset, Y, X, H, as Button3 writes it.
        SR4 = TextBox31.Text.ToString & "," & TextBox36.Text.ToString & "," & TextBox33.Text.ToString & "," & TextBox32.Text.ToString & "," & TextBox34.Text.ToString
        Write_Dat(FileSettingsData.SectionCoordFile, SR4)
        If DmMode = 1 Then
            SR4 = Xm_name & "项目断面测量记录"
            Write_Dat(FileSettingsData.dm_txt, SR4)
            SR4 = "坐标X, 坐标Y, 实测H, 断面里程, 偏差, 距中, 设计H, 高差, 切线方位角a, 保存时间"
            Write_Dat(FileSettingsData.dm_txt, SR4)
            DmMode = 0
        End If
        SR4 = "X=" & TextBox32.Text & ",Y=" & TextBox33.Text & ",H=" & TextBox34.Text & ",里程=" & TextBox31.Text & ",偏差=" & TextBox35.Text & ",距中=" & TextBox36.Text & _
        ",设计H=" & TextBox37.Text & ",高差=" & TextBox38.Text & ",切线方位角a=" & TextBox39.Text & "," & DateString.ToString & "/" & TimeString.ToString
        Write_Dat(FileSettingsData.dm_txt, SR4)
        Button7.Enabled = False
        TextBox32.Focus()
    End Sub

    ''' <summary>
    ''' Saves a tunnel record: the point line (chainage, offset, Y, X, H) goes to TunnelCoordFile,
    ''' and a record with the phase and the radial, vertical and horizontal values goes to sd_txt,
    ''' with the header written once while SdMode is 1.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        On Error Resume Next
        If Not (System.IO.File.Exists(LzhRecord.ProjectFilePath)) Then Exit Sub
        Dim SR4 As String
        SR4 = TextBox44.Text.ToString & "," & TextBox45.Text.ToString & "," & TextBox42.Text.ToString & "," & TextBox41.Text.ToString & "," & TextBox43.Text.ToString
        Write_Dat(FileSettingsData.TunnelCoordFile, SR4)
        If SdMode = 1 Then
            SR4 = Xm_name & "项目隧道超欠挖记录"
            Write_Dat(FileSettingsData.sd_txt, SR4)
            SR4 = "坐标X, 坐标Y, 实测H, 里程, 距中, 设计H, 高差, 阶段, 径向超欠, 垂直超欠, 水平超欠, 保存时间"
            Write_Dat(FileSettingsData.sd_txt, SR4)
            SdMode = 0
        End If
        SR4 = "X=" & TextBox41.Text & ",Y=" & TextBox42.Text & ",H=" & TextBox43.Text & ",里程=" & TextBox44.Text & ",距中=" & TextBox45.Text & ",设计H=" & TextBox46.Text & _
        ",高差=" & TextBox47.Text & ",阶段=" & ComboBox9.Text & ",径向=" & TextBox70.Text & ",垂直=" & TextBox71.Text & ",水平=" & TextBox72.Text & "," & DateString.ToString & "/" & TimeString.ToString
        Write_Dat(FileSettingsData.sd_txt, SR4)
        Button10.Enabled = False
        TextBox41.Focus()
    End Sub

    ''' <summary>
    ''' Saves a slope record to bp_txt only; unlike the other handlers it writes no point line to a
    ''' coordinate file.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        On Error Resume Next
        If Not (System.IO.File.Exists(LzhRecord.ProjectFilePath)) Then Exit Sub
        Dim SR4 As String
        If BpMode = 1 Then
            SR4 = Xm_name & "项目边坡放样记录"
            Write_Dat(FileSettingsData.bp_txt, SR4)
            SR4 = "坐标X, 坐标Y, 实测H, 桩号, 距中, 水平, 保存时间"
            Write_Dat(FileSettingsData.bp_txt, SR4)
            BpMode = 0
        End If
        ' Values are written as the box text with no number formatting, so they appear in the file
        ' exactly as typed.
        SR4 = "X=" & TextBox77.Text & ",Y=" & TextBox79.Text & ",H=" & TextBox80.Text & ",桩号=" & TextBox75.Text & ",距中=" & TextBox76.Text & ",水平=" & TextBox78.Text & "," & DateString.ToString & "/" & TimeString.ToString
        Write_Dat(FileSettingsData.bp_txt, SR4)
        Button19.Enabled = False
        TextBox77.Focus()
    End Sub

End Class
