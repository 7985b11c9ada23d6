' Paints a road cross-section into PictureBox2 and, in the same pass, works out the reference
' height and height difference for the current stake point. First, the widening and cross slope
' for CurrentZh are interpolated from CgjkDataArray into JkCgjsData. These are then applied to
' working copies of the left and right mark arrays (DpAlt, RightDpAlt). Those copies drive both
' the drawing and a polyline of section points that CrossAtY searches at offset CurrentJz. Results
' go to shared form state (KgParams, HdmYhData, LjCoordinate, LmH) and to TextBox6 and TextBox7,
' and the working arrays are shrunk back to index 0 before the handler returns.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D


Partial Public Class StakeoutForm
    Inherits Form

    ''' <summary>
    ''' The readouts in TextBox6 and TextBox7 are written from inside this paint handler, so they
    ''' follow the repaint cycle of PictureBox2 rather than being computed separately.
    ''' </summary>
    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        ' A runtime error, such as CDbl failing on non-numeric text in TextBox90, skips only the
        ' failing statement. Painting then carries on with whatever values are already set.
        On Error Resume Next
        Dim i As Integer
        Dim YS As Integer
        Dim ZJ1, ZJ2, ZH1, ZH2 As Double
        Dim BW, BH As Single
        Dim ms, hw, hh, hc As Single
        Dim g As Graphics

        Dim LX, LY As Double
        Dim PurQDZh As Long

        Dim h1 As Double
        Dim h2 As Double
        Dim ckqy As Boolean

        Dim tmpi As Integer

        Dim cgk1, cgk3 As Double
        Dim xjdm() As Double
        Dim x3y3() As Double

        Dim fontBt As Font
        Dim brushBt As SolidBrush

        ' Lk and Rk are built up by summation further down, so these summary values must start at
        ' zero on every paint.
        KgParams.Lk = 0 : KgParams.Lcg = 0
        KgParams.Rk = 0 : KgParams.Rcg = 0
        KgParams.Lpb = 0 : KgParams.Rpb = 0
        KgParams.Lpj = 0 : KgParams.Rpj = 0
        KgParams.T = 0 : KgParams.W = 0
        KgParams.ST = 0 : KgParams.SW = 0

        ' JkCgjsData stays zero unless the interpolation below finds CurrentZh between two
        ' entries.
        JkCgjsData.Lcg = 0
        JkCgjsData.Ljk = 0
        JkCgjsData.Rcg = 0
        JkCgjsData.Rjk = 0

        '幅度调整
        BW = PictureBox2.Width / 192
        ' BW and BH split the box into a 192 by 111 grid that is used only to place the title
        ' texts. For example, a 384-pixel-wide box puts the second title at 30 * 2 = 60 pixels.
        BH = PictureBox2.Height / 111
        g = e.Graphics

        g.Clear(System.Drawing.Color.Indigo)
        '画标题
        fontBt = New Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular)
        brushBt = New SolidBrush(Color.SpringGreen)
        ' The title is drawn before the early exit on HdmLjCount, so it appears even when no
        ' section is drawn.
        e.Graphics.DrawString("路槽:", fontBt, brushBt, 2 * BW, 1 * BH)

        ' GreenYellow ticks mark breakpoints, red draws the top outline, magenta draws the outline
        ' lowered by the length values, and green draws the stake marker.
        Dim Pen_Bai As New Pen(Color.GreenYellow, 1)
        Dim Pen_Red As New Pen(Color.Red, 1)
        Dim Pen_Blue As New Pen(Color.Magenta, 1)
        Dim Pen_Green As New Pen(Color.SpringGreen, 1)

        i = 0

        KgParams.Lk = 0 : KgParams.Lcg = 0
        KgParams.Rk = 0 : KgParams.Rcg = 0
        KgParams.Lpb = 0 : KgParams.Rpb = 0
        KgParams.Lpj = 0 : KgParams.Rpj = 0
        KgParams.T = 0 : KgParams.W = 0
        KgParams.ST = 0 : KgParams.SW = 0

        JkCgjsData.Lcg = 0
        JkCgjsData.Ljk = 0
        JkCgjsData.Rcg = 0
        JkCgjsData.Rjk = 0

        xjdm = New Double(3) {}
        x3y3 = New Double(7) {}
        tmpi = 0

        ' ZJ1 becomes the negated position of the first zero-height left mark; the tmpi counter
        ' ignores later ones. ZJ1 stays 0 if there is no such mark, and it serves as the fallback
        ' slope for interpolation entries whose Lcg is zero.
        If LeftMarkCount > 0 Then
            For i = 1 To LeftMarkCount
                If Dp.LeftHeights(i) = 0 Then
                    tmpi = tmpi + 1
                    If tmpi = 1 Then
                        ZJ1 = -Dp.LeftPositions(i)
                    End If
                Else
                End If
            Next i
        End If

        tmpi = 0
        ' ZJ2 mirrors ZJ1 for the right side but keeps the position's own sign.
        If RightMarkCount > 0 Then
            For i = 1 To RightMarkCount
                If RightDp.RightHeights(i) = 0 Then
                    tmpi = tmpi + 1
                    If tmpi = 1 Then
                        ZJ2 = RightDp.RightPositions(i)
                    End If
                End If
            Next
        End If


        ' Interpolation walks consecutive pairs of entries. With a single entry the loop runs from
        ' 1 to 0, never executes, and the results stay zero.
        PurQDZh = HdmCjkCount

        If PurQDZh >= 1 Then
            '计算路槽顶
            For i = 1 To PurQDZh - 1
                ' Both chainages go through ApplyBrokenChainage before being compared with
                ' CurrentZh.
                ZH1 = ApplyBrokenChainage(CgjkDataArray(i).zh)
                ZH2 = ApplyBrokenChainage(CgjkDataArray(i + 1).zh)
                ' The loop does not stop at a match, so when CurrentZh sits on a shared endpoint
                ' the later pair overwrites the earlier one. With entries at 100, 120 and 140 and
                ' CurrentZh = 120, the 120 to 140 pair wins.
                If CurrentZh >= ZH1 And CurrentZh <= ZH2 Then
                    ' Equal chainages would divide by zero, so such a pair yields zero widening
                    ' and slope instead.
                    If ZH1 = ZH2 Then
                        JkCgjsData.Lcg = 0
                        JkCgjsData.Ljk = 0
                        JkCgjsData.Rcg = 0
                        JkCgjsData.Rjk = 0
                    Else
                        ' A zero Lcg in an entry means no override, so the side's base slope ZJ1
                        ' stands in at that end of the interval.
                        If CgjkDataArray(i).Lcg = 0 Then
                            cgk1 = ZJ1
                        Else
                            cgk1 = CgjkDataArray(i).Lcg
                        End If
                        If CgjkDataArray(i + 1).Lcg = 0 Then
                            cgk3 = ZJ1
                        Else
                            cgk3 = CgjkDataArray(i + 1).Lcg
                        End If
                        ' Linear interpolation by chainage: with ZH1 = 100, ZH2 = 120, CurrentZh =
                        ' 105 and Ljk going from 0 to 2, Ljk = 0 + 2 * 5 / 20 = 0.5. Slopes are
                        ' interpolated the same way.
                        JkCgjsData.Lcg = cgk1 + (cgk3 - cgk1) * (CurrentZh - ZH1) / (ZH2 - ZH1)
                        JkCgjsData.Ljk = CgjkDataArray(i).Ljk + (CgjkDataArray(i + 1).Ljk - CgjkDataArray(i).Ljk) * (CurrentZh - ZH1) / (ZH2 - ZH1)

                        If CgjkDataArray(i).Rcg = 0 Then
                            cgk1 = ZJ2
                        Else
                            cgk1 = CgjkDataArray(i).Rcg
                        End If
                        If CgjkDataArray(i + 1).Rcg = 0 Then
                            cgk3 = ZJ2
                        Else
                            cgk3 = CgjkDataArray(i + 1).Rcg
                        End If

                        ' The same interpolation is done for the right side, using ZJ2 as the
                        ' fallback slope.
                        JkCgjsData.Rcg = cgk1 + (cgk3 - cgk1) * (CurrentZh - ZH1) / (ZH2 - ZH1)
                        JkCgjsData.Rjk = CgjkDataArray(i).Rjk + (CgjkDataArray(i + 1).Rjk - CgjkDataArray(i).Rjk) * (CurrentZh - ZH1) / (ZH2 - ZH1)

                    End If
                End If
            Next i

        Else
            ' With no entries at all there is no widening or slope override.
            JkCgjsData.Lcg = 0
            JkCgjsData.Ljk = 0
            JkCgjsData.Rcg = 0
            JkCgjsData.Rjk = 0
        End If

        '计算左边左边路基尺寸
        ReDim Preserve DpAlt.LeftDistances(LeftMarkCount)
        ' The working copies are sized to the mark count; index 0 is not used because every loop
        ' runs from 1.
        ReDim Preserve DpAlt.LeftPositions(LeftMarkCount)
        ReDim Preserve DpAlt.LeftHeights(LeftMarkCount)
        ReDim Preserve DpAlt.LeftLengths(LeftMarkCount)
        tmpi = 0

        ' Marks with a positive height are copied through unchanged.
        If LeftMarkCount > 0 Then
            For i = 1 To LeftMarkCount
                If Dp.LeftHeights(i) > 0 Then
                    DpAlt.LeftDistances(i) = Dp.LeftDistances(i)
                    DpAlt.LeftPositions(i) = Dp.LeftPositions(i)
                    If CheckBox1.Checked And Dp.LeftHeights(i) = 0 Then
                        DpAlt.LeftLengths(i) = CDbl(TextBox90.Text)
                    Else
                        DpAlt.LeftLengths(i) = Dp.LeftLengths(i)
                    End If
                    DpAlt.LeftHeights(i) = Dp.LeftHeights(i)
                Else
                    ' Only the first non-raised mark is widened by the interpolated Ljk; later
                    ' ones keep their original distance.
                    tmpi = tmpi + 1
                    If tmpi = 1 Then
                        DpAlt.LeftDistances(i) = Dp.LeftDistances(i) + JkCgjsData.Ljk
                    Else
                        DpAlt.LeftDistances(i) = Dp.LeftDistances(i)
                    End If

                    ' The interpolated slope replaces the mark's own slope only when the mark is
                    ' wider than 0.75 and an override exists. The minus sign undoes the negation
                    ' applied when ZJ1 was taken from left positions.
                    If Dp.LeftDistances(i) > 0.75 Then
                        If JkCgjsData.Lcg = 0 Then
                            DpAlt.LeftPositions(i) = Dp.LeftPositions(i)
                        Else
                            DpAlt.LeftPositions(i) = -JkCgjsData.Lcg
                        End If
                    Else
                        DpAlt.LeftPositions(i) = Dp.LeftPositions(i)
                    End If

                    ' When CheckBox1 is checked, a zero-height mark's length is replaced by the
                    ' number typed in TextBox90. If CDbl fails, the element is simply not
                    ' assigned.
                    If CheckBox1.Checked And Dp.LeftHeights(i) = 0 Then
                        DpAlt.LeftLengths(i) = CDbl(TextBox90.Text)
                    Else
                        DpAlt.LeftLengths(i) = Dp.LeftLengths(i)
                    End If
                    DpAlt.LeftHeights(i) = Dp.LeftHeights(i)
                End If
            Next
        End If

        '计算右边路基尺寸
        ReDim Preserve RightDpAlt.RightDistances(RightMarkCount)
        ' The right side repeats the left-side adjustment with Rjk and Rcg, and here the
        ' interpolated slope is used without a sign flip.
        ReDim Preserve RightDpAlt.RightPositions(RightMarkCount)
        ReDim Preserve RightDpAlt.RightHeights(RightMarkCount)
        ReDim Preserve RightDpAlt.RightLengths(RightMarkCount)
        tmpi = 0

        If RightMarkCount > 0 Then
            For i = 1 To RightMarkCount
                If RightDp.RightHeights(i) > 0 Then
                    RightDpAlt.RightDistances(i) = RightDp.RightDistances(i)
                    RightDpAlt.RightPositions(i) = RightDp.RightPositions(i)
                    If CheckBox1.Checked And RightDp.RightHeights(i) = 0 Then
                        RightDpAlt.RightLengths(i) = CDbl(TextBox90.Text)
                    Else
                        RightDpAlt.RightLengths(i) = RightDp.RightLengths(i)
                    End If
                    RightDpAlt.RightHeights(i) = RightDp.RightHeights(i)
                Else
                    tmpi = tmpi + 1
                    If tmpi = 1 Then
                        RightDpAlt.RightDistances(i) = RightDp.RightDistances(i) + JkCgjsData.Rjk
                    Else
                        RightDpAlt.RightDistances(i) = RightDp.RightDistances(i)
                    End If
                    If RightDp.RightDistances(i) > 0.75 Then
                        If JkCgjsData.Rcg = 0 Then
                            RightDpAlt.RightPositions(i) = RightDp.RightPositions(i)
                        Else
                            RightDpAlt.RightPositions(i) = JkCgjsData.Rcg
                        End If
                    Else
                        RightDpAlt.RightPositions(i) = RightDp.RightPositions(i)
                    End If

                    If CheckBox1.Checked And RightDp.RightHeights(i) = 0 Then
                        RightDpAlt.RightLengths(i) = CDbl(TextBox90.Text)
                    Else
                        RightDpAlt.RightLengths(i) = RightDp.RightLengths(i)
                    End If

                    RightDpAlt.RightHeights(i) = RightDp.RightHeights(i)
                End If
            Next
        End If
        '控制面积
        If LeftMarkCount > 0 Then
            ' Lk and Rk are the total adjusted widths of each side, including any widening added
            ' above.
            For i = 1 To LeftMarkCount
                KgParams.Lk = KgParams.Lk + DpAlt.LeftDistances(i)
            Next
        End If

        If RightMarkCount > 0 Then
            For i = 1 To RightMarkCount
                KgParams.Rk = KgParams.Rk + RightDpAlt.RightDistances(i)
            Next
        End If

        ' ms is pixels per horizontal unit, spreading both widths plus 2 units across the box, and
        ' hh is pixels per vertical unit, with 6 units over the box height.
        If HdmLjCount > 0 Then
            ms = PictureBox2.Width / (KgParams.Rk + KgParams.Lk + 2)
            hh = PictureBox2.Height / 6

        Else
            Exit Sub
        End If
        ' hw puts the centreline where the left share of the width equals the left share of the
        ' total width. For example, width 600 with Lk = 10 and Rk = 5 gives hw = 400 and ms = 600
        ' / 17, about 35.3. hc is mid-height.
        hw = PictureBox2.Width * KgParams.Lk / (KgParams.Lk + KgParams.Rk)
        hc = PictureBox2.Height / 2

        brushBt = New SolidBrush(Color.Gold)
        Dim helpPen As New Pen(Color.Magenta, 2)

        ' Drawing walks outward from the centreline at (hw, hc). Screen y grows downward, so
        ' heights and rises are subtracted from LY, and the magenta tick under the start marks the
        ' centreline.
        LX = hw : LY = hc
        e.Graphics.DrawLine(helpPen, CSng(LX), CSng(LY + 20), CSng(LX), CSng(LY + 40))
        If LeftMarkCount > 0 Then
            For i = 1 To LeftMarkCount
                ' A raised mark is drawn as a step: a riser at its inner end (skipped for the
                ' first mark), the sloped top, and a drop at the outer end back to the slope line
                ' without the height.
                If DpAlt.LeftHeights(i) > 0 Then
                    If i > 1 Then
                        e.Graphics.DrawLine(Pen_Red, CSng(LX), CSng(LY), CSng(LX), CSng(-DpAlt.LeftHeights(i) * hh + LY))
                    End If
                    ' Positions act as percent slopes: a distance of 3.5 at 2 rises 3.5 * 2 / 100
                    ' = 0.07 units, which is 0.07 * hh pixels.
                    e.Graphics.DrawLine(Pen_Red, CSng(LX), CSng(-DpAlt.LeftHeights(i) * hh + LY), CSng(LX - DpAlt.LeftDistances(i) * ms), CSng(LY - DpAlt.LeftHeights(i) * hh - DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 * hh))
                    e.Graphics.DrawLine(Pen_Red, CSng(LX - DpAlt.LeftDistances(i) * ms), CSng(LY - DpAlt.LeftHeights(i) * hh - DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 * hh), CSng(LX - DpAlt.LeftDistances(i) * ms), CSng(LY - DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 * hh))
                    ' When the length is positive, the same outline is repeated in magenta,
                    ' lowered by length * hh pixels.
                    If DpAlt.LeftLengths(i) > 0 Then
                        e.Graphics.DrawLine(Pen_Blue, CSng(LX), CSng(LY), CSng(LX), CSng(-DpAlt.LeftHeights(i) * hh + DpAlt.LeftLengths(i) * hh + LY))
                        e.Graphics.DrawLine(Pen_Blue, CSng(LX), CSng(-DpAlt.LeftHeights(i) * hh + DpAlt.LeftLengths(i) * hh + LY), CSng(LX - DpAlt.LeftDistances(i) * ms), CSng(-DpAlt.LeftHeights(i) * hh - DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 * hh + DpAlt.LeftLengths(i) * hh + LY))
                        e.Graphics.DrawLine(Pen_Blue, CSng(LX - DpAlt.LeftDistances(i) * ms), CSng(-DpAlt.LeftHeights(i) * hh - DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 * hh + DpAlt.LeftLengths(i) * hh + LY), CSng(LX - DpAlt.LeftDistances(i) * ms), CSng(-DpAlt.LeftHeights(i) * hh - DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 * hh + LY))
                    End If
                    ' LX and LY advance to the outer end of the mark along the slope, without its
                    ' height, so the next mark starts there. A tick then marks the breakpoint.
                    LX = LX - DpAlt.LeftDistances(i) * ms
                    LY = LY - DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 * hh
                    e.Graphics.DrawLine(Pen_Bai, CSng(LX), CSng(LY + 20), CSng(LX), CSng(LY + 40))
                Else
                    ' A mark without a positive height is drawn as a single sloped line from the
                    ' current point.
                    e.Graphics.DrawLine(Pen_Red, CSng(LX), CSng(LY), CSng(LX - DpAlt.LeftDistances(i) * ms), CSng(LY - DpAlt.LeftHeights(i) * hh - DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 * hh))
                    If DpAlt.LeftLengths(i) > 0 Then
                        e.Graphics.DrawLine(Pen_Blue, CSng(LX), CSng(LY), CSng(LX), CSng(-DpAlt.LeftHeights(i) * hh + DpAlt.LeftLengths(i) * hh + LY))
                        e.Graphics.DrawLine(Pen_Blue, CSng(LX), CSng(-DpAlt.LeftHeights(i) * hh + DpAlt.LeftLengths(i) * hh + LY), CSng(LX - DpAlt.LeftDistances(i) * ms), CSng(-DpAlt.LeftHeights(i) * hh - DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 * hh + DpAlt.LeftLengths(i) * hh + LY))
                        e.Graphics.DrawLine(Pen_Blue, CSng(LX - DpAlt.LeftDistances(i) * ms), CSng(-DpAlt.LeftHeights(i) * hh - DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 * hh + DpAlt.LeftLengths(i) * hh + LY), CSng(LX - DpAlt.LeftDistances(i) * ms), CSng(-DpAlt.LeftHeights(i) * hh - DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 * hh + LY))
                    End If
                    LX = LX - DpAlt.LeftDistances(i) * ms
                    LY = LY - DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 * hh
                    e.Graphics.DrawLine(Pen_Bai, CSng(LX), CSng(LY + 20), CSng(LX), CSng(LY + 40))
                End If
            Next
        End If
        ' The right side restarts from the centreline and mirrors the left, moving LX to the
        ' right.
        LX = hw : LY = hc
        If RightMarkCount > 0 Then
            For i = 1 To RightMarkCount
                If RightDpAlt.RightHeights(i) > 0 Then
                    If i > 1 Then
                        e.Graphics.DrawLine(Pen_Red, CSng(LX), CSng(LY), CSng(LX), CSng(-RightDpAlt.RightHeights(i) * hh + LY))
                    End If
                    e.Graphics.DrawLine(Pen_Red, CSng(LX), CSng(-RightDpAlt.RightHeights(i) * hh + LY), CSng(LX + RightDpAlt.RightDistances(i) * ms), CSng(LY - RightDpAlt.RightHeights(i) * hh - RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 * hh))
                    e.Graphics.DrawLine(Pen_Red, CSng(LX + RightDpAlt.RightDistances(i) * ms), CSng(LY - RightDpAlt.RightHeights(i) * hh - RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 * hh), CSng(LX + RightDpAlt.RightDistances(i) * ms), CSng(LY - RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 * hh))
                    If RightDpAlt.RightLengths(i) > 0 Then
                        e.Graphics.DrawLine(Pen_Blue, CSng(LX), CSng(LY), CSng(LX), CSng(-RightDpAlt.RightHeights(i) * hh + RightDpAlt.RightLengths(i) * hh + LY))
                        e.Graphics.DrawLine(Pen_Blue, CSng(LX), CSng(-RightDpAlt.RightHeights(i) * hh + RightDpAlt.RightLengths(i) * hh + LY), CSng(LX + RightDpAlt.RightDistances(i) * ms), CSng(-RightDpAlt.RightHeights(i) * hh - RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 * hh + RightDpAlt.RightLengths(i) * hh + LY))
                        e.Graphics.DrawLine(Pen_Blue, CSng(LX + RightDpAlt.RightDistances(i) * ms), CSng(-RightDpAlt.RightHeights(i) * hh - RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 * hh + RightDpAlt.RightLengths(i) * hh + LY), CSng(LX + RightDpAlt.RightDistances(i) * ms), CSng(-RightDpAlt.RightHeights(i) * hh - RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 * hh + LY))
                    End If
                    LX = LX + RightDpAlt.RightDistances(i) * ms
                    LY = LY - RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 * hh
                    e.Graphics.DrawLine(Pen_Bai, CSng(LX), CSng(LY + 20), CSng(LX), CSng(LY + 40))
                Else
                    e.Graphics.DrawLine(Pen_Red, CSng(LX), CSng(LY), CSng(LX + RightDpAlt.RightDistances(i) * ms), CSng(LY - RightDpAlt.RightHeights(i) * hh - RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 * hh))
                    If RightDpAlt.RightLengths(i) > 0 Then
                        e.Graphics.DrawLine(Pen_Blue, CSng(LX), CSng(LY), CSng(LX), CSng(-RightDpAlt.RightHeights(i) * hh + RightDpAlt.RightLengths(i) * hh + LY))
                        e.Graphics.DrawLine(Pen_Blue, CSng(LX), CSng(-RightDpAlt.RightHeights(i) * hh + RightDpAlt.RightLengths(i) * hh + LY), CSng(LX + RightDpAlt.RightDistances(i) * ms), CSng(-RightDpAlt.RightHeights(i) * hh - RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 * hh + RightDpAlt.RightLengths(i) * hh + LY))
                        e.Graphics.DrawLine(Pen_Blue, CSng(LX + RightDpAlt.RightDistances(i) * ms), CSng(-RightDpAlt.RightHeights(i) * hh - RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 * hh + RightDpAlt.RightLengths(i) * hh + LY), CSng(LX + RightDpAlt.RightDistances(i) * ms), CSng(-RightDpAlt.RightHeights(i) * hh - RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 * hh + LY))
                    End If
                    LX = LX + RightDpAlt.RightDistances(i) * ms
                    LY = LY - RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 * hh
                    e.Graphics.DrawLine(Pen_Bai, CSng(LX), CSng(LY + 20), CSng(LX), CSng(LY + 40))
                End If
            Next

        End If

        Dim zyfx As Integer

        '计算左边坡线地面线
        zyfx = 1
        ' The point polyline is built in section units: LX is the signed offset (negative on the
        ' left), and LY is the elevation, starting at CurrentZpIndex. zyfx is the index of the
        ' last segment's start point, so the points in use run from 1 to zyfx + 1.
        YS = 0
        ckqy = False
        h1 = 0
        h2 = 0
        LX = 0
        LY = CurrentZpIndex
        ' Only the side holding the stake offset is built and searched; a negative CurrentJz
        ' selects the left side.
        If CurrentJz < 0 Then
            If LeftMarkCount > 0 Then
                zyfx = 1
                YS = 0
                For i = 1 To LeftMarkCount
                    If DpAlt.LeftHeights(i) > 0 Then
                        ' A raised first mark adds two identical starting points, giving a
                        ' zero-length first segment. Point heights subtract the length, so the
                        ' polyline follows the lowered outline.
                        If i = 1 Then
                            ReDim Preserve LeftLjPoints(2)
                            LeftLjPoints(1).Y = LX
                            LeftLjPoints(1).Height = LY + DpAlt.LeftHeights(i) - DpAlt.LeftLengths(i)
                            LeftLjPoints(2).Y = LX
                            LeftLjPoints(2).Height = LY + DpAlt.LeftHeights(i) - DpAlt.LeftLengths(i)
                        Else
                            zyfx = zyfx + 1
                            ReDim Preserve LeftLjPoints(zyfx + 1)
                            LeftLjPoints(zyfx + 1).Y = LX
                            LeftLjPoints(zyfx + 1).Height = LY + DpAlt.LeftHeights(i) - DpAlt.LeftLengths(i)
                        End If
                        ' Worked case: a single raised mark with height 0.5 and length 0.2,
                        ' starting at elevation z, gives points 1 and 2 at (0, z + 0.3) and point
                        ' 3 at (-d, z + d * p / 100 + 0.3). Because 0.2 < 0.5, it also gives point
                        ' 4 at (-d, z + d * p / 100), ending with zyfx = 3.
                        zyfx = zyfx + 1
                        ReDim Preserve LeftLjPoints(zyfx + 1)
                        LeftLjPoints(zyfx + 1).Y = LX - DpAlt.LeftDistances(i)
                        LeftLjPoints(zyfx + 1).Height = LY + DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 + DpAlt.LeftHeights(i) - DpAlt.LeftLengths(i)
                        zyfx = zyfx + 1
                        xjdm(2) = LX - DpAlt.LeftDistances(i) : xjdm(3) = LY + DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100
                        x3y3(4) = LX - DpAlt.LeftDistances(i) : x3y3(5) = LY + DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 + DpAlt.LeftHeights(i) - DpAlt.LeftLengths(i)
                        x3y3(6) = LX - DpAlt.LeftDistances(i) : x3y3(7) = LY + DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 + DpAlt.LeftHeights(i)
                        ' On the last mark, a length at least as large as the height drops the
                        ' outer base point, so zyfx steps back and the polyline ends at the top
                        ' outer corner.
                        If i = LeftMarkCount And DpAlt.LeftLengths(i) >= DpAlt.LeftHeights(i) Then
                            zyfx = zyfx - 1
                        ElseIf i = LeftMarkCount Then
                            ReDim Preserve LeftLjPoints(zyfx + 1)
                            LeftLjPoints(zyfx + 1).Y = LX - DpAlt.LeftDistances(i)
                            LeftLjPoints(zyfx + 1).Height = LY + DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100
                        Else
                            ReDim Preserve LeftLjPoints(zyfx + 1)
                            LeftLjPoints(zyfx + 1).Y = LX - DpAlt.LeftDistances(i)
                            LeftLjPoints(zyfx + 1).Height = LY + DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 + DpAlt.LeftHeights(i) - DpAlt.LeftLengths(i)
                        End If
                        LX = LX - DpAlt.LeftDistances(i)
                        LY = LY + DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100
                    Else
                        ' KgParams.Lcg records the slope of the first non-raised mark only, for
                        ' use in the title text.
                        If YS = 0 Then
                            KgParams.Lcg = DpAlt.LeftPositions(i)
                            YS = YS + 1
                        End If
                        ' A first non-raised mark gives points 1 and 2 and leaves zyfx at 1, a
                        ' single segment. A later one adds an inner and an outer point, so the
                        ' joining segment from the previous end is searched too.
                        If i = 1 Then
                            ReDim Preserve LeftLjPoints(2)
                            LeftLjPoints(1).Y = LX
                            LeftLjPoints(1).Height = LY - DpAlt.LeftLengths(i)
                            LeftLjPoints(2).Y = LX - DpAlt.LeftDistances(i)
                            LeftLjPoints(2).Height = LY + DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 - DpAlt.LeftLengths(i)
                        Else
                            zyfx = zyfx + 1
                            ReDim Preserve LeftLjPoints(zyfx + 1)
                            LeftLjPoints(zyfx + 1).Y = LX
                            LeftLjPoints(zyfx + 1).Height = LY - DpAlt.LeftLengths(i)
                            zyfx = zyfx + 1
                            ReDim Preserve LeftLjPoints(zyfx + 1)
                            LeftLjPoints(zyfx + 1).Y = LX - DpAlt.LeftDistances(i)
                            LeftLjPoints(zyfx + 1).Height = LY + DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100 - DpAlt.LeftLengths(i)
                        End If
                        LX = LX - DpAlt.LeftDistances(i)
                        LY = LY + DpAlt.LeftDistances(i) * DpAlt.LeftPositions(i) / 100
                    End If
                Next
            End If
            ' HdmYhData keeps the side's outer-edge offset and elevation, without any length
            ' offset.
            HdmYhData.Ly = LX
            HdmYhData.Lh = LY
            ' The first segment for which CrossAtY returns True ends the search, and the h2 left
            ' by that call becomes the reference height.
            For i = 1 To zyfx
                ckqy = CrossAtY(CurrentJz, LeftLjPoints(i).Y, LeftLjPoints(i).Height, LeftLjPoints(i + 1).Y, LeftLjPoints(i + 1).Height, h1, h2)

                If ckqy = True Then
                    Exit For
                End If
            Next
            ' When no segment reports a crossing, the difference is taken to the last point's
            ' height, and h2 falls back to the outer-edge elevation.
            If ckqy = True Then
                LjCoordinate = CurrentH - h2
            Else
                '在外面
                LjCoordinate = CurrentH - LeftLjPoints(zyfx + 1).Height
                h2 = HdmYhData.Lh
            End If
        Else
            '计算右边坡线地面线
            If RightMarkCount > 0 Then
                ' This mirrors the left polyline with positive offsets and RightDpAlt;
                ' KgParams.Rcg takes the first non-raised mark's slope.
                LX = 0
                LY = CurrentZpIndex
                zyfx = 1
                YS = 0
                For i = 1 To RightMarkCount
                    If RightDpAlt.RightHeights(i) > 0 Then
                        If i = 1 Then
                            ReDim Preserve RightLjPoints(2)
                            RightLjPoints(1).Y = LX
                            RightLjPoints(1).Height = LY + RightDpAlt.RightHeights(i) - RightDpAlt.RightLengths(i)
                            RightLjPoints(2).Y = LX
                            RightLjPoints(2).Height = LY + RightDpAlt.RightHeights(i) - RightDpAlt.RightLengths(i)
                        Else
                            zyfx = zyfx + 1
                            ReDim Preserve RightLjPoints(zyfx + 1)
                            RightLjPoints(zyfx + 1).Y = LX
                            RightLjPoints(zyfx + 1).Height = LY + RightDpAlt.RightHeights(i) - RightDpAlt.RightLengths(i)
                        End If
                        zyfx = zyfx + 1
                        ReDim Preserve RightLjPoints(zyfx + 1)
                        RightLjPoints(zyfx + 1).Y = LX + RightDpAlt.RightDistances(i)
                        RightLjPoints(zyfx + 1).Height = LY + RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 + RightDpAlt.RightHeights(i) - RightDpAlt.RightLengths(i)
                        zyfx = zyfx + 1
                        If i = RightMarkCount And RightDpAlt.RightLengths(i) >= RightDpAlt.RightHeights(i) Then
                            zyfx = zyfx - 1
                        ElseIf i = RightMarkCount Then
                            ReDim Preserve RightLjPoints(zyfx + 1)
                            RightLjPoints(zyfx + 1).Y = LX + RightDpAlt.RightDistances(i)
                            RightLjPoints(zyfx + 1).Height = LY + RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100
                        Else
                            ReDim Preserve RightLjPoints(zyfx + 1)
                            RightLjPoints(zyfx + 1).Y = LX + RightDpAlt.RightDistances(i)
                            RightLjPoints(zyfx + 1).Height = LY + RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 + RightDpAlt.RightHeights(i) - RightDpAlt.RightLengths(i)
                        End If
                        LX = LX + RightDpAlt.RightDistances(i)
                        LY = LY + RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100
                    Else
                        If YS = 0 Then
                            KgParams.Rcg = RightDpAlt.RightPositions(i)
                            YS = YS + 1
                        End If
                        If i = 1 Then
                            ReDim Preserve RightLjPoints(2)
                            RightLjPoints(1).Y = LX
                            RightLjPoints(1).Height = LY - RightDpAlt.RightLengths(i)
                            RightLjPoints(2).Y = LX + RightDpAlt.RightDistances(i)
                            RightLjPoints(2).Height = LY + RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 - RightDpAlt.RightLengths(i)
                        Else
                            zyfx = zyfx + 1
                            ReDim Preserve RightLjPoints(zyfx + 1)
                            RightLjPoints(zyfx + 1).Y = LX
                            RightLjPoints(zyfx + 1).Height = LY - RightDpAlt.RightLengths(i)
                            zyfx = zyfx + 1
                            ReDim Preserve RightLjPoints(zyfx + 1)
                            RightLjPoints(zyfx + 1).Y = LX + RightDpAlt.RightDistances(i)
                            RightLjPoints(zyfx + 1).Height = LY + RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100 - RightDpAlt.RightLengths(i)
                        End If
                        LX = LX + RightDpAlt.RightDistances(i)
                        LY = LY + RightDpAlt.RightDistances(i) * RightDpAlt.RightPositions(i) / 100
                    End If
                Next
            End If
            HdmYhData.Ry = LX
            HdmYhData.Rh = LY
            ' This is the same segment search as on the left, run over RightLjPoints.
            For i = 1 To zyfx
                ckqy = CrossAtY(CurrentJz, RightLjPoints(i).Y, RightLjPoints(i).Height, RightLjPoints(i + 1).Y, RightLjPoints(i + 1).Height, h1, h2)
                If ckqy = True Then
                    Exit For
                End If
            Next

            If ckqy = True Then
                LjCoordinate = CurrentH - h2
            Else
                '在外面
                LjCoordinate = CurrentH - RightLjPoints(zyfx + 1).Height
                h2 = HdmYhData.Rh
            End If
        End If

        ' LmH keeps the reference height, and TextBox6 shows it to three decimals, so 12.3456
        ' displays as 12.346.
        LmH = h2
        TextBox6.Text = Format(LmH, "##########0.000")

        ' The scale factors are recomputed with the same formulas as above.
        ms = PictureBox2.Width / (KgParams.Rk + KgParams.Lk + 2)
        hh = PictureBox2.Height / 6
        Dim CKZ, ckh As Single

        ' The marker is clamped into the drawn section: its offset to the range -Lk to Rk and its
        ' height difference to -2 to 2. With hh = height / 6, 2 units is a third of the height,
        ' which stays inside the half-height measured from hc.
        CKZ = CurrentJz
        ckh = LjCoordinate

        If CKZ > KgParams.Rk Then
            CKZ = KgParams.Rk
        End If
        If CKZ < -KgParams.Lk Then
            CKZ = -KgParams.Lk
        End If
        If ckh > 2 Then
            ckh = 2
        End If
        If ckh < -2 Then
            ckh = -2
        End If

        Dim hw1, hh1, hw2, hh2 As Single

        hw1 = 0 : hh1 = 0 : hw2 = 0 : hh2 = 0

        Dim deg As Integer = 0
        ' The marker circle is drawn as 360 one-degree chords with a radius of 0.15 units. Its
        ' pixel size is 0.15 * ms across and 0.15 * hh high, so it is an ellipse unless ms equals
        ' hh.
        For deg = 0 To 359
            hw1 = CKZ + 0.15 * Math.Cos(deg * Math.PI / 180)
            hh1 = ckh + 0.15 * Math.Sin(deg * Math.PI / 180)
            hw2 = CKZ + 0.15 * Math.Cos((deg + 1) * Math.PI / 180)
            hh2 = ckh + 0.15 * Math.Sin((deg + 1) * Math.PI / 180)
            e.Graphics.DrawLine(Pen_Green, hw1 * ms + hw, -hh1 * hh + hc, hw2 * ms + hw, -hh2 * hh + hc)
        Next

        ' A green line joins the marker to the reference level at h2, measured from CurrentZpIndex
        ' the same way as the polyline.
        e.Graphics.DrawLine(Pen_Green, CSng(CKZ * ms + hw), CSng(-ckh * hh + hc), CSng(CKZ * ms + hw), CSng(-(h2 - CurrentZpIndex) * hh + hc))
        ' The chevron at the reference level opens upward when ckh is zero or positive and is
        ' inverted when ckh is negative.
        If ckh >= 0 Then
            e.Graphics.DrawLine(Pen_Bai, CSng((-0.3 + CKZ) * ms + hw), CSng(-0.3 * hh - (h2 - CurrentZpIndex) * hh + hc), CSng(CKZ * ms + hw), CSng(-(h2 - CurrentZpIndex) * hh + hc))
            e.Graphics.DrawLine(Pen_Bai, CSng(CKZ * ms + hw), CSng(-(h2 - CurrentZpIndex) * hh + hc), CSng((0.3 + CKZ) * ms + hw), CSng(-0.3 * hh - (h2 - CurrentZpIndex) * hh + hc))
        Else
            e.Graphics.DrawLine(Pen_Bai, CSng((-0.3 + CKZ) * ms + hw), CSng(0.3 * hh - (h2 - CurrentZpIndex) * hh + hc), CSng(CKZ * ms + hw), CSng(-(h2 - CurrentZpIndex) * hh + hc))
            e.Graphics.DrawLine(Pen_Bai, CSng(CKZ * ms + hw), CSng(-(h2 - CurrentZpIndex) * hh + hc), CSng((0.3 + CKZ) * ms + hw), CSng(0.3 * hh - (h2 - CurrentZpIndex) * hh + hc))
        End If

        ' The sign of LjCoordinate picks the prefix character, and only the magnitude is shown, so
        ' -0.125 and 0.125 both read 0.125 m with different prefixes.
        If LjCoordinate >= 0 Then
            TextBox7.Text = "下" & Format(Math.Abs(LjCoordinate), "##########0.000") & " m"
        Else
            TextBox7.Text = "上" & Format(Math.Abs(LjCoordinate), "##########0.000") & " m"
        End If

        ' The title reports the side holding the stake, and the left slope is negated for display
        ' to match the sign convention of left positions.
        If CurrentJz >= 0 Then
            e.Graphics.DrawString("右侧路基:" & Format(KgParams.Rk, "##0.###") & "m   横坡:" & Format(KgParams.Rcg, "#0.###") & "%", fontBt, brushBt, 30 * BW, 1 * BH)
        Else
            e.Graphics.DrawString("左侧路基:" & Format(KgParams.Lk, "##0.###") & " m   横坡:" & Format(-KgParams.Lcg, "#0.###") & "%", fontBt, brushBt, 30 * BW, 1 * BH)
        End If
        ' Every working array is shrunk to index 0 at the end of each paint. On the next paint,
        ' the ReDim Preserve calls above regrow them with zero-filled new elements unless other
        ' code writes them in between.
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

    End Sub

End Class
