' Paints the slope-analysis cross-section in PictureBox5 and reports how far the current point is
' from the designed subgrade and slope. Each paint interpolates Ljk and Lcg for CurrentZh and
' copies the mark arrays into DpAlt and RightDpAlt with those values applied. It then builds a
' subgrade polyline on the side CurrentJz falls on and measures the height difference to it.
' CurrentH against the outer subgrade edge selects the cut files (ditch, slope) or the fill file,
' which yield slope point arrays. One of four scaled views, or a default view, is drawn, results
' go to shared fields and TextBox78, and the working arrays are emptied at the end.
Imports System.Windows.Forms

Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every repaint of PictureBox5, so everything below is recomputed from the shared
    ''' mark, chainage and slope-file data each time the control is invalidated. Besides drawing, it
    ''' writes KgParams, JkCgjsData, HdmYhData, LjCoordinate, BpY, MDH and BPzh, sets
    ''' TextBox78.Text, and can rename slope files on disk. Other code reading those fields sees the
    ''' values from the most recent paint.
    ''' </summary>
    Private Sub PictureBox5_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PictureBox5.Paint
        ' With this statement any runtime error, such as an index past an array bound, a text
        ' field that will not convert to a number, or a file that cannot be opened, moves
        ' execution to the next statement instead of ending the paint. The drawing and the shared
        ' results can therefore be built from whatever values were already in place when the error
        ' happened.
        On Error Resume Next

        ' BpY is cleared first so that a paint which finds no slope intersection does not leave
        ' the previous point's over- or under-excavation value in the shared field.
        BpY = 0

        ' All KgParams members are zeroed before use. Lk and Rk are built below as running sums,
        ' so they must start at zero, and Lcg, Rcg, Lpb and Rpb are set only when a matching mark
        ' or slope record is found in this paint.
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

        ' The interpolated Lcg, Ljk, Rcg and Rjk start at zero. They keep that value when no pair
        ' of chainage records brackets CurrentZh, and a zero Ljk or Rjk then adds no widening to
        ' the marks below.
        JkCgjsData.Lcg = 0
        JkCgjsData.Ljk = 0
        JkCgjsData.Rcg = 0
        JkCgjsData.Rjk = 0

        '定义局部变量
        Dim phs() As Integer
        Dim j As Integer
        Dim LcgJS As Double
        Dim Ljzh1 As Double
        Dim Rate As Double
        Dim RcgJS As Double
        Dim Ljzh2 As Double
        Dim PP2 As String
        Dim PP1 As String
        Dim ljmc As String
        Dim lymc As String
        Dim mGraph4 As Graphics
        Dim zty_y1 As Double
        Dim cir_zdw As Double
        Dim Oy1 As Double
        Dim drawdy As Single
        Dim szj As Integer
        Dim X1 As Integer
        Dim cjkM As Long
        Dim ybm As Boolean
        Dim zty_h As Double
        Dim zty_z As Double
        Dim zty_cy As Boolean
        Dim zty_cz As Boolean
        Dim bj_zh() As Double
        Dim dh As Integer
        Dim zty_bz As String
        Dim Lh0 As Double
        Dim Ly0 As Double
        Dim Rh0 As Double
        Dim Ry0 As Double
        Dim ydH As Double
        Dim ydY As Double
        Dim myPen2 As Pen
        Dim k61 As Integer
        Dim myPen8 As Pen   '原地面线
        Dim GG As Double
        Dim ka As Integer
        Dim i0 As Integer
        Dim myPen7 As Pen   '挖方设计
        Dim kb As Integer
        Dim 脚标 As Integer
        Dim th1 As Double
        Dim th2 As Double
        Dim zty_cg As Double
        Dim bj_point() As Double
        Dim myPen6 As Pen   '防护
        Dim j11 As Double
        Dim j33 As Double
        Dim j22 As Double
        Dim j44 As Double
        Dim dh1 As Integer
        Dim k7 As Integer
        Dim ddy0 As Double
        Dim KG_YY As Double
        Dim dhbz As Integer
        Dim xydbq As Double
        Dim drawdx As Single
        ' bplx records which slope view to draw: 2 is left cut, 3 is left fill, 1 is right cut and
        ' 4 is right fill. It stays 0 when no slope file was read, and it is forced to 5 further
        ' down when too few slope points exist; both 0 and 5 reach Case Else.
        Dim bplx As Integer = 0
        Dim ZTY_Y As Double
        Dim zty_z1 As Double
        Dim cir_xdw As Double
        Dim JGjz As Double
        Dim myPen88 As Pen

        ' GG receives the outer subgrade-edge elevation of the side being worked, and MDH is the
        ' reported height to the intersected slope segment; both start at zero for this paint.
        GG = 0
        MDH = 0

        '绘图准备
        mGraph4 = e.Graphics
        ' The whole surface is cleared on each paint, so nothing from the previous point remains
        ' on screen.
        mGraph4.Clear(Color.Indigo)
        Dim mfont As New Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular)

        Dim mBrush As New SolidBrush(Color.SpringGreen)
        Dim mBrush_2 As New SolidBrush(Color.Yellow)

        myPen6 = New Pen(Color.Yellow, 1)
        myPen7 = New Pen(Color.Red, 1)
        myPen8 = New Pen(Color.Magenta, 1)

        myPen2 = New Pen(Color.SpringGreen, 1)

        ' Text positions are given on a nominal 240 by 137 grid and scaled by these factors. For
        ' example, a 480 by 274 pixel box gives drawdx 2 and drawdy 2, so a label placed at grid x
        ' 60 lands at pixel 120.
        drawdx = PictureBox5.Width / 240
        drawdy = PictureBox5.Height / 137

        szj = 0
        xydbq = 2
        ' The title 边坡分析 (slope analysis) is drawn at grid position (2, 0) in the top-left corner.
        mGraph4.DrawString("边坡分析", mfont, mBrush, xydbq * drawdx, (0 + 0) * drawdy)

        dh = 0
        dh1 = 0
        lymc = ""
        ljmc = ""
        ' bj_point and bj_zh hold outer-edge values for the last stepped mark processed. phs holds
        ' comma positions for the slope-file parser, with slots 1 to 10 in use.
        ReDim bj_point(3)
        ReDim bj_zh(7)
        ybm = False
        zty_cy = False
        zty_cg = 0
        zty_bz = ""
        ReDim phs(10)
        j = 0
        ka = 0
        k61 = 0
        k7 = 0
        i0 = 0
        kb = 0
        ydY = 0
        ydH = 0
        j = 0

        '计算路基关系
        If LeftMarkCount > 0 Then

            ' The scan finds the first left mark whose height is zero and keeps the negative of
            ' its position in LcgJS. The left interpolation below uses that value whenever a
            ' chainage record gives a zero left value. Later zero-height marks are counted but
            ' ignored.
            For szj = 1 To LeftMarkCount
                If Dp.LeftHeights(szj) = 0 Then
                    j = j + 1
                    If j = 1 Then
                        LcgJS = -Dp.LeftPositions(szj)
                    End If
                End If
            Next
        End If
        j = 0
        If RightMarkCount > 0 Then

            ' This is the right-side counterpart. The first zero-height right mark's position is
            ' kept unchanged in RcgJS as the fallback for zero right values.
            For szj = 1 To RightMarkCount
                If RightDp.RightHeights(szj) = 0 Then
                    j = j + 1
                    If j = 1 Then
                        RcgJS = RightDp.RightPositions(szj)
                    End If
                End If
            Next
        End If

        ' Each pass of the loop uses record szj together with record szj+1, so a count of 1 gives
        ' no pairs and the interpolated values stay at zero.
        cjkM = HdmCjkCount

        If cjkM >= 1 Then
            For szj = 1 To cjkM - 1

                ' Both ends of the pair go through ApplyBrokenChainage before they are compared
                ' with CurrentZh.
                Ljzh1 = ApplyBrokenChainage(CgjkDataArray(szj).zh)
                Ljzh2 = ApplyBrokenChainage(CgjkDataArray(szj + 1).zh)

                ' The loop has no Exit For. When CurrentZh sits exactly on a record's chainage,
                ' both neighbouring pairs match and the later pair's values overwrite the earlier
                ' ones.
                If (CurrentZh >= Ljzh1) And (CurrentZh <= Ljzh2) Then
                    ' A pair with equal chainages would divide by zero in the interpolation, so
                    ' all four values are set to zero for it instead.
                    If Ljzh1 = Ljzh2 Then
                        JkCgjsData.Lcg = 0
                        JkCgjsData.Ljk = 0
                        JkCgjsData.Rcg = 0
                        JkCgjsData.Rjk = 0
                    Else
                        ' A zero Lcg in a record means that record has no value of its own, so the
                        ' fallback LcgJS from the first zero-height left mark is used at that end.
                        If CgjkDataArray(szj).Lcg = 0 Then
                            th1 = LcgJS
                        Else
                            th1 = CgjkDataArray(szj).Lcg
                        End If
                        If CgjkDataArray(szj + 1).Lcg = 0 Then
                            th2 = LcgJS
                        Else
                            th2 = CgjkDataArray(szj + 1).Lcg
                        End If
                        ' Linear interpolation by chainage. For example, with Ljzh1 100, Ljzh2
                        ' 120, CurrentZh 105, th1 2 and th2 4, the result is 2 + 2 × 5 / 20 = 2.5.
                        JkCgjsData.Lcg = th1 + (th2 - th1) * (CurrentZh - Ljzh1) / (Ljzh2 - Ljzh1)
                        ' Ljk is interpolated straight from the two records with no fallback, so a
                        ' zero at either end pulls the result toward zero.
                        JkCgjsData.Ljk = CgjkDataArray(szj).Ljk + (CgjkDataArray(szj + 1).Ljk - CgjkDataArray(szj).Ljk) * (CurrentZh - Ljzh1) / (Ljzh2 - Ljzh1)
                        If CgjkDataArray(szj).Rcg = 0 Then
                            th1 = RcgJS
                        Else
                            th1 = CgjkDataArray(szj).Rcg
                        End If
                        If CgjkDataArray(szj + 1).Rcg = 0 Then
                            th2 = RcgJS
                        Else
                            th2 = CgjkDataArray(szj + 1).Rcg
                        End If
                        ' The right side follows the same rule, with RcgJS replacing zero Rcg
                        ' values. Rjk is interpolated directly, like Ljk.
                        JkCgjsData.Rcg = th1 + (th2 - th1) * (CurrentZh - Ljzh1) / (Ljzh2 - Ljzh1)
                        JkCgjsData.Rjk = CgjkDataArray(szj).Rjk + (CgjkDataArray(szj + 1).Rjk - CgjkDataArray(szj).Rjk) * (CurrentZh - Ljzh1) / (Ljzh2 - Ljzh1)
                    End If
                End If
            Next
        Else
            ' With no chainage records at all, nothing is interpolated and both sides get zero
            ' widening and zero replacement values.
            JkCgjsData.Lcg = 0
            JkCgjsData.Ljk = 0
            JkCgjsData.Rcg = 0
            JkCgjsData.Rjk = 0
        End If

        '1左侧====================
        ReDim Preserve DpAlt.LeftDistances(LeftMarkCount)
        ReDim Preserve DpAlt.LeftPositions(LeftMarkCount)
        ReDim Preserve DpAlt.LeftHeights(LeftMarkCount)
        ReDim Preserve DpAlt.LeftLengths(LeftMarkCount)

        j = 0
        If LeftMarkCount > 0 Then

            For szj = 1 To LeftMarkCount
                ' Marks with a positive height are copied unchanged. Only zero-height marks
                ' receive the widening and replacement values.
                If Dp.LeftHeights(szj) > 0 Then
                    DpAlt.LeftDistances(szj) = Dp.LeftDistances(szj)
                    DpAlt.LeftPositions(szj) = Dp.LeftPositions(szj)
                    DpAlt.LeftHeights(szj) = Dp.LeftHeights(szj)
                    DpAlt.LeftLengths(szj) = Dp.LeftLengths(szj)
                Else
                    ' Only the first zero-height left mark is widened by the interpolated Ljk. For
                    ' example, a distance of 3.5 with Ljk 0.5 becomes 4.0, while later zero-height
                    ' marks keep their own distances.
                    j = j + 1
                    If j = 1 Then
                        DpAlt.LeftDistances(szj) = Dp.LeftDistances(szj) + JkCgjsData.Ljk
                    Else
                        DpAlt.LeftDistances(szj) = Dp.LeftDistances(szj)
                    End If
                    ' The position is replaced only for zero-height marks wider than 0.75 and only
                    ' when Lcg is nonzero. The value is negated for the left side: Lcg 2.5 gives a
                    ' stored position of -2.5, matching the sign LcgJS removed above.
                    If Dp.LeftDistances(szj) > 0.75 Then
                        If JkCgjsData.Lcg = 0 Then
                            DpAlt.LeftPositions(szj) = Dp.LeftPositions(szj)
                        Else
                            DpAlt.LeftPositions(szj) = -JkCgjsData.Lcg
                        End If
                    Else
                        DpAlt.LeftPositions(szj) = Dp.LeftPositions(szj)
                    End If
                    DpAlt.LeftHeights(szj) = Dp.LeftHeights(szj)
                    DpAlt.LeftLengths(szj) = Dp.LeftLengths(szj)
                End If
            Next
        End If

        ' The right-side arrays are rebuilt the same way, except that the replacement position is
        ' +Rcg and the widening uses Rjk.
        ReDim Preserve RightDpAlt.RightDistances(RightMarkCount)
        ReDim Preserve RightDpAlt.RightPositions(RightMarkCount)
        ReDim Preserve RightDpAlt.RightHeights(RightMarkCount)
        ReDim Preserve RightDpAlt.RightLengths(RightMarkCount)
        j = 0
        If RightMarkCount > 0 Then

            For szj = 1 To RightMarkCount
                If RightDp.RightHeights(szj) > 0 Then
                    RightDpAlt.RightDistances(szj) = RightDp.RightDistances(szj)
                    RightDpAlt.RightPositions(szj) = RightDp.RightPositions(szj)
                    RightDpAlt.RightHeights(szj) = RightDp.RightHeights(szj)
                    RightDpAlt.RightLengths(szj) = RightDp.RightLengths(szj)
                Else
                    j = j + 1
                    If j = 1 Then
                        ' The widening goes only to the first zero-height right mark, like its
                        ' left counterpart.
                        RightDpAlt.RightDistances(szj) = RightDp.RightDistances(szj) + JkCgjsData.Rjk
                    Else
                        RightDpAlt.RightDistances(szj) = RightDp.RightDistances(szj)
                    End If
                    If RightDp.RightDistances(szj) > 0.75 Then
                        If JkCgjsData.Rcg = 0 Then
                            RightDpAlt.RightPositions(szj) = RightDp.RightPositions(szj)
                        Else
                            RightDpAlt.RightPositions(szj) = JkCgjsData.Rcg
                        End If
                    Else
                        RightDpAlt.RightPositions(szj) = RightDp.RightPositions(szj)
                    End If
                    RightDpAlt.RightLengths(szj) = RightDp.RightLengths(szj)
                    RightDpAlt.RightHeights(szj) = RightDp.RightHeights(szj)
                End If
            Next

        End If

        '2土宽
        If LeftMarkCount > 0 Then
            For szj = 1 To LeftMarkCount
                ' Lk is the total left width and Rk the total right width after widening. For
                ' example, left distances 4.0 and 3.0 give Lk 7.0. Both sums set the default
                ' horizontal scale below.
                KgParams.Lk = KgParams.Lk + DpAlt.LeftDistances(szj)
            Next
        End If
        If RightMarkCount > 0 Then
            For szj = 1 To RightMarkCount
                KgParams.Rk = KgParams.Rk + RightDpAlt.RightDistances(szj)
            Next
        End If

        Dim mBrush_1 As New SolidBrush(Color.Gold)

        ' The centreline is placed at a pixel column proportional to the left share of the total
        ' width. For example, Lk 10, Rk 15 and a width of 500 give column 200. Case Else uses this
        ' value.
        cir_xdw = PictureBox5.Width * KgParams.Lk / (KgParams.Lk + KgParams.Rk)
        ' The default vertical origin is the middle of the box.
        Oy1 = PictureBox5.Height / 2
        myPen88 = New Pen(Color.Magenta, 2)

        ' When HdmLjCount is zero or less, the paint ends here with only the title drawn. The
        ' cleanup at the bottom does not run on this path.
        If HdmLjCount <= 0 Then Exit Sub     '无挖方退出该子程序
        ' Default pixels per metre horizontally, with one metre of margin on each side. For
        ' example, a width of 500 with Lk 10 and Rk 15 gives 500 / 27, about 18.5 px/m.
        Rate = PictureBox5.Width / (KgParams.Rk + KgParams.Lk + 2)
        ' The default vertical scale shows 6 metres over the box height. This is the range Case
        ' Else clamps its marker into.
        cir_zdw = PictureBox5.Height / 6       '控制Y坐标的缩放系数

        dhbz = 1
        脚标 = 0
        zty_cz = False
        zty_z = 0
        zty_h = 0
        ZTY_Y = 0
        ' CurrentZpIndex is the starting height at offset 0. Every polyline height below is this
        ' value plus distance times position divided by 100, plus any step terms.
        JGjz = CurrentZpIndex

        ' A negative CurrentJz sends the work to the left-side polyline and left slope files. Zero
        ' or positive offsets take the right-side branch.
        If CurrentJz < 0 Then
            '属左侧
            If LeftMarkCount > 0 Then

                ' dhbz counts polyline segments. After each mark, points 1 through dhbz+1 form the
                ' left subgrade polyline that the CrossAtY search below walks.
                dhbz = 1
                脚标 = 0

                For szj = 1 To LeftMarkCount

                    ' A mark with positive height is treated as a step. Its polyline points are
                    ' raised by LeftHeights and lowered by LeftLengths.
                    If DpAlt.LeftHeights(szj) > 0 Then     '设计有台阶

                        ' The first stepped mark writes points 1 and 2 at the same offset and
                        ' height, which gives a zero-length first segment, and then leaves dhbz at
                        ' 1.
                        If szj = 1 Then
                            ReDim Preserve LeftLjPoints(2)
                            LeftLjPoints(1).Y = ZTY_Y
                            LeftLjPoints(1).Height = JGjz + DpAlt.LeftHeights(szj) - DpAlt.LeftLengths(szj)
                            LeftLjPoints(2).Y = ZTY_Y
                            LeftLjPoints(2).Height = JGjz + DpAlt.LeftHeights(szj) - DpAlt.LeftLengths(szj)
                        Else
                            dhbz = dhbz + 1
                            ' For a later stepped mark, dhbz first advances and a point is written
                            ' at the current edge with the step height applied.
                            ReDim Preserve LeftLjPoints(dhbz + 1)
                            LeftLjPoints(dhbz + 1).Y = ZTY_Y
                            LeftLjPoints(dhbz + 1).Height = JGjz + DpAlt.LeftHeights(szj) - DpAlt.LeftLengths(szj)
                        End If
                        dhbz = dhbz + 1
                        ReDim Preserve LeftLjPoints(dhbz + 1)
                        LeftLjPoints(dhbz + 1).Y = ZTY_Y - DpAlt.LeftDistances(szj)
                        ' The far end of a stepped mark. With JGjz 100, distance 3.5, position -2,
                        ' height 0.3 and length 0.1, the point lies 3.5 further out at height 100
                        ' - 0.07 + 0.3 - 0.1 = 100.13.
                        LeftLjPoints(dhbz + 1).Height = JGjz + DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 + DpAlt.LeftHeights(szj) - DpAlt.LeftLengths(szj)

                        ' dhbz advances again here. The point it points to is written just below,
                        ' except when this is the last mark and its length is not smaller than its
                        ' height.
                        dhbz = dhbz + 1

                        ' These hold the far edge of the current stepped mark: bj_point without
                        ' step terms, and bj_zh once with height minus length and once with height
                        ' alone.
                        bj_point(2) = ZTY_Y - DpAlt.LeftDistances(szj)
                        bj_point(3) = JGjz + DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100

                        bj_zh(4) = ZTY_Y - DpAlt.LeftDistances(szj)
                        bj_zh(5) = JGjz + DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 + DpAlt.LeftHeights(szj) - DpAlt.LeftLengths(szj)
                        bj_zh(6) = ZTY_Y - DpAlt.LeftDistances(szj)
                        bj_zh(7) = JGjz + DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 + DpAlt.LeftHeights(szj)
                        '原地面
                        If (szj = LeftMarkCount) And (DpAlt.LeftLengths(szj) >= DpAlt.LeftHeights(szj)) Then

                        ElseIf szj = LeftMarkCount Then
                            ReDim Preserve LeftLjPoints(dhbz + 1)
                            LeftLjPoints(dhbz + 1).Y = ZTY_Y - DpAlt.LeftDistances(szj)
                            LeftLjPoints(dhbz + 1).Height = JGjz + DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100
                        Else
                            ReDim Preserve LeftLjPoints(dhbz + 1)
                            LeftLjPoints(dhbz + 1).Y = ZTY_Y - DpAlt.LeftDistances(szj)
                            LeftLjPoints(dhbz + 1).Height = JGjz + DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 + DpAlt.LeftHeights(szj) - DpAlt.LeftLengths(szj)

                        End If
                        ' The running offset moves outward by the mark distance and the running
                        ' height changes by distance times position / 100. For example, 3.5 at -2
                        ' lowers it by 0.07. The next mark starts from this edge.
                        ZTY_Y = ZTY_Y - DpAlt.LeftDistances(szj)
                        JGjz = JGjz + DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100
                    Else      '设计无台阶

                        ' 脚标 makes sure that only the first non-step left mark's position is
                        ' stored in KgParams.Lcg.
                        If 脚标 = 0 Then
                            KgParams.Lcg = DpAlt.LeftPositions(szj)
                            脚标 = 脚标 + 1
                        End If
                        ' A first non-step mark gives a single segment from offset 0 to its far
                        ' edge, both points lowered by LeftLengths, and dhbz stays 1.
                        If szj = 1 Then        '第一段直坡
                            ReDim Preserve LeftLjPoints(2)
                            LeftLjPoints(1).Y = ZTY_Y
                            LeftLjPoints(1).Height = JGjz - DpAlt.LeftLengths(szj)
                            LeftLjPoints(2).Y = ZTY_Y - DpAlt.LeftDistances(szj)
                            LeftLjPoints(2).Height = JGjz + DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 - DpAlt.LeftLengths(szj)
                        Else                  '非第一段直坡

                            ' A later non-step mark adds two points, one at the current edge and
                            ' one at its far edge, so dhbz advances by two.
                            dhbz = dhbz + 1
                            ReDim Preserve LeftLjPoints(dhbz + 1)
                            LeftLjPoints(dhbz + 1).Y = ZTY_Y
                            LeftLjPoints(dhbz + 1).Height = JGjz - DpAlt.LeftLengths(szj)

                            dhbz = dhbz + 1
                            ReDim Preserve LeftLjPoints(dhbz + 1)
                            LeftLjPoints(dhbz + 1).Y = ZTY_Y - DpAlt.LeftDistances(szj)
                            LeftLjPoints(dhbz + 1).Height = JGjz + DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 - DpAlt.LeftLengths(szj)
                        End If
                        ZTY_Y = ZTY_Y - DpAlt.LeftDistances(szj)
                        JGjz = JGjz + DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100
                    End If
                Next

            End If
            ' HdmYhData.Ly and Lh start as the outer subgrade edge. The ditch or slope code below
            ' moves them outward to where the slope begins. ydY and ydH keep the unmoved edge for
            ' drawing the ditch.
            HdmYhData.Ly = ZTY_Y
            HdmYhData.Lh = JGjz

            ydY = HdmYhData.Ly
            ydH = HdmYhData.Lh

            ' GG is the edge height used for the cut/fill test. Ly0 and Lh0 are the edge offset
            ' and the edge height raised by the last mark's height, used when the slope starts
            ' from the top of a step.
            GG = JGjz
            Ly0 = ZTY_Y
            Lh0 = JGjz + DpAlt.LeftHeights(LeftMarkCount)

            ' Each segment of the polyline is passed to CrossAtY with CurrentJz. At the first
            ' segment that returns True, the search stops and the height left in zty_h is used.
            For szj = 1 To dhbz
                zty_cz = CrossAtY(CurrentJz, LeftLjPoints(szj).Y, LeftLjPoints(szj).Height, LeftLjPoints(szj + 1).Y, LeftLjPoints(szj + 1).Height, zty_z, zty_h)

                If (zty_cz = True) Then
                    '求交点
                    Exit For
                End If

            Next szj

            ' LjCoordinate is CurrentH minus the subgrade height under the point, so it is
            ' positive when the point is higher. If no segment matched, the last polyline point's
            ' height is used instead, and zty_h falls back to the outer edge height.
            If (zty_cz = True) Then
                LjCoordinate = CurrentH - zty_h
            Else
                LjCoordinate = CurrentH - LeftLjPoints(dhbz + 1).Height
                zty_h = HdmYhData.Lh
            End If

            ' A point at or above the outer edge height is handled as cut (ditch and cut slope). A
            ' lower point goes to the fill branch.
            If (CurrentH >= GG) Then     '进入路堑内
                '路堑开挖

                '水沟
                If HdmLeftBgCount > 0 Then

                    For szj = 1 To HdmLeftBgCount
                        ' Only ditch ranges whose start and end chainages enclose CurrentZh are
                        ' used. BPzh takes the range start and forms part of the file name.
                        If (CurrentZh >= LeftBg(szj).LjStart) And (CurrentZh <= LeftBg(szj).LjEND) Then
                            BPzh = LeftBg(szj).LjStart
                            ' ResolveLjFilePath fills lymc and ljmc, which are then used to build
                            ' the file paths.
                            ResolveLjFilePath(lymc, ljmc)
                            ' Str adds a leading space to positive numbers, so Trim is needed. For
                            ' example, with ljmc "A1.dat" and BPzh 1250, PP1 ends in
                            ' "lj\A1_1250.lbg" and PP2 in "lj\1250.lbg". The last four characters
                            ' of ljmc are dropped.
                            PP1 = lymc & "lj\" & Strings.Left(ljmc, Len(ljmc) - 4) & "_" & Trim(Str(BPzh)) & ".lbg"
                            PP2 = lymc & "lj\" & Trim(Str(BPzh)) & ".lbg"

                            ' A file under the longer name is copied over the short name, with
                            ' overwrite allowed, and then deleted. After this, only PP2 exists and
                            ' later paints read it directly.
                            If System.IO.File.Exists(PP1) = True Then
                                '存在此文件
                                System.IO.File.Copy(PP1, PP2, True)
                                System.IO.File.Delete(PP1)
                            End If

                            If System.IO.File.Exists(PP2) = True Then
                                '存在此文件

                                j = 0
                                ka = 0
                                '打开数据文件
                                Dim 信息 As IO.StreamReader
                                信息 = New IO.StreamReader(PP2)
                                ' Each line's comma positions are appended to phs and counted in
                                ' j. j is cleared only after a line with exactly seven commas is
                                ' parsed, so counts from a shorter line carry over into the next
                                ' line.
                                While 信息.Peek <> -1
                                    zty_bz = 信息.ReadLine
                                    For cs As Integer = 1 To Len(zty_bz)
                                        If Mid(zty_bz, cs, 1) = "," Then
                                            j = j + 1
                                            phs(j) = cs
                                        End If
                                    Next cs

                                    ' A line with seven commas gives eight fields in the order Ng,
                                    ' Np, B, Wg, Wp, Nd, Bd, Wd. A later valid line overwrites an
                                    ' earlier one, so the last such line in the file is the one
                                    ' used.
                                    If j = 7 Then
                                        LeftBgBj.Ng = Mid(zty_bz, 1, phs(1) - 1)
                                        LeftBgBj.Np = Mid(zty_bz, phs(1) + 1, phs(2) - phs(1) - 1)
                                        LeftBgBj.B = Mid(zty_bz, phs(2) + 1, phs(3) - phs(2) - 1)
                                        LeftBgBj.Wg = Mid(zty_bz, phs(3) + 1, phs(4) - phs(3) - 1)
                                        LeftBgBj.Wp = Mid(zty_bz, phs(4) + 1, phs(5) - phs(4) - 1)
                                        LeftBgBj.Nd = Mid(zty_bz, phs(5) + 1, phs(6) - phs(5) - 1)
                                        LeftBgBj.Bd = Mid(zty_bz, phs(6) + 1, phs(7) - phs(6) - 1)
                                        ' The final field runs from the seventh comma to the end
                                        ' of the line.
                                        LeftBgBj.Wd = Mid(zty_bz, phs(7) + 1, Len(zty_bz) - phs(7))

                                        j = 0

                                    End If
                                End While
                                信息.Close()

                                ' The slope start moves from the edge to the outer top of the
                                ' ditch. For example, with Nd 0, Ng 0.6, Np 1, B 0.4, Wg 0.6 and
                                ' Wp 1, Ly moves 1.6 further left and Lh is unchanged (-0.6 +
                                ' 0.6).
                                ZTY_Y = HdmYhData.Ly
                                JGjz = HdmYhData.Lh

                                HdmYhData.Ly = ZTY_Y + LeftBgBj.Nd - LeftBgBj.Ng * LeftBgBj.Np - LeftBgBj.B - LeftBgBj.Wg * LeftBgBj.Wp
                                HdmYhData.Lh = JGjz - LeftBgBj.Ng + LeftBgBj.Wg

                                ' dh shows that a left ditch file was found and applied. It keeps
                                ' the step-top start below from overriding the ditch result.
                                dh = 1

                            End If
                        End If
                    Next

                End If

                ' With no ditch and a stepped last mark, the cut slope starts from the top of the
                ' step (Ly0, Lh0) rather than from the edge.
                If ((dh = 0) And (DpAlt.LeftHeights(LeftMarkCount) > 0)) Then
                    HdmYhData.Ly = Ly0
                    HdmYhData.Lh = Lh0
                End If

                ' Cut-slope records are read from a .lbp file found the same way as the ditch
                ' file, using the same copy-and-delete step.
                If HdmLeftBpCount > 0 Then
                    bplx = 2
                    For szj = 1 To HdmLeftBpCount
                        If (CurrentZh >= LeftBp(szj).LjStart) And (CurrentZh <= LeftBp(szj).LjEND) Then
                            BPzh = LeftBp(szj).LjStart
                            ResolveLjFilePath(lymc, ljmc)
                            PP1 = lymc & "lj\" & Strings.Left(ljmc, Len(ljmc) - 4) & "_" & Trim(Str(BPzh)) & ".lbp"
                            PP2 = lymc & "lj\" & Trim(Str(BPzh)) & ".lbp"

                            If System.IO.File.Exists(PP1) = True Then
                                '存在此文件
                                System.IO.File.Copy(PP1, PP2, True)
                                System.IO.File.Delete(PP1)
                            End If

                            If System.IO.File.Exists(PP2) = True Then
                                '存在此文件

                                j = 0
                                ka = 0
                                '打开数据文件
                                Dim 信息 As IO.StreamReader
                                信息 = New IO.StreamReader(PP2)
                                While 信息.Peek <> -1
                                    zty_bz = 信息.ReadLine

                                    For cs As Integer = 1 To Len(zty_bz)
                                        If Mid(zty_bz, cs, 1) = "," Then
                                            j = j + 1
                                            phs(j) = cs
                                        End If
                                    Next cs
                                    ' A line with exactly two commas is one slope record: a
                                    ' horizontal width KValue, a rise HValue and a ratio Pb. Each
                                    ' record appends to LeftBpBj.
                                    If j = 2 Then
                                        ka = ka + 1
                                        ReDim Preserve LeftBpBj(ka)
                                        With LeftBpBj(ka)
                                            .KValue = Mid(zty_bz, 1, phs(1) - 1)
                                            .HValue = Mid(zty_bz, phs(1) + 1, phs(2) - phs(1) - 1)
                                            .Pb = Mid(zty_bz, phs(2) + 1, Len(zty_bz) - phs(2))
                                        End With
                                        j = 0
                                    End If

                                    ' The first record starts from the slope start in HdmYhData
                                    ' and resets i0. Each record first adds a level point KValue
                                    ' further out at the current height. Only the first record's
                                    ' ratio goes into KgParams.Lpb.
                                    If ka = 1 Then
                                        i0 = 1
                                        ZTY_Y = HdmYhData.Ly
                                        JGjz = HdmYhData.Lh
                                        ZTY_Y = ZTY_Y - LeftBpBj(ka).KValue
                                        ReDim Preserve LeftPoints(i0)
                                        LeftPoints(i0).Y = ZTY_Y
                                        LeftPoints(i0).Height = JGjz
                                        KgParams.Lpb = LeftBpBj(ka).Pb
                                    Else
                                        i0 = i0 + 1
                                        ZTY_Y = ZTY_Y - LeftBpBj(ka).KValue
                                        ReDim Preserve LeftPoints(i0)
                                        LeftPoints(i0).Y = ZTY_Y
                                        LeftPoints(i0).Height = JGjz
                                    End If
                                    '台坡
                                    i0 = i0 + 1
                                    ReDim Preserve LeftPoints(i0)
                                    LeftPoints(i0).Y = ZTY_Y - LeftBpBj(ka).HValue * LeftBpBj(ka).Pb
                                    LeftPoints(i0).Height = JGjz + LeftBpBj(ka).HValue
                                    ZTY_Y = ZTY_Y - LeftBpBj(ka).HValue * LeftBpBj(ka).Pb
                                    JGjz = JGjz + LeftBpBj(ka).HValue

                                End While
                                信息.Close()

                                ' dh is set again here, but the step-top test above has already
                                ' run.
                                dh = 1
                            End If
                        End If
                    Next

                End If

            Else    '进入路堑外

                ' In fill, the slope always starts at the edge or step top (Ly0, Lh0). No ditch is
                ' read on this side.
                HdmYhData.Ly = Ly0
                HdmYhData.Lh = Lh0
                If HdmLeftTfCount > 0 Then
                    ' Fill-slope records from the .ltf file are laid out like the cut records,
                    ' except that each rise goes downward.
                    bplx = 3

                    For szj = 1 To HdmLeftTfCount
                        If (CurrentZh >= LeftTfBp(szj).LjStart) And (CurrentZh <= LeftTfBp(szj).LjEND) Then
                            BPzh = LeftTfBp(szj).LjStart
                            ResolveLjFilePath(lymc, ljmc)
                            PP1 = lymc & "lj\" & Strings.Left(ljmc, Len(ljmc) - 4) & "_" & Trim(Str(BPzh)) & ".ltf"
                            PP2 = lymc & "lj\" & Trim(Str(BPzh)) & ".ltf"

                            If System.IO.File.Exists(PP1) = True Then
                                '存在此文件
                                System.IO.File.Copy(PP1, PP2, True)
                                System.IO.File.Delete(PP1)
                            End If

                            If System.IO.File.Exists(PP2) = True Then
                                '存在此文件

                                j = 0
                                ka = 0
                                '打开数据文件
                                Dim 信息 As IO.StreamReader
                                信息 = New IO.StreamReader(PP2)
                                While 信息.Peek <> -1
                                    zty_bz = 信息.ReadLine

                                    For cs As Integer = 1 To Len(zty_bz)
                                        If Mid(zty_bz, cs, 1) = "," Then
                                            j = j + 1
                                            phs(j) = cs
                                        End If
                                    Next cs
                                    If j = 2 Then
                                        ka = ka + 1
                                        ReDim Preserve LeftTbpBj(ka)
                                        With LeftTbpBj(ka)
                                            .KValue = Mid(zty_bz, 1, phs(1) - 1)
                                            .HValue = Mid(zty_bz, phs(1) + 1, phs(2) - phs(1) - 1)
                                            .Pb = Mid(zty_bz, phs(2) + 1, Len(zty_bz) - phs(2))
                                        End With
                                        j = 0
                                    End If

                                    If ka = 1 Then
                                        i0 = 1
                                        ZTY_Y = HdmYhData.Ly
                                        JGjz = HdmYhData.Lh
                                        ZTY_Y = ZTY_Y - LeftTbpBj(ka).KValue
                                        ReDim Preserve LeftPoints(i0)
                                        LeftPoints(i0).Y = ZTY_Y
                                        LeftPoints(i0).Height = JGjz
                                        KgParams.Lpb = LeftTbpBj(ka).Pb
                                    Else
                                        i0 = i0 + 1
                                        ZTY_Y = ZTY_Y - LeftTbpBj(ka).KValue
                                        ReDim Preserve LeftPoints(i0)
                                        LeftPoints(i0).Y = ZTY_Y
                                        LeftPoints(i0).Height = JGjz
                                    End If
                                    i0 = i0 + 1
                                    ReDim Preserve LeftPoints(i0)
                                    LeftPoints(i0).Y = ZTY_Y - LeftTbpBj(ka).HValue * LeftTbpBj(ka).Pb
                                    ' The fill rise drops HValue, so the points descend outward.
                                    ' For example, from (-14, 100) with H 6 and Pb 1.5, the next
                                    ' point is (-23, 94).
                                    LeftPoints(i0).Height = JGjz - LeftTbpBj(ka).HValue
                                    ZTY_Y = ZTY_Y - LeftTbpBj(ka).HValue * LeftTbpBj(ka).Pb
                                    JGjz = JGjz - LeftTbpBj(ka).HValue
                                End While
                                信息.Close()

                            End If
                        End If
                    Next szj

                End If
            End If
        Else

            ' For zero or positive CurrentJz, the right polyline is built the same way as the
            ' left, with offsets growing in the positive direction.
            If RightMarkCount > 0 Then

                ' The right side resets the running offset and height itself instead of relying on
                ' the assignments made before the side test.
                ZTY_Y = 0
                JGjz = CurrentZpIndex

                dhbz = 1

                脚标 = 0

                For szj = 1 To RightMarkCount

                    If RightDpAlt.RightHeights(szj) > 0 Then     '设计有台阶

                        If szj = 1 Then
                            ReDim Preserve RightLjPoints(2)
                            RightLjPoints(1).Y = ZTY_Y
                            RightLjPoints(1).Height = JGjz + RightDpAlt.RightHeights(szj) - RightDpAlt.RightLengths(szj)
                            RightLjPoints(2).Y = ZTY_Y
                            RightLjPoints(2).Height = JGjz + RightDpAlt.RightHeights(szj) - RightDpAlt.RightLengths(szj)
                        Else
                            dhbz = dhbz + 1
                            ReDim Preserve RightLjPoints(dhbz + 1)
                            RightLjPoints(dhbz + 1).Y = ZTY_Y
                            RightLjPoints(dhbz + 1).Height = JGjz + RightDpAlt.RightHeights(szj) - RightDpAlt.RightLengths(szj)
                        End If
                        dhbz = dhbz + 1
                        ReDim Preserve RightLjPoints(dhbz + 1)
                        RightLjPoints(dhbz + 1).Y = ZTY_Y + RightDpAlt.RightDistances(szj)
                        RightLjPoints(dhbz + 1).Height = JGjz + RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 + RightDpAlt.RightHeights(szj) - RightDpAlt.RightLengths(szj)

                        dhbz = dhbz + 1

                        '原地面
                        If (szj = RightMarkCount) And (RightDpAlt.RightLengths(szj) >= RightDpAlt.RightHeights(szj)) Then

                        ElseIf szj = RightMarkCount Then
                            ReDim Preserve RightLjPoints(dhbz + 1)
                            RightLjPoints(dhbz + 1).Y = ZTY_Y + RightDpAlt.RightDistances(szj)
                            RightLjPoints(dhbz + 1).Height = JGjz + RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100
                        Else
                            ReDim Preserve RightLjPoints(dhbz + 1)
                            RightLjPoints(dhbz + 1).Y = ZTY_Y + RightDpAlt.RightDistances(szj)
                            RightLjPoints(dhbz + 1).Height = JGjz + RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 + RightDpAlt.RightHeights(szj) - RightDpAlt.RightLengths(szj)

                        End If
                        ZTY_Y = ZTY_Y + RightDpAlt.RightDistances(szj)
                        JGjz = JGjz + RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100
                    Else      '设计无台阶

                        ' Only the first non-step right mark's position is stored in KgParams.Rcg.
                        If 脚标 = 0 Then
                            KgParams.Rcg = RightDpAlt.RightPositions(szj)
                            脚标 = 脚标 + 1
                        End If
                        If szj = 1 Then        '第一段直坡
                            ReDim Preserve RightLjPoints(2)
                            RightLjPoints(1).Y = ZTY_Y
                            RightLjPoints(1).Height = JGjz - RightDpAlt.RightLengths(szj)
                            RightLjPoints(2).Y = ZTY_Y + RightDpAlt.RightDistances(szj)
                            RightLjPoints(2).Height = JGjz + RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 - RightDpAlt.RightLengths(szj)
                        Else                  '非第一段直坡
                            dhbz = dhbz + 1
                            ReDim Preserve RightLjPoints(dhbz + 1)
                            RightLjPoints(dhbz + 1).Y = ZTY_Y
                            RightLjPoints(dhbz + 1).Height = JGjz - RightDpAlt.RightLengths(szj)

                            dhbz = dhbz + 1
                            ReDim Preserve RightLjPoints(dhbz + 1)
                            RightLjPoints(dhbz + 1).Y = ZTY_Y + RightDpAlt.RightDistances(szj)
                            RightLjPoints(dhbz + 1).Height = JGjz + RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 - RightDpAlt.RightLengths(szj)

                        End If
                        ZTY_Y = ZTY_Y + RightDpAlt.RightDistances(szj)
                        JGjz = JGjz + RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100

                    End If
                Next szj
            End If

            '求路面点
            HdmYhData.Ry = ZTY_Y
            HdmYhData.Rh = JGjz

            For szj = 1 To dhbz
                zty_cz = CrossAtY(CurrentJz, RightLjPoints(szj).Y, RightLjPoints(szj).Height, RightLjPoints(szj + 1).Y, RightLjPoints(szj + 1).Height, zty_z, zty_h)
                If (zty_cz = True) Then
                    '求交点
                    Exit For
                End If

            Next szj

            If (zty_cz = True) Then
                LjCoordinate = CurrentH - zty_h
            Else
                LjCoordinate = CurrentH - RightLjPoints(dhbz + 1).Height
                zty_h = HdmYhData.Rh
            End If

            ' The edge is written again after the search. The search does not change ZTY_Y or
            ' JGjz, so these are the same values.
            HdmYhData.Ry = ZTY_Y
            HdmYhData.Rh = JGjz

            ydY = HdmYhData.Ry
            ydH = HdmYhData.Rh

            ' GG, Ry0 and Rh0 have the same meaning as their left counterparts.
            GG = JGjz
            Ry0 = ZTY_Y
            Rh0 = JGjz + RightDpAlt.RightHeights(RightMarkCount)

            ' dhbz is reset here and has no further use in this branch.
            dhbz = 1
            If (CurrentH >= GG) Then     '进入路堑内
                '路堑开挖

                '水沟
                If HdmRightBgCount > 0 Then
                    For szj = 1 To HdmRightBgCount
                        If (CurrentZh >= RightBg(szj).LjStart) And (CurrentZh <= RightBg(szj).LjEND) Then
                            BPzh = RightBg(szj).LjStart
                            ResolveLjFilePath(lymc, ljmc)
                            PP1 = lymc & "lj\" & Strings.Left(ljmc, Len(ljmc) - 4) & "_" & Trim(Str(BPzh)) & ".rbg"
                            PP2 = lymc & "lj\" & Trim(Str(BPzh)) & ".rbg"

                            If System.IO.File.Exists(PP1) = True Then
                                '存在此文件
                                System.IO.File.Copy(PP1, PP2, True)
                                System.IO.File.Delete(PP1)
                            End If

                            If System.IO.File.Exists(PP2) = True Then
                                '存在此文件

                                j = 0
                                ka = 0

                                '打开数据文件
                                Dim 信息 As IO.StreamReader
                                信息 = New IO.StreamReader(PP2)
                                While 信息.Peek <> -1
                                    zty_bz = 信息.ReadLine

                                    For cs As Integer = 1 To Len(zty_bz)
                                        If Mid(zty_bz, cs, 1) = "," Then
                                            j = j + 1
                                            phs(j) = cs
                                        End If
                                    Next cs

                                    If j = 7 Then

                                        RightBgBj.Ng = Mid(zty_bz, 1, phs(1) - 1)
                                        RightBgBj.Np = Mid(zty_bz, phs(1) + 1, phs(2) - phs(1) - 1)
                                        RightBgBj.B = Mid(zty_bz, phs(2) + 1, phs(3) - phs(2) - 1)
                                        RightBgBj.Wg = Mid(zty_bz, phs(3) + 1, phs(4) - phs(3) - 1)
                                        RightBgBj.Wp = Mid(zty_bz, phs(4) + 1, phs(5) - phs(4) - 1)
                                        RightBgBj.Nd = Mid(zty_bz, phs(5) + 1, phs(6) - phs(5) - 1)
                                        RightBgBj.Bd = Mid(zty_bz, phs(6) + 1, phs(7) - phs(6) - 1)
                                        RightBgBj.Wd = Mid(zty_bz, phs(7) + 1, Len(zty_bz) - phs(7))

                                        j = 0

                                    End If
                                End While
                                信息.Close()

                                ZTY_Y = HdmYhData.Ry
                                JGjz = HdmYhData.Rh

                                ' On the right, the ditch terms are added to the offset. The same
                                ' example values as on the left (Ng 0.6, Np 1, B 0.4, Wg 0.6, Wp
                                ' 1, Nd 0) move Ry 1.6 outward, and Rh is unchanged.
                                HdmYhData.Ry = ZTY_Y - RightBgBj.Nd + RightBgBj.Ng * RightBgBj.Np + RightBgBj.B + RightBgBj.Wg * RightBgBj.Wp
                                HdmYhData.Rh = JGjz - RightBgBj.Ng + RightBgBj.Wg

                                dh1 = 1
                            End If
                        End If
                    Next

                End If
                ' With no right ditch and a stepped last mark, the right cut slope starts at the
                ' step top.
                If ((dh1 = 0) And (RightDpAlt.RightHeights(RightMarkCount) > 0)) Then
                    HdmYhData.Ry = Ry0
                    HdmYhData.Rh = Rh0
                End If

                If HdmRightBpCount > 0 Then
                    ' The right cut slope is read from the .rbp file into RightBpBj and
                    ' RightPoints, with kb as the point count.
                    bplx = 1
                    For szj = 1 To HdmRightBpCount
                        If (CurrentZh >= RightBp(szj).LjStart) And (CurrentZh <= RightBp(szj).LjEND) Then
                            BPzh = RightBp(szj).LjStart
                            ResolveLjFilePath(lymc, ljmc)
                            PP1 = lymc & "lj\" & Strings.Left(ljmc, Len(ljmc) - 4) & "_" & Trim(Str(BPzh)) & ".rbp"
                            PP2 = lymc & "lj\" & Trim(Str(BPzh)) & ".rbp"

                            If System.IO.File.Exists(PP1) = True Then
                                '存在此文件
                                System.IO.File.Copy(PP1, PP2, True)
                                System.IO.File.Delete(PP1)
                            End If

                            If System.IO.File.Exists(PP2) = True Then
                                '存在此文件

                                j = 0
                                ka = 0
                                '打开数据文件
                                Dim 信息 As IO.StreamReader
                                信息 = New IO.StreamReader(PP2)
                                While 信息.Peek <> -1
                                    zty_bz = 信息.ReadLine

                                    For cs As Integer = 1 To Len(zty_bz)
                                        If Mid(zty_bz, cs, 1) = "," Then
                                            j = j + 1
                                            phs(j) = cs
                                        End If
                                    Next cs
                                    If j = 2 Then
                                        ka = ka + 1
                                        ReDim Preserve RightBpBj(ka)
                                        With RightBpBj(ka)
                                            .KValue = Mid(zty_bz, 1, phs(1) - 1)
                                            .HValue = Mid(zty_bz, phs(1) + 1, phs(2) - phs(1) - 1)
                                            .Pb = Mid(zty_bz, phs(2) + 1, Len(zty_bz) - phs(2))
                                        End With
                                        j = 0
                                    End If

                                    If ka = 1 Then
                                        kb = 1
                                        ZTY_Y = HdmYhData.Ry
                                        JGjz = HdmYhData.Rh
                                        ' Right offsets grow, so the berm width KValue is added.
                                        ZTY_Y = ZTY_Y + RightBpBj(ka).KValue
                                        ReDim Preserve RightPoints(kb)
                                        RightPoints(kb).Y = ZTY_Y
                                        RightPoints(kb).Height = JGjz
                                        KgParams.Rpb = RightBpBj(ka).Pb
                                    Else
                                        kb = kb + 1
                                        ZTY_Y = ZTY_Y + RightBpBj(ka).KValue
                                        ReDim Preserve RightPoints(kb)
                                        RightPoints(kb).Y = ZTY_Y
                                        RightPoints(kb).Height = JGjz
                                    End If
                                    '台坡
                                    kb = kb + 1
                                    ReDim Preserve RightPoints(kb)
                                    ' For example, from (14, 100) with H 8 and Pb 1.5, the next
                                    ' point is (26, 108).
                                    RightPoints(kb).Y = ZTY_Y + RightBpBj(ka).HValue * RightBpBj(ka).Pb
                                    RightPoints(kb).Height = JGjz + RightBpBj(ka).HValue
                                    ZTY_Y = ZTY_Y + RightBpBj(ka).HValue * RightBpBj(ka).Pb
                                    JGjz = JGjz + RightBpBj(ka).HValue
                                End While
                                信息.Close()
                            End If
                        End If
                    Next

                End If

            Else    '进入路堑外

                ' The right fill starts at the edge or step top, and no ditch is read.
                HdmYhData.Ry = Ry0
                HdmYhData.Rh = Rh0

                If HdmRightTfCount > 0 Then
                    bplx = 4

                    For szj = 1 To HdmRightTfCount
                        If (CurrentZh >= RightTfBp(szj).LjStart) And (CurrentZh <= RightTfBp(szj).LjEND) Then
                            BPzh = RightTfBp(szj).LjStart
                            ResolveLjFilePath(lymc, ljmc)
                            PP1 = lymc & "lj\" & Strings.Left(ljmc, Len(ljmc) - 4) & "_" & Trim(Str(BPzh)) & ".rtf"
                            PP2 = lymc & "lj\" & Trim(Str(BPzh)) & ".rtf"

                            If System.IO.File.Exists(PP1) = True Then
                                '存在此文件
                                System.IO.File.Copy(PP1, PP2, True)
                                System.IO.File.Delete(PP1)
                            End If

                            If System.IO.File.Exists(PP2) = True Then
                                '存在此文件

                                j = 0
                                ka = 0
                                '打开数据文件
                                Dim 信息 As IO.StreamReader
                                信息 = New IO.StreamReader(PP2)
                                While 信息.Peek <> -1
                                    zty_bz = 信息.ReadLine

                                    For cs As Integer = 1 To Len(zty_bz)
                                        If Mid(zty_bz, cs, 1) = "," Then
                                            j = j + 1
                                            phs(j) = cs
                                        End If
                                    Next cs
                                    If j = 2 Then
                                        ka = ka + 1
                                        ReDim Preserve RightTbpBj(ka)
                                        With RightTbpBj(ka)
                                            .KValue = Mid(zty_bz, 1, phs(1) - 1)
                                            .HValue = Mid(zty_bz, phs(1) + 1, phs(2) - phs(1) - 1)
                                            .Pb = Mid(zty_bz, phs(2) + 1, Len(zty_bz) - phs(2))
                                        End With
                                        j = 0
                                    End If

                                    If ka = 1 Then
                                        kb = 1
                                        ZTY_Y = HdmYhData.Ry
                                        JGjz = HdmYhData.Rh
                                        ZTY_Y = ZTY_Y + RightTbpBj(ka).KValue
                                        ReDim Preserve RightPoints(kb)
                                        RightPoints(kb).Y = ZTY_Y
                                        RightPoints(kb).Height = JGjz
                                        KgParams.Rpb = RightTbpBj(ka).Pb
                                    Else
                                        kb = kb + 1
                                        ZTY_Y = ZTY_Y + RightTbpBj(ka).KValue
                                        ReDim Preserve RightPoints(kb)
                                        RightPoints(kb).Y = ZTY_Y
                                        RightPoints(kb).Height = JGjz
                                    End If
                                    kb = kb + 1
                                    ReDim Preserve RightPoints(kb)
                                    RightPoints(kb).Y = ZTY_Y + RightTbpBj(ka).HValue * RightTbpBj(ka).Pb
                                    ' The right fill rise descends. For example, from (14, 100)
                                    ' with H 6 and Pb 1.5, the next point is (23, 94).
                                    RightPoints(kb).Height = JGjz - RightTbpBj(ka).HValue
                                    ZTY_Y = ZTY_Y + RightTbpBj(ka).HValue * RightTbpBj(ka).Pb
                                    JGjz = JGjz - RightTbpBj(ka).HValue
                                End While
                                信息.Close()

                            End If
                        End If
                    Next szj

                End If
            End If
        End If

        ' The marker defaults to the point's offset and its height above or below the subgrade.
        ' Each view clamps these before drawing.
        zty_z1 = CurrentJz
        zty_y1 = LjCoordinate
        j11 = 0
        j22 = 0
        j33 = 0
        j44 = 0
        X1 = 0
        ' A slope view needs at least two points, which make one segment. A side with one point or
        ' none, including a missing file or no matching range, is sent to the default view.
        If ((bplx = 1) And (kb <= 1)) Then bplx = 5
        If ((bplx = 2) And (i0 <= 1)) Then bplx = 5
        If ((bplx = 3) And (i0 <= 1)) Then bplx = 5
        If ((bplx = 4) And (kb <= 1)) Then bplx = 5

        ' Cases 1 to 4 rescale the view to fit the slope on the point's side. Case Else keeps the
        ' width-based scale and shows the warning text.
        Select Case bplx
            Case 1
                '比例
                '考虑原地面
                KG_YY = RightPoints(kb).Y
                ddy0 = RightPoints(kb).Height - RightPoints(1).Height
                Rate = PictureBox5.Width / (KG_YY + 4)
                ' The box shows ddy0 + 6 metres. Oy1 is the row where the CurrentZpIndex height is
                ' drawn, with ddy0 + 2 metres above it and 4 metres below. Screen y is Oy1 -
                ' (height - CurrentZpIndex) × cir_zdw.
                cir_zdw = PictureBox5.Height / (ddy0 + 6)
                cir_xdw = 2 * Rate
                Oy1 = (ddy0 + 2) * cir_zdw

                ' The marker is kept from going past the outermost slope point, so it stays inside
                ' the scaled view.
                If zty_z1 > RightPoints(kb).Y Then zty_z1 = RightPoints(kb).Y

                ' The marker height is capped so that it does not rise past the top slope point.
                If zty_y1 > (RightPoints(kb).Height - zty_h) Then
                    zty_y1 = RightPoints(kb).Height - zty_h
                End If

                ' The centreline is drawn in yellow from the CurrentZpIndex row up to the height
                ' of the top slope point.
                mGraph4.DrawLine(myPen6, CInt(cir_xdw), CInt(Oy1), CInt(cir_xdw), CInt(-(RightPoints(kb).Height - CurrentZpIndex) * cir_zdw + Oy1))

                ' The label 中线 (centreline) is placed just right of the line, slightly below its
                ' top.
                mGraph4.DrawString("中线", mfont, mBrush_2, (cir_xdw + 3) * drawdx, (-(RightPoints(kb).Height - CurrentZpIndex) * cir_zdw + Oy1 + 18) * drawdy)
                ' A 0.15 m circle around the measured point is drawn as 360 one-degree chords in
                ' metre units. It appears as an ellipse whenever Rate and cir_zdw differ.
                For X1 = 0 To 359
                    j11 = zty_z1 + 0.15 * Math.Cos(X1 * Math.PI / 180)
                    j22 = CurrentH - CurrentZpIndex + 0.15 * Math.Sin(X1 * Math.PI / 180)
                    j33 = zty_z1 + 0.15 * Math.Cos((X1 + 1) * Math.PI / 180)
                    j44 = CurrentH - CurrentZpIndex + 0.15 * Math.Sin((X1 + 1) * Math.PI / 180)
                    mGraph4.DrawLine(myPen2, CInt(j11 * Rate + cir_xdw), CInt(-j22 * cir_zdw + Oy1), CInt(j33 * Rate + cir_xdw), CInt(-j44 * cir_zdw + Oy1))
                Next

                ' A vertical line joins the point to the subgrade height found under it (zty_h).
                mGraph4.DrawLine(myPen2, CInt(zty_z1 * Rate + cir_xdw), CInt(-(CurrentH - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))

                '标志
                If zty_y1 >= 0 Then
                    mGraph4.DrawLine(myPen6, CInt((-0.3 + zty_z1) * Rate + cir_xdw), CInt(-0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                    mGraph4.DrawLine(myPen6, CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt((0.3 + zty_z1) * Rate + cir_xdw), CInt(-0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                Else
                    mGraph4.DrawLine(myPen6, CInt((-0.3 + zty_z1) * Rate + cir_xdw), CInt(0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                    mGraph4.DrawLine(myPen6, CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt((0.3 + zty_z1) * Rate + cir_xdw), CInt(0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                End If

                ' The label shows the absolute LjCoordinate to three decimals: 到路基下 (to subgrade,
                ' below) when the point is at or above, and 到路基上 (to subgrade, above) otherwise.
                If LjCoordinate >= 0 Then
                    mGraph4.DrawString("到路基下:" & Format(Math.Abs(LjCoordinate), "##########0.000") & " m", mfont, mBrush, PictureBox5.Width / 2 + 15 * drawdx, 1 * drawdy)
                Else
                    mGraph4.DrawString("到路基上:" & Format(Math.Abs(LjCoordinate), "##########0.000") & " m", mfont, mBrush, CInt(PictureBox5.Width / 2) + 15 * drawdx, 1 * drawdy)
                End If

                ' ZTY_Y and JGjz now serve as pixel cursors that trace the design profile outward
                ' from the centreline pixel. The left profile moves left and the right profile
                ' moves right.
                ZTY_Y = cir_xdw
                JGjz = Oy1
                If LeftMarkCount > 0 Then
                    For szj = 1 To LeftMarkCount
                        ' A stepped mark is drawn as a riser (except on the first mark), the top
                        ' line raised by its height, and a drop back to the plain grade at its far
                        ' end.
                        If DpAlt.LeftHeights(szj) > 0 Then     '设计有台阶
                            If szj > 1 Then
                                mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + JGjz))
                            End If
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            ' When the length is positive, a magenta outline is drawn lowered by
                            ' that length: a vertical at the start, a parallel line, and a
                            ' vertical at the far end.
                            If DpAlt.LeftLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ' The pixel cursor moves by the mark distance times Rate, and up or
                            ' down by its grade times cir_zdw. A negative position therefore moves
                            ' the line down the screen.
                            ZTY_Y = ZTY_Y - DpAlt.LeftDistances(szj) * Rate
                            JGjz = JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw
                        Else      '设计无台阶
                            ' A non-step mark is a single red line. Any non-positive height still
                            ' shifts its far end.
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            If DpAlt.LeftLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y - DpAlt.LeftDistances(szj) * Rate
                            JGjz = JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw
                        End If
                    Next
                End If
                ' The right profile starts again from the centreline pixel and mirrors the left,
                ' adding distances instead of subtracting them.
                ZTY_Y = cir_xdw
                JGjz = Oy1
                If RightMarkCount > 0 Then
                    For szj = 1 To RightMarkCount
                        If RightDpAlt.RightHeights(szj) > 0 Then     '设计有台阶
                            If szj > 1 Then
                                mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + JGjz))
                            End If
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            If RightDpAlt.RightLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y + RightDpAlt.RightDistances(szj) * Rate
                            JGjz = JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw
                        Else      '设计无台阶
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            If RightDpAlt.RightLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y + RightDpAlt.RightDistances(szj) * Rate
                            JGjz = JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw
                        End If
                    Next
                End If

                ' The ditch outline is drawn only when a right ditch range contains CurrentZh and
                ' its file exists. It uses the RightBgBj values parsed earlier in this paint.
                If HdmRightBgCount > 0 Then
                    '水沟
                    For szj = 1 To HdmRightBgCount
                        If (CurrentZh >= RightBg(szj).LjStart) And (CurrentZh <= RightBg(szj).LjEND) Then
                            BPzh = RightBg(szj).LjStart
                            ResolveLjFilePath(lymc, ljmc)
                            PP1 = lymc & "lj\" & Strings.Left(ljmc, Len(ljmc) - 4) & "_" & Trim(Str(BPzh)) & ".rbg"
                            PP2 = lymc & "lj\" & Trim(Str(BPzh)) & ".rbg"

                            If System.IO.File.Exists(PP1) = True Then
                                '存在此文件
                                System.IO.File.Copy(PP1, PP2, True)
                                System.IO.File.Delete(PP1)
                            End If

                            If System.IO.File.Exists(PP2) = True Then
                                '存在此文件

                                ZTY_Y = ydY
                                JGjz = ydH
                                ' Seven red lines: the first three stay Ng - Bd below the edge and
                                ' reach toward the ditch's outer top, and the last four return
                                ' through the channel bottom at depth Ng to the edge offset less
                                ' Nd.
                                mGraph4.DrawLine(myPen7, CInt(ZTY_Y * Rate + cir_xdw), CInt(Oy1 - (JGjz - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y + (RightBgBj.Ng - RightBgBj.Bd) * RightBgBj.Np) * Rate + cir_xdw), CInt(Oy1 - (JGjz - (RightBgBj.Ng - RightBgBj.Bd) - CurrentZpIndex) * cir_zdw))
                                mGraph4.DrawLine(myPen7, CInt((ZTY_Y + (RightBgBj.Ng - RightBgBj.Bd) * RightBgBj.Np) * Rate + cir_xdw), CInt(Oy1 - (JGjz - (RightBgBj.Ng - RightBgBj.Bd) - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y - RightBgBj.Nd + RightBgBj.Ng * RightBgBj.Np + RightBgBj.B + RightBgBj.Wg * RightBgBj.Wp - RightBgBj.Wd - (RightBgBj.Wg - RightBgBj.Bd) * RightBgBj.Wp) * Rate + cir_xdw), CInt(Oy1 - (JGjz - (RightBgBj.Ng - RightBgBj.Bd) - CurrentZpIndex) * cir_zdw))
                                mGraph4.DrawLine(myPen7, CInt((ZTY_Y - RightBgBj.Nd + RightBgBj.Ng * RightBgBj.Np + RightBgBj.B + RightBgBj.Wg * RightBgBj.Wp - RightBgBj.Wd - (RightBgBj.Wg - RightBgBj.Bd) * RightBgBj.Wp) * Rate + cir_xdw), CInt(Oy1 - (JGjz - (RightBgBj.Ng - RightBgBj.Bd) - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y - RightBgBj.Nd + RightBgBj.Ng * RightBgBj.Np + RightBgBj.B + RightBgBj.Wg * RightBgBj.Wp - RightBgBj.Wd) * Rate + cir_xdw), CInt(Oy1 - (JGjz - RightBgBj.Ng + RightBgBj.Wg - CurrentZpIndex) * cir_zdw))
                                mGraph4.DrawLine(myPen7, CInt((ZTY_Y - RightBgBj.Nd + RightBgBj.Ng * RightBgBj.Np + RightBgBj.B + RightBgBj.Wg * RightBgBj.Wp - RightBgBj.Wd) * Rate + cir_xdw), CInt(Oy1 - (JGjz - RightBgBj.Ng + RightBgBj.Wg - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y - RightBgBj.Nd + RightBgBj.Ng * RightBgBj.Np + RightBgBj.B + RightBgBj.Wg * RightBgBj.Wp) * Rate + cir_xdw), CInt(Oy1 - (JGjz - RightBgBj.Ng + RightBgBj.Wg - CurrentZpIndex) * cir_zdw))
                                mGraph4.DrawLine(myPen7, CInt((ZTY_Y - RightBgBj.Nd + RightBgBj.Ng * RightBgBj.Np + RightBgBj.B + RightBgBj.Wg * RightBgBj.Wp) * Rate + cir_xdw), CInt(Oy1 - (JGjz - RightBgBj.Ng + RightBgBj.Wg - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y - RightBgBj.Nd + RightBgBj.Ng * RightBgBj.Np + RightBgBj.B) * Rate + cir_xdw), CInt(Oy1 - (JGjz - RightBgBj.Ng - CurrentZpIndex) * cir_zdw))
                                mGraph4.DrawLine(myPen7, CInt((ZTY_Y - RightBgBj.Nd + RightBgBj.Ng * RightBgBj.Np + RightBgBj.B) * Rate + cir_xdw), CInt(Oy1 - (JGjz - RightBgBj.Ng - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y - RightBgBj.Nd + RightBgBj.Ng * RightBgBj.Np) * Rate + cir_xdw), CInt(Oy1 - (JGjz - RightBgBj.Ng - CurrentZpIndex) * cir_zdw))
                                mGraph4.DrawLine(myPen7, CInt((ZTY_Y - RightBgBj.Nd + RightBgBj.Ng * RightBgBj.Np) * Rate + cir_xdw), CInt(Oy1 - (JGjz - RightBgBj.Ng - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y - RightBgBj.Nd) * Rate + cir_xdw), CInt(Oy1 - (JGjz - CurrentZpIndex) * cir_zdw))

                                ' The slope start is set again from the same ditch formula used in
                                ' the cut branch.
                                HdmYhData.Ry = ZTY_Y - RightBgBj.Nd + RightBgBj.Ng * RightBgBj.Np + RightBgBj.B + RightBgBj.Wg * RightBgBj.Wp
                                HdmYhData.Rh = JGjz - RightBgBj.Ng + RightBgBj.Wg

                                Yy1 = ZTY_Y - RightBgBj.Nd + RightBgBj.Ng * RightBgBj.Np
                                H1 = JGjz - RightBgBj.Ng
                                Y2 = ZTY_Y - RightBgBj.Nd
                                H2 = JGjz

                                k7 = UBound(RightLjPoints)
                            End If
                        End If
                    Next

                End If

                ' Each consecutive pair of right slope points is drawn as a red segment, one berm
                ' or rise at a time.
                dhbz = 1
                If kb > 0 Then
                    For szj = 1 To kb - 1
                        '画边坡
                        mGraph4.DrawLine(myPen7, CInt(RightPoints(szj).Y * Rate + cir_xdw), CInt(Oy1 - (RightPoints(szj).Height - CurrentZpIndex) * cir_zdw), CInt(RightPoints(szj + 1).Y * Rate + cir_xdw), CInt(Oy1 - (RightPoints(szj + 1).Height - CurrentZpIndex) * cir_zdw))
                    Next szj
                    '计算
                    For szj = 1 To kb - 1
                        ' The slope segment that spans CurrentH is looked up with CrossAtH. On a
                        ' match, zty_z holds the slope offset at the point's height and zty_h the
                        ' height.
                        zty_cy = CrossAtH(CurrentH, RightPoints(szj).Y, RightPoints(szj).Height, RightPoints(szj + 1).Y, RightPoints(szj + 1).Height, zty_z, zty_h)
                        If (zty_cy = True) Then
                            '求斜率
                            If (RightPoints(szj + 1).Height - RightPoints(szj).Height) <> 0 Then
                                zty_cg = (RightPoints(szj + 1).Y - RightPoints(szj).Y) / (RightPoints(szj + 1).Height - RightPoints(szj).Height)
                            Else
                                zty_cg = 0
                            End If
                            ' MDH is the height of the point above the lower end of the
                            ' intersected segment.
                            MDH = CurrentH - RightPoints(szj).Height
                            Exit For
                        End If

                    Next szj

                    ' When no segment spans CurrentH, the last segment is tried with
                    ' CrossAtHFromBelow, and the ratio and MDH are taken from that segment.
                    If zty_cy = False Then

                        zty_cy = CrossAtHFromBelow(CurrentH, RightPoints(kb - 1).Y, RightPoints(kb - 1).Height, RightPoints(kb).Y, RightPoints(kb).Height, zty_z, zty_h)

                        If ((zty_cy = True) And ((RightPoints(kb).Height - RightPoints(kb - 1).Height) <> 0)) Then
                            zty_cg = (RightPoints(kb).Y - RightPoints(kb - 1).Y) / (RightPoints(kb).Height - RightPoints(kb - 1).Height)
                            MDH = CurrentH - RightPoints(kb - 1).Height
                        Else
                            zty_cg = 0
                        End If

                    End If
                    If zty_cy Then

                        ' A positive BpY means the slope surface lies further out than the point.
                        ' For example, a slope offset of 14.2 with CurrentJz 13.9 gives 欠挖0.300m
                        ' (under-excavated). A negative value gives 超挖 (over-excavated).
                        BpY = zty_z - CurrentJz
                        If BpY >= 0 Then
                            TextBox78.Text = "欠挖" & Format(Math.Abs(BpY), "##########0.000") & "m"
                        Else
                            TextBox78.Text = "超挖" & Format(Math.Abs(BpY), "##########0.000") & "m"
                        End If

                        ' The marker moves to the intersection on the slope, and a horizontal line
                        ' joins the point's offset to it at that height.
                        zty_z1 = zty_z
                        zty_y1 = zty_h - CurrentZpIndex
                        For X1 = 0 To 359
                            j11 = zty_z1 + 0.15 * Math.Cos(X1 * Math.PI / 180)
                            j22 = zty_y1 + 0.15 * Math.Sin(X1 * Math.PI / 180)
                            j33 = zty_z1 + 0.15 * Math.Cos((X1 + 1) * Math.PI / 180)
                            j44 = zty_y1 + 0.15 * Math.Sin((X1 + 1) * Math.PI / 180)
                            mGraph4.DrawLine(myPen2, CInt(j11 * Rate + cir_xdw), CInt(-j22 * cir_zdw + Oy1), CInt(j33 * Rate + cir_xdw), CInt(-j44 * cir_zdw + Oy1))
                        Next

                        mGraph4.DrawLine(myPen2, CInt(CurrentJz * Rate + cir_xdw), CInt(-zty_y1 * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-zty_y1 * cir_zdw + Oy1))

                        ' The slope ratio is drawn at the top in gold.
                        mGraph4.DrawString("坡比:1:" & Format(zty_cg, "##########0.000"), mfont, mBrush_1, 60 * drawdx, 1 * drawdy)

                        ' 到碎落台 / 下 … m reports MDH as the distance down to the 碎落台 (debris
                        ' platform), shown at the bottom right next to the right slope.
                        mGraph4.DrawString("到碎落台", mfont, mBrush_1, PictureBox5.Width - 60 * drawdx, PictureBox5.Height - 30 * drawdy)
                        mGraph4.DrawString("下" & Format(MDH, "##########0.000") & "m", mfont, mBrush_1, PictureBox5.Width - 60 * drawdx, PictureBox5.Height - 15 * drawdy)

                    Else
                        ' With no intersection, the text box shows zero instead of an excavation
                        ' value.
                        TextBox78.Text = Format(0, "##########0.000")
                    End If
                End If

            Case 2
                '比例
                '考虑原地面
                KG_YY = -LeftPoints(i0).Y
                ddy0 = LeftPoints(i0).Height - LeftPoints(1).Height

                Rate = PictureBox5.Width / (KG_YY + 4)
                cir_zdw = PictureBox5.Height / (ddy0 + 6)

                cir_xdw = (KG_YY + 2) * Rate
                Oy1 = (ddy0 + 2) * cir_zdw

                ' Left offsets are negative, so the clamp keeps the marker from going further left
                ' than the outermost slope point.
                If zty_z1 < LeftPoints(i0).Y Then zty_z1 = LeftPoints(i0).Y

                If zty_y1 > (LeftPoints(i0).Height - zty_h) Then
                    zty_y1 = LeftPoints(i0).Height - zty_h
                End If

                mGraph4.DrawLine(myPen6, CInt(cir_xdw), CInt(Oy1), CInt(cir_xdw), CInt(-(LeftPoints(i0).Height - CurrentZpIndex) * cir_zdw + Oy1))

                ' The centreline label is moved 30 grid units to the left, because the slope lies
                ' on that side.
                mGraph4.DrawString("中线", mfont, mBrush_2, (cir_xdw - 30) * drawdx, (-(LeftPoints(i0).Height - CurrentZpIndex) * cir_zdw + Oy1 + 18) * drawdy)
                For X1 = 0 To 359
                    j11 = zty_z1 + 0.15 * Math.Cos(X1 * Math.PI / 180)
                    j22 = CurrentH - CurrentZpIndex + 0.15 * Math.Sin(X1 * Math.PI / 180)
                    j33 = zty_z1 + 0.15 * Math.Cos((X1 + 1) * Math.PI / 180)
                    j44 = CurrentH - CurrentZpIndex + 0.15 * Math.Sin((X1 + 1) * Math.PI / 180)
                    mGraph4.DrawLine(myPen2, CInt(j11 * Rate + cir_xdw), CInt(-j22 * cir_zdw + Oy1), CInt(j33 * Rate + cir_xdw), CInt(-j44 * cir_zdw + Oy1))
                Next
                mGraph4.DrawLine(myPen2, CInt(zty_z1 * Rate + cir_xdw), CInt(-(CurrentH - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))

                '标志
                If zty_y1 >= 0 Then
                    mGraph4.DrawLine(myPen6, CInt((-0.3 + zty_z1) * Rate + cir_xdw), CInt(-0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                    mGraph4.DrawLine(myPen6, CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt((0.3 + zty_z1) * Rate + cir_xdw), CInt(-0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                Else
                    mGraph4.DrawLine(myPen6, CInt((-0.3 + zty_z1) * Rate + cir_xdw), CInt(0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                    mGraph4.DrawLine(myPen6, CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt((0.3 + zty_z1) * Rate + cir_xdw), CInt(0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                End If

                If LjCoordinate >= 0 Then
                    mGraph4.DrawString("到路基下:" & Format(Math.Abs(LjCoordinate), "##########0.000") & " m", mfont, mBrush, PictureBox5.Width / 2 + 15 * drawdx, 1 * drawdy)
                Else
                    mGraph4.DrawString("到路基上:" & Format(Math.Abs(LjCoordinate), "##########0.000") & " m", mfont, mBrush, PictureBox5.Width / 2 + 15 * drawdx, 1 * drawdy)
                End If

                ZTY_Y = cir_xdw
                JGjz = Oy1
                If LeftMarkCount > 0 Then
                    For szj = 1 To LeftMarkCount
                        If DpAlt.LeftHeights(szj) > 0 Then     '设计有台阶
                            If szj > 1 Then
                                mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + JGjz))
                            End If
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            If DpAlt.LeftLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y - DpAlt.LeftDistances(szj) * Rate
                            JGjz = JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw
                        Else      '设计无台阶
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            If DpAlt.LeftLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y - DpAlt.LeftDistances(szj) * Rate
                            JGjz = JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw
                        End If
                    Next
                End If
                ZTY_Y = cir_xdw
                JGjz = Oy1
                If RightMarkCount > 0 Then
                    For szj = 1 To RightMarkCount
                        If RightDpAlt.RightHeights(szj) > 0 Then     '设计有台阶
                            If szj > 1 Then
                                mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + JGjz))
                            End If
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            If RightDpAlt.RightLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y + RightDpAlt.RightDistances(szj) * Rate
                            JGjz = JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw
                        Else      '设计无台阶
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            If RightDpAlt.RightLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y + RightDpAlt.RightDistances(szj) * Rate
                            JGjz = JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw
                        End If
                    Next
                End If
                ' The left ditch outline mirrors the right one, subtracting the offset terms. It
                ' starts from the unmoved left edge (ydY, ydH).
                If HdmLeftBgCount > 0 Then
                    '水沟
                    For szj = 1 To HdmLeftBgCount
                        If (CurrentZh >= LeftBg(szj).LjStart) And (CurrentZh <= LeftBg(szj).LjEND) Then
                            BPzh = LeftBg(szj).LjStart
                            ResolveLjFilePath(lymc, ljmc)
                            PP1 = lymc & "lj\" & Strings.Left(ljmc, Len(ljmc) - 4) & "_" & Trim(Str(BPzh)) & ".lbg"
                            PP2 = lymc & "lj\" & Trim(Str(BPzh)) & ".lbg"

                            If System.IO.File.Exists(PP1) = True Then
                                '存在此文件
                                System.IO.File.Copy(PP1, PP2, True)
                                System.IO.File.Delete(PP1)
                            End If

                            If System.IO.File.Exists(PP2) = True Then
                                '存在此文件

                                ZTY_Y = ydY
                                JGjz = ydH
                                mGraph4.DrawLine(myPen7, CInt(ZTY_Y * Rate + cir_xdw), CInt(Oy1 - (JGjz - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y - (LeftBgBj.Ng - LeftBgBj.Bd) * LeftBgBj.Np) * Rate + cir_xdw), CInt(Oy1 - (JGjz - (LeftBgBj.Ng - LeftBgBj.Bd) - CurrentZpIndex) * cir_zdw))
                                mGraph4.DrawLine(myPen7, CInt((ZTY_Y - (LeftBgBj.Ng - LeftBgBj.Bd) * LeftBgBj.Np) * Rate + cir_xdw), CInt(Oy1 - (JGjz - (LeftBgBj.Ng - LeftBgBj.Bd) - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y + LeftBgBj.Nd - LeftBgBj.Ng * LeftBgBj.Np - LeftBgBj.B - LeftBgBj.Wg * LeftBgBj.Wp + LeftBgBj.Wd + (LeftBgBj.Wg - LeftBgBj.Bd) * LeftBgBj.Wp) * Rate + cir_xdw), CInt(Oy1 - (JGjz - (LeftBgBj.Ng - LeftBgBj.Bd) - CurrentZpIndex) * cir_zdw))
                                mGraph4.DrawLine(myPen7, CInt((ZTY_Y + LeftBgBj.Nd - LeftBgBj.Ng * LeftBgBj.Np - LeftBgBj.B - LeftBgBj.Wg * LeftBgBj.Wp + LeftBgBj.Wd + (LeftBgBj.Wg - LeftBgBj.Bd) * LeftBgBj.Wp) * Rate + cir_xdw), CInt(Oy1 - (JGjz - (LeftBgBj.Ng - LeftBgBj.Bd) - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y + LeftBgBj.Nd - LeftBgBj.Ng * LeftBgBj.Np - LeftBgBj.B - LeftBgBj.Wg * LeftBgBj.Wp + LeftBgBj.Wd) * Rate + cir_xdw), CInt(Oy1 - (JGjz - LeftBgBj.Ng + LeftBgBj.Wg - CurrentZpIndex) * cir_zdw))
                                mGraph4.DrawLine(myPen7, CInt((ZTY_Y + LeftBgBj.Nd - LeftBgBj.Ng * LeftBgBj.Np - LeftBgBj.B - LeftBgBj.Wg * LeftBgBj.Wp + LeftBgBj.Wd) * Rate + cir_xdw), CInt(Oy1 - (JGjz - LeftBgBj.Ng + LeftBgBj.Wg - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y + LeftBgBj.Nd - LeftBgBj.Ng * LeftBgBj.Np - LeftBgBj.B - LeftBgBj.Wg * LeftBgBj.Wp) * Rate + cir_xdw), CInt(Oy1 - (JGjz - LeftBgBj.Ng + LeftBgBj.Wg - CurrentZpIndex) * cir_zdw))
                                mGraph4.DrawLine(myPen7, CInt((ZTY_Y + LeftBgBj.Nd - LeftBgBj.Ng * LeftBgBj.Np - LeftBgBj.B - LeftBgBj.Wg * LeftBgBj.Wp) * Rate + cir_xdw), CInt(Oy1 - (JGjz - LeftBgBj.Ng + LeftBgBj.Wg - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y + LeftBgBj.Nd - LeftBgBj.Ng * LeftBgBj.Np - LeftBgBj.B) * Rate + cir_xdw), CInt(Oy1 - (JGjz - LeftBgBj.Ng - CurrentZpIndex) * cir_zdw))
                                mGraph4.DrawLine(myPen7, CInt((ZTY_Y + LeftBgBj.Nd - LeftBgBj.Ng * LeftBgBj.Np - LeftBgBj.B) * Rate + cir_xdw), CInt(Oy1 - (JGjz - LeftBgBj.Ng - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y + LeftBgBj.Nd - LeftBgBj.Ng * LeftBgBj.Np) * Rate + cir_xdw), CInt(Oy1 - (JGjz - LeftBgBj.Ng - CurrentZpIndex) * cir_zdw))
                                mGraph4.DrawLine(myPen7, CInt((ZTY_Y + LeftBgBj.Nd - LeftBgBj.Ng * LeftBgBj.Np) * Rate + cir_xdw), CInt(Oy1 - (JGjz - LeftBgBj.Ng - CurrentZpIndex) * cir_zdw), CInt((ZTY_Y + LeftBgBj.Nd) * Rate + cir_xdw), CInt(Oy1 - (JGjz - CurrentZpIndex) * cir_zdw))

                                ' dhbz counts drawn ditch outlines here and is not read afterwards
                                ' in this case.
                                dhbz = dhbz + 1

                                HdmYhData.Ly = ZTY_Y + LeftBgBj.Nd - LeftBgBj.Ng * LeftBgBj.Np - LeftBgBj.B - LeftBgBj.Wg * LeftBgBj.Wp
                                HdmYhData.Lh = JGjz - LeftBgBj.Ng + LeftBgBj.Wg

                                Y2 = ZTY_Y + LeftBgBj.Nd
                                H2 = JGjz
                            End If
                        End If
                    Next

                End If
                If i0 > 0 Then
                    For szj = 1 To i0 - 1
                        '画边坡
                        mGraph4.DrawLine(myPen7, CInt(LeftPoints(szj).Y * Rate + cir_xdw), CInt(Oy1 - (LeftPoints(szj).Height - CurrentZpIndex) * cir_zdw), CInt(LeftPoints(szj + 1).Y * Rate + cir_xdw), CInt(Oy1 - (LeftPoints(szj + 1).Height - CurrentZpIndex) * cir_zdw))
                    Next szj
                    For szj = 1 To i0 - 1
                        zty_cy = CrossAtH(CurrentH, LeftPoints(szj).Y, LeftPoints(szj).Height, LeftPoints(szj + 1).Y, LeftPoints(szj + 1).Height, zty_z, zty_h)
                        If (zty_cy = True) Then
                            '求斜率
                            If (LeftPoints(szj + 1).Height - LeftPoints(szj).Height) <> 0 Then
                                ' With offsets decreasing outward, the earlier point minus the
                                ' later one gives a positive run. For example, from (-14, 100) to
                                ' (-15.5, 101) the ratio is 1.5.
                                zty_cg = (LeftPoints(szj).Y - LeftPoints(szj + 1).Y) / (LeftPoints(szj + 1).Height - LeftPoints(szj).Height)
                            Else
                                zty_cg = 0
                            End If
                            MDH = CurrentH - LeftPoints(szj).Height
                            Exit For
                        End If

                    Next szj

                    If zty_cy = False Then

                        zty_cy = CrossAtHFromBelow(CurrentH, LeftPoints(i0 - 1).Y, LeftPoints(i0 - 1).Height, LeftPoints(i0).Y, LeftPoints(i0).Height, zty_z, zty_h)

                        If ((zty_cy = True) And ((LeftPoints(i0).Height - LeftPoints(i0 - 1).Height) <> 0)) Then
                            zty_cg = (LeftPoints(i0 - 1).Y - LeftPoints(i0).Y) / (LeftPoints(i0).Height - LeftPoints(i0 - 1).Height)
                            MDH = CurrentH - LeftPoints(i0 - 1).Height
                        Else
                            zty_cg = 0
                        End If

                    End If
                    If zty_cy Then

                        ' On the left the sign is reversed. With a slope offset of -14.2 and
                        ' CurrentJz -13.9, BpY is 0.3 and the box reports 欠挖0.300m.
                        BpY = CurrentJz - zty_z
                        If BpY >= 0 Then
                            TextBox78.Text = "欠挖" & Format(Math.Abs(BpY), "##########0.000") & "m"
                        Else
                            TextBox78.Text = "超挖" & Format(Math.Abs(BpY), "##########0.000") & "m"
                        End If

                        zty_z1 = zty_z
                        zty_y1 = zty_h - CurrentZpIndex
                        For X1 = 0 To 359
                            j11 = zty_z1 + 0.15 * Math.Cos(X1 * Math.PI / 180)
                            j22 = zty_y1 + 0.15 * Math.Sin(X1 * Math.PI / 180)
                            j33 = zty_z1 + 0.15 * Math.Cos((X1 + 1) * Math.PI / 180)
                            j44 = zty_y1 + 0.15 * Math.Sin((X1 + 1) * Math.PI / 180)
                            mGraph4.DrawLine(myPen2, CInt(j11 * Rate + cir_xdw), CInt(-j22 * cir_zdw + Oy1), CInt(j33 * Rate + cir_xdw), CInt(-j44 * cir_zdw + Oy1))
                        Next
                        mGraph4.DrawLine(myPen2, CInt(CurrentJz * Rate + cir_xdw), CInt(-zty_y1 * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-zty_y1 * cir_zdw + Oy1))

                        mGraph4.DrawString("坡比:1:" & Format(zty_cg, "##########0.000"), mfont, mBrush_1, 60 * drawdx, 1 * drawdy)

                        ' The 碎落台 distance is placed at the bottom left, beside the left slope.
                        mGraph4.DrawString("到碎落台", mfont, mBrush_1, 2 * drawdx, PictureBox5.Height - 30 * drawdy)
                        mGraph4.DrawString("下" & Format(MDH, "##########0.000") & "m", mfont, mBrush_1, 2 * drawdx, PictureBox5.Height - 15 * drawdy)

                    Else
                        TextBox78.Text = Format(0, "##########0.000")
                    End If
                End If

            Case 3
                '比例
                '考虑原地面
                KG_YY = -LeftPoints(i0).Y
                ddy0 = LeftPoints(1).Height - LeftPoints(i0).Height

                Rate = PictureBox5.Width / (KG_YY + 4)
                cir_zdw = PictureBox5.Height / (ddy0 + 6)

                cir_xdw = (KG_YY + 2) * Rate
                Oy1 = 6 * cir_zdw

                If zty_z1 < LeftPoints(i0).Y Then zty_z1 = LeftPoints(i0).Y

                ' In fill, the marker height is given a lower bound at the bottom slope point
                ' instead of an upper bound.
                If zty_y1 < (LeftPoints(i0).Height - zty_h) Then
                    zty_y1 = LeftPoints(i0).Height - zty_h
                End If
                mGraph4.DrawLine(myPen6, CInt(cir_xdw), CInt(Oy1), CInt(cir_xdw), CInt(-(LeftPoints(i0).Height - CurrentZpIndex) * cir_zdw + Oy1))

                ' The centreline label is drawn above the top of the line, because the slope runs
                ' downward.
                mGraph4.DrawString("中线", mfont, mBrush_2, (cir_xdw - 30) * drawdx, (-(LeftPoints(i0).Height - CurrentZpIndex) * cir_zdw + Oy1 - 18) * drawdy)
                For X1 = 0 To 359
                    j11 = zty_z1 + 0.15 * Math.Cos(X1 * Math.PI / 180)
                    j22 = CurrentH - CurrentZpIndex + 0.15 * Math.Sin(X1 * Math.PI / 180)
                    j33 = zty_z1 + 0.15 * Math.Cos((X1 + 1) * Math.PI / 180)
                    j44 = CurrentH - CurrentZpIndex + 0.15 * Math.Sin((X1 + 1) * Math.PI / 180)
                    mGraph4.DrawLine(myPen2, CInt(j11 * Rate + cir_xdw), CInt(-j22 * cir_zdw + Oy1), CInt(j33 * Rate + cir_xdw), CInt(-j44 * cir_zdw + Oy1))
                Next
                mGraph4.DrawLine(myPen2, CInt(zty_z1 * Rate + cir_xdw), CInt(-(CurrentH - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))

                '标志
                If zty_y1 >= 0 Then
                    mGraph4.DrawLine(myPen6, CInt((-0.3 + zty_z1) * Rate + cir_xdw), CInt(-0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                    mGraph4.DrawLine(myPen6, CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt((0.3 + zty_z1) * Rate + cir_xdw), CInt(-0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                Else
                    mGraph4.DrawLine(myPen6, CInt((-0.3 + zty_z1) * Rate + cir_xdw), CInt(0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                    mGraph4.DrawLine(myPen6, CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt((0.3 + zty_z1) * Rate + cir_xdw), CInt(0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                End If

                If LjCoordinate >= 0 Then
                    mGraph4.DrawString("到路基下:" & Format(Math.Abs(LjCoordinate), "##########0.000") & " m", mfont, mBrush, PictureBox5.Width / 2 + 15 * drawdx, 1 * drawdy)
                Else
                    mGraph4.DrawString("到路基上:" & Format(Math.Abs(LjCoordinate), "##########0.000") & " m", mfont, mBrush, PictureBox5.Width / 2 + 15 * drawdx, 1 * drawdy)
                End If

                ZTY_Y = cir_xdw
                JGjz = Oy1
                If LeftMarkCount > 0 Then
                    For szj = 1 To LeftMarkCount
                        If DpAlt.LeftHeights(szj) > 0 Then     '设计有台阶
                            If szj > 1 Then
                                mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + JGjz))
                            End If
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            If DpAlt.LeftLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y - DpAlt.LeftDistances(szj) * Rate
                            JGjz = JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw
                        Else      '设计无台阶
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            If DpAlt.LeftLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y - DpAlt.LeftDistances(szj) * Rate
                            JGjz = JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw
                        End If
                    Next
                End If
                ZTY_Y = cir_xdw
                JGjz = Oy1
                If RightMarkCount > 0 Then
                    For szj = 1 To RightMarkCount
                        If RightDpAlt.RightHeights(szj) > 0 Then     '设计有台阶
                            If szj > 1 Then
                                mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + JGjz))
                            End If
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            If RightDpAlt.RightLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y + RightDpAlt.RightDistances(szj) * Rate
                            JGjz = JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw
                        Else      '设计无台阶
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            If RightDpAlt.RightLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y + RightDpAlt.RightDistances(szj) * Rate
                            JGjz = JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw
                        End If
                    Next
                End If
                ' The fill slope is drawn the same way, and the search again uses CrossAtH at
                ' CurrentH.
                If i0 > 0 Then
                    For szj = 1 To i0 - 1
                        '画边坡
                        mGraph4.DrawLine(myPen7, CInt(LeftPoints(szj).Y * Rate + cir_xdw), CInt(Oy1 - (LeftPoints(szj).Height - CurrentZpIndex) * cir_zdw), CInt(LeftPoints(szj + 1).Y * Rate + cir_xdw), CInt(Oy1 - (LeftPoints(szj + 1).Height - CurrentZpIndex) * cir_zdw))
                    Next szj
                    For szj = 1 To i0 - 1
                        zty_cy = CrossAtH(CurrentH, LeftPoints(szj).Y, LeftPoints(szj).Height, LeftPoints(szj + 1).Y, LeftPoints(szj + 1).Height, zty_z, zty_h)
                        If (zty_cy = True) Then
                            '求斜率
                            If (LeftPoints(szj + 1).Height - LeftPoints(szj).Height) <> 0 Then
                                ' Both differences are taken earlier minus later, so a descending
                                ' left fill gives a positive ratio. For example, from (-14, 100)
                                ' to (-15.5, 99) the ratio is 1.5.
                                zty_cg = (LeftPoints(szj).Y - LeftPoints(szj + 1).Y) / (LeftPoints(szj).Height - LeftPoints(szj + 1).Height)
                            Else
                                zty_cg = 0
                            End If
                            ' MDH is how far the point lies below the upper end of the intersected
                            ' segment.
                            MDH = LeftPoints(szj).Height - CurrentH
                            Exit For
                        End If

                    Next szj

                    If zty_cy = False Then

                        ' The fallback on the last segment uses CrossAtHFromAbove, matching a
                        ' slope that descends outward.
                        zty_cy = CrossAtHFromAbove(CurrentH, LeftPoints(i0 - 1).Y, LeftPoints(i0 - 1).Height, LeftPoints(i0).Y, LeftPoints(i0).Height, zty_z, zty_h)

                        If ((zty_cy = True) And ((LeftPoints(i0).Height - LeftPoints(i0 - 1).Height) <> 0)) Then
                            zty_cg = (LeftPoints(i0 - 1).Y - LeftPoints(i0).Y) / (LeftPoints(i0 - 1).Height - LeftPoints(i0).Height)
                            MDH = LeftPoints(i0 - 1).Height - CurrentH
                        Else
                            zty_cg = 0
                        End If

                    End If
                    If zty_cy Then

                        ' A positive BpY is reported as 欠填 (under-filled) and a negative one as 超填
                        ' (over-filled), with the same sign rule as the left cut.
                        BpY = CurrentJz - zty_z

                        If BpY >= 0 Then
                            TextBox78.Text = "欠填" & Format(Math.Abs(BpY), "##########0.000") & "m"
                        Else
                            TextBox78.Text = "超填" & Format(Math.Abs(BpY), "##########0.000") & "m"
                        End If

                        zty_z1 = zty_z
                        zty_y1 = zty_h - CurrentZpIndex
                        For X1 = 0 To 359
                            j11 = zty_z1 + 0.15 * Math.Cos(X1 * Math.PI / 180)
                            j22 = zty_y1 + 0.15 * Math.Sin(X1 * Math.PI / 180)
                            j33 = zty_z1 + 0.15 * Math.Cos((X1 + 1) * Math.PI / 180)
                            j44 = zty_y1 + 0.15 * Math.Sin((X1 + 1) * Math.PI / 180)
                            mGraph4.DrawLine(myPen2, CInt(j11 * Rate + cir_xdw), CInt(-j22 * cir_zdw + Oy1), CInt(j33 * Rate + cir_xdw), CInt(-j44 * cir_zdw + Oy1))
                        Next
                        mGraph4.DrawLine(myPen2, CInt(CurrentJz * Rate + cir_xdw), CInt(-zty_y1 * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-zty_y1 * cir_zdw + Oy1))

                        mGraph4.DrawString("坡比:1:" & Format(zty_cg, "##########0.000"), mfont, mBrush_1, 60 * drawdx, 1 * drawdy)

                        ' 到碎落台 / 上 … m is placed near the top left, because in fill the distance
                        ' is measured upward.
                        mGraph4.DrawString("到碎落台", mfont, mBrush_1, 2 * drawdx, 20 * drawdy)
                        mGraph4.DrawString("上" & Format(MDH, "##########0.000") & "m", mfont, mBrush_1, 2 * drawdx, 35 * drawdy)

                    Else
                        TextBox78.Text = Format(0, "##########0.000")
                    End If
                End If

            Case 4
                '比例
                '考虑原地面
                KG_YY = RightPoints(kb).Y
                ddy0 = RightPoints(1).Height - RightPoints(kb).Height
                Rate = PictureBox5.Width / (KG_YY + 4)
                cir_zdw = PictureBox5.Height / (ddy0 + 6)
                cir_xdw = 2 * Rate
                Oy1 = 6 * cir_zdw

                ' The marker is clamped to the outermost right fill point horizontally and given a
                ' lower bound at the bottom point vertically.
                If zty_z1 > RightPoints(kb).Y Then zty_z1 = RightPoints(kb).Y

                If zty_y1 < (RightPoints(kb).Height - zty_h) Then
                    zty_y1 = RightPoints(kb).Height - zty_h
                End If
                mGraph4.DrawLine(myPen6, CInt(cir_xdw), CInt(Oy1), CInt(cir_xdw), CInt(-(RightPoints(kb).Height - CurrentZpIndex) * cir_zdw + Oy1))

                mGraph4.DrawString("中线", mfont, mBrush_2, (cir_xdw + 3) * drawdx, (-(RightPoints(kb).Height - CurrentZpIndex) * cir_zdw + Oy1 - 18) * drawdy)
                For X1 = 0 To 359
                    j11 = zty_z1 + 0.15 * Math.Cos(X1 * Math.PI / 180)
                    j22 = CurrentH - CurrentZpIndex + 0.15 * Math.Sin(X1 * Math.PI / 180)
                    j33 = zty_z1 + 0.15 * Math.Cos((X1 + 1) * Math.PI / 180)
                    j44 = CurrentH - CurrentZpIndex + 0.15 * Math.Sin((X1 + 1) * Math.PI / 180)
                    mGraph4.DrawLine(myPen2, CInt(j11 * Rate + cir_xdw), CInt(-j22 * cir_zdw + Oy1), CInt(j33 * Rate + cir_xdw), CInt(-j44 * cir_zdw + Oy1))
                Next
                mGraph4.DrawLine(myPen2, CInt(zty_z1 * Rate + cir_xdw), CInt(-(CurrentH - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))

                '标志
                If zty_y1 >= 0 Then
                    mGraph4.DrawLine(myPen6, CInt((-0.3 + zty_z1) * Rate + cir_xdw), CInt(-0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                    mGraph4.DrawLine(myPen6, CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt((0.3 + zty_z1) * Rate + cir_xdw), CInt(-0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                Else
                    mGraph4.DrawLine(myPen6, CInt((-0.3 + zty_z1) * Rate + cir_xdw), CInt(0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                    mGraph4.DrawLine(myPen6, CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt((0.3 + zty_z1) * Rate + cir_xdw), CInt(0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                End If
                If LjCoordinate >= 0 Then
                    mGraph4.DrawString("到路基下:" & Format(Math.Abs(LjCoordinate), "##########0.000") & " m", mfont, mBrush, PictureBox5.Width / 2 + 15 * drawdx, 1 * drawdy)
                Else
                    mGraph4.DrawString("到路基上:" & Format(Math.Abs(LjCoordinate), "##########0.000") & " m", mfont, mBrush, PictureBox5.Width / 2 + 15 * drawdx, 1 * drawdy)
                End If

                ZTY_Y = cir_xdw
                JGjz = Oy1
                If LeftMarkCount > 0 Then
                    For szj = 1 To LeftMarkCount
                        If DpAlt.LeftHeights(szj) > 0 Then     '设计有台阶
                            If szj > 1 Then
                                mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + JGjz))
                            End If
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            If DpAlt.LeftLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y - DpAlt.LeftDistances(szj) * Rate
                            JGjz = JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw
                        Else      '设计无台阶
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            If DpAlt.LeftLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y - DpAlt.LeftDistances(szj) * Rate
                            JGjz = JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw
                        End If
                    Next
                End If
                ZTY_Y = cir_xdw
                JGjz = Oy1
                If RightMarkCount > 0 Then
                    For szj = 1 To RightMarkCount
                        If RightDpAlt.RightHeights(szj) > 0 Then     '设计有台阶
                            If szj > 1 Then
                                mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + JGjz))
                            End If
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            If RightDpAlt.RightLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y + RightDpAlt.RightDistances(szj) * Rate
                            JGjz = JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw
                        Else      '设计无台阶
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            If RightDpAlt.RightLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y + RightDpAlt.RightDistances(szj) * Rate
                            JGjz = JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw
                        End If
                    Next
                End If
                If kb > 0 Then
                    For szj = 1 To kb - 1
                        '画边坡
                        mGraph4.DrawLine(myPen7, CInt(RightPoints(szj).Y * Rate + cir_xdw), CInt(Oy1 - (RightPoints(szj).Height - CurrentZpIndex) * cir_zdw), CInt(RightPoints(szj + 1).Y * Rate + cir_xdw), CInt(Oy1 - (RightPoints(szj + 1).Height - CurrentZpIndex) * cir_zdw))
                    Next szj
                    For szj = 1 To kb - 1
                        zty_cy = CrossAtH(CurrentH, RightPoints(szj).Y, RightPoints(szj).Height, RightPoints(szj + 1).Y, RightPoints(szj + 1).Height, zty_z, zty_h)
                        If (zty_cy = True) Then
                            '求斜率
                            If (RightPoints(szj + 1).Height - RightPoints(szj).Height) <> 0 Then
                                ' For a descending right fill the run is later minus earlier and
                                ' the drop is earlier minus later. For example, (14, 100) to
                                ' (15.5, 99) gives 1.5.
                                zty_cg = (RightPoints(szj + 1).Y - RightPoints(szj).Y) / (RightPoints(szj).Height - RightPoints(szj + 1).Height)
                            Else
                                zty_cg = 0
                            End If
                            MDH = RightPoints(szj).Height - CurrentH
                            Exit For
                        End If

                    Next szj
                    If zty_cy = False Then
                        zty_cy = CrossAtHFromAbove(CurrentH, RightPoints(kb - 1).Y, RightPoints(kb - 1).Height, RightPoints(kb).Y, RightPoints(kb).Height, zty_z, zty_h)
                        If ((zty_cy = True) And ((RightPoints(kb).Height - RightPoints(kb - 1).Height) <> 0)) Then
                            zty_cg = (RightPoints(kb).Y - RightPoints(kb - 1).Y) / (RightPoints(kb - 1).Height - RightPoints(kb).Height)
                            MDH = RightPoints(kb - 1).Height - CurrentH
                        Else
                            zty_cg = 0
                        End If
                    End If

                    If zty_cy Then

                        ' BpY is the slope offset minus the point offset, as in the right cut,
                        ' reported as 欠填 or 超填.
                        BpY = zty_z - CurrentJz

                        If BpY >= 0 Then
                            TextBox78.Text = "欠填" & Format(Math.Abs(BpY), "##########0.000") & "m"
                        Else
                            TextBox78.Text = "超填" & Format(Math.Abs(BpY), "##########0.000") & "m"
                        End If

                        zty_z1 = zty_z
                        zty_y1 = zty_h - CurrentZpIndex

                        For X1 = 0 To 359
                            j11 = zty_z1 + 0.15 * Math.Cos(X1 * Math.PI / 180)
                            j22 = zty_y1 + 0.15 * Math.Sin(X1 * Math.PI / 180)
                            j33 = zty_z1 + 0.15 * Math.Cos((X1 + 1) * Math.PI / 180)
                            j44 = zty_y1 + 0.15 * Math.Sin((X1 + 1) * Math.PI / 180)
                            mGraph4.DrawLine(myPen2, CInt(j11 * Rate + cir_xdw), CInt(-j22 * cir_zdw + Oy1), CInt(j33 * Rate + cir_xdw), CInt(-j44 * cir_zdw + Oy1))
                        Next

                        mGraph4.DrawLine(myPen2, CInt(CurrentJz * Rate + cir_xdw), CInt(-zty_y1 * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-zty_y1 * cir_zdw + Oy1))

                        mGraph4.DrawString("坡比:1:" & Format(zty_cg, "##########0.000"), mfont, mBrush_1, 60 * drawdx, 1 * drawdy)

                        ' The fill distance to the 碎落台 is drawn near the top right.
                        mGraph4.DrawString("到碎落台", mfont, mBrush_1, PictureBox5.Width - 60 * drawdx, 20 * drawdy)
                        mGraph4.DrawString("上" & Format(MDH, "##########0.000") & "m", mfont, mBrush_1, PictureBox5.Width - 60 * drawdx, 35 * drawdy)

                    Else
                        TextBox78.Text = Format(0, "##########0.000")
                    End If
                End If

            Case Else

                ' The default view uses the same scale as at the start: the full subgrade width
                ' plus 2 metres across, and 6 metres tall, centred on Oy1.
                Rate = PictureBox5.Width / (KgParams.Rk + KgParams.Lk + 2)
                cir_zdw = PictureBox5.Height / 6      '控制Y坐标的缩放系数

                ' The marker is kept within the subgrade width, and its height, which here is
                ' LjCoordinate, within ±2 m so that it stays inside the ±3 m shown.
                If zty_z1 > KgParams.Rk Then zty_z1 = KgParams.Rk
                If zty_z1 < -KgParams.Lk Then zty_z1 = -KgParams.Lk
                If zty_y1 > 2 Then zty_y1 = 2
                If zty_y1 < -2 Then zty_y1 = -2

                For X1 = 0 To 359
                    j11 = zty_z1 + 0.15 * Math.Cos(X1 * Math.PI / 180)
                    j22 = zty_y1 + 0.15 * Math.Sin(X1 * Math.PI / 180)
                    j33 = zty_z1 + 0.15 * Math.Cos((X1 + 1) * Math.PI / 180)
                    j44 = zty_y1 + 0.15 * Math.Sin((X1 + 1) * Math.PI / 180)
                    mGraph4.DrawLine(myPen2, CInt(j11 * Rate + cir_xdw), CInt(-j22 * cir_zdw + Oy1), CInt(j33 * Rate + cir_xdw), CInt(-j44 * cir_zdw + Oy1))
                Next

                ' A vertical line runs from the marker to the subgrade height below it.
                mGraph4.DrawLine(myPen2, CInt(zty_z1 * Rate + cir_xdw), CInt(-zty_y1 * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))

                '标志
                If zty_y1 >= 0 Then
                    mGraph4.DrawLine(myPen6, CInt((-0.3 + zty_z1) * Rate + cir_xdw), CInt(-0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                    mGraph4.DrawLine(myPen6, CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt((0.3 + zty_z1) * Rate + cir_xdw), CInt(-0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                Else
                    mGraph4.DrawLine(myPen6, CInt((-0.3 + zty_z1) * Rate + cir_xdw), CInt(0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                    mGraph4.DrawLine(myPen6, CInt(zty_z1 * Rate + cir_xdw), CInt(-(zty_h - CurrentZpIndex) * cir_zdw + Oy1), CInt((0.3 + zty_z1) * Rate + cir_xdw), CInt(0.3 * cir_zdw - (zty_h - CurrentZpIndex) * cir_zdw + Oy1))
                End If

                If LjCoordinate >= 0 Then
                    mGraph4.DrawString("到路基下:" & Format(Math.Abs(LjCoordinate), "##########0.000") & " m", mfont, mBrush, PictureBox5.Width / 2 + 15 * drawdx, 1 * drawdy)
                Else
                    mGraph4.DrawString("到路基上:" & Format(Math.Abs(LjCoordinate), "##########0.000") & " m", mfont, mBrush, PictureBox5.Width / 2 + 15 * drawdx, 1 * drawdy)
                End If

                ZTY_Y = cir_xdw
                JGjz = Oy1
                ' A thick magenta tick 20 to 40 pixels below the centreline marks where the
                ' profile starts.
                mGraph4.DrawLine(myPen88, CInt(ZTY_Y), CInt(JGjz + 20), CInt(ZTY_Y), CInt(JGjz + 40))
                If LeftMarkCount > 0 Then
                    For szj = 1 To LeftMarkCount
                        If DpAlt.LeftHeights(szj) > 0 Then     '设计有台阶
                            If szj > 1 Then
                                mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + JGjz))
                            End If
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            If DpAlt.LeftLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y - DpAlt.LeftDistances(szj) * Rate
                            JGjz = JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw
                            ' A yellow tick is drawn below each mark's far end, so the mark
                            ' boundaries are visible without slope data.
                            mGraph4.DrawLine(myPen6, CInt(ZTY_Y), CInt(JGjz + 20), CInt(ZTY_Y), CInt(JGjz + 40))
                        Else      '设计无台阶
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(JGjz - DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw))
                            If DpAlt.LeftLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-DpAlt.LeftHeights(szj) * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + DpAlt.LeftLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y - DpAlt.LeftDistances(szj) * Rate), CInt(-DpAlt.LeftHeights(szj) * cir_zdw - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y - DpAlt.LeftDistances(szj) * Rate
                            JGjz = JGjz - DpAlt.LeftDistances(szj) * DpAlt.LeftPositions(szj) / 100 * cir_zdw
                            mGraph4.DrawLine(myPen6, CInt(ZTY_Y), CInt(JGjz + 20), CInt(ZTY_Y), CInt(JGjz + 40))
                        End If
                    Next
                End If
                ZTY_Y = cir_xdw
                JGjz = Oy1
                If RightMarkCount > 0 Then
                    For szj = 1 To RightMarkCount
                        If RightDpAlt.RightHeights(szj) > 0 Then     '设计有台阶
                            If szj > 1 Then
                                mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + JGjz))
                            End If
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            If RightDpAlt.RightLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y + RightDpAlt.RightDistances(szj) * Rate
                            JGjz = JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw
                            mGraph4.DrawLine(myPen6, CInt(ZTY_Y), CInt(JGjz + 20), CInt(ZTY_Y), CInt(JGjz + 40))
                        Else      '设计无台阶
                            mGraph4.DrawLine(myPen7, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(JGjz - RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw))
                            If RightDpAlt.RightLengths(szj) > 0 Then
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(JGjz), CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz))
                                mGraph4.DrawLine(myPen8, CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + RightDpAlt.RightLengths(szj) * cir_zdw + JGjz), CInt(ZTY_Y + RightDpAlt.RightDistances(szj) * Rate), CInt(-RightDpAlt.RightHeights(szj) * cir_zdw - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw + JGjz))
                            End If
                            ZTY_Y = ZTY_Y + RightDpAlt.RightDistances(szj) * Rate
                            JGjz = JGjz - RightDpAlt.RightDistances(szj) * RightDpAlt.RightPositions(szj) / 100 * cir_zdw
                            mGraph4.DrawLine(myPen6, CInt(ZTY_Y), CInt(JGjz + 20), CInt(ZTY_Y), CInt(JGjz + 40))
                        End If
                    Next
                End If

                ' The default view reports 边坡数据库未建立！ (slope database not built) and sets 边坡超限！！
                ' (slope out of range) in the text box. This happens whenever no slope file gave
                ' at least two points.
                mGraph4.DrawString("边坡数据库未建立！", mfont, mBrush_1, 2 * drawdx, PictureBox5.Height - 15 * drawdy)
                TextBox78.Text = "边坡超限！！"
        End Select

        ' All working arrays are cut back to one element without Preserve, so the next paint
        ' rebuilds them from the mark data and slope files. The shared results computed above are
        ' kept.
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
        ReDim LeftPoints(0)
        ReDim RightPoints(0)

    End Sub

End Class
