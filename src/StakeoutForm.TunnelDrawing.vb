' Paints PictureBox1 as a scaled cross-section. It fits the extents in DmBoundsData into the box,
' draws the outline held in XyBulge, then adds markers and dashed guide lines for the current
' point and its two intersection points, and finally writes labels. The outline is either a full
' circle, or a closed polyline whose edges are straight lines or arcs depending on their bulge.
' Every world point uses one mapping: screen x = (x − DmBoundsData.My)·Mface + Mh and screen y =
' (DmBoundsData.Mh − y)·Mface + Mw, which flips y for the screen. All inputs are form-level values
' that must be set before the box repaints.
Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' Any failing statement, such as an XyBulge index past the end of its arrays, is skipped
        ' and painting goes on, so bad data leaves a gap in the drawing instead of raising an
        ' exception.
        On Error Resume Next
        Dim g As Graphics
        Dim pn1 As Pen
        Dim m_lngDcx As Single, m_lngDcy As Single
        Dim Mw As Single, Mh As Single, Mk As Single, Msf As Single, Mface As Single
        Dim isLandscape As Boolean
        Dim SB As SolidBrush
        Dim m_Font As Font
        Dim pn As New Pen(Color.Red, 1)
        Dim pn2 As Pen
        Dim intervals As Double
        Dim Area1 As Double
        Dim pn_red As New Pen(Color.Red, 1)

        ' Dashed yellow pen for the guide lines from the current point to its vertical and
        ' horizontal intersection points.
        pn1 = New Pen(Color.Yellow, 1)
        pn1.DashStyle = Drawing2D.DashStyle.Dash

        g = e.Graphics

        ' Wider than tall counts as landscape; that layout leaves a strip on the left for the
        ' coordinate text.
        If PictureBox1.Width > PictureBox1.Height Then '横屏幕
            isLandscape = True
        Else
            isLandscape = False
        End If

        '中心点坐标
        If isLandscape = True Then
            ' Puts the drawing centre at Width − 0.6·Height, pushed right. For example, 800×480
            ' gives Mh = 320 + 192 = 512, and Mw = 240.
            Mh = PictureBox1.Width - PictureBox1.Height + 0.4 * PictureBox1.Height
            Mw = PictureBox1.Height / 2
            ' Pixels per world unit across, with a 1.6-unit margin. For example, Height 480 and a
            ' span of 10 give 480 / 11.6 ≈ 41.4. In landscape both scales use Height.
            m_lngDcx = PictureBox1.Height / (DmBoundsData.Right - DmBoundsData.Left + 1.6)

            ' Text is placed on a 190×112 grid stretched to the box, so labels keep their relative
            ' positions at any size.
            Msf = PictureBox1.Width / 190
            Mk = PictureBox1.Height / 112

            ' Clamps down to at most zero, so the vertical span always reaches level zero. With
            ' down = 2 and up = 5, the span becomes 5 + 1.6. The clamp is written back into
            ' DmBoundsData.
            If DmBoundsData.down > 0 Then DmBoundsData.down = 0
            m_lngDcy = PictureBox1.Height / (DmBoundsData.up - DmBoundsData.down + 1.6)

            Mface = 0
            ' Takes the smaller scale so both spans fit. One scale for both axes keeps arcs and
            ' circles undistorted. With 41.4 across and 50 up, Mface = 41.4.
            If m_lngDcx > m_lngDcy Then
                Mface = m_lngDcy
            Else
                Mface = m_lngDcx
            End If
        Else
            ' In portrait the drawing is centred in the box.
            Mh = PictureBox1.Width / 2
            Mw = PictureBox1.Height / 2
            m_lngDcx = PictureBox1.Width / (DmBoundsData.Right - DmBoundsData.Left + 1.6)
            ' A text grid factor of 1 means label offsets below are raw pixels.
            Msf = 1
            Mk = 1

            If DmBoundsData.down > 0 Then DmBoundsData.down = 0
            m_lngDcy = PictureBox1.Height / (DmBoundsData.up - DmBoundsData.down + 1.6)

            Mface = 0
            If m_lngDcx > m_lngDcy Then
                Mface = m_lngDcy
            Else
                Mface = m_lngDcx
            End If
        End If

        ' Repaints the whole background, so nothing from the previous frame survives.
        g.Clear(Color.Indigo)

        Dim pn16 As New Pen(Color.Cyan, 1)
        Dim Cx, Cx1, Cy, Cy1 As Single
        Cx = 0 : Cy = 0
        Cx1 = 0 : Cy1 = 0
        Dim crgx As Integer, Int1 As Integer
        crgx = 0
        Int1 = 0

        With e.Graphics
            ' Red triangle with its tip at world (0, 0) and its base from (−0.3, 0.5) to (0.3,
            ' 0.5), drawn as three lines.
            .DrawLine(pn, CSng((0 - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - 0) * Mface + Mw), CSng((0.3 - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - 0.5) * Mface + Mw))
            .DrawLine(pn, CSng((0.3 - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - 0.5) * Mface + Mw), CSng((-0.3 - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - 0.5) * Mface + Mw))
            .DrawLine(pn, CSng((-0.3 - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - 0.5) * Mface + Mw), CSng((0 - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - 0) * Mface + Mw))
        End With

        Dim crglb As String, crgn As Integer, glnum, Cir_px, Cir_py, csjname As Double, VIntj As Integer
        crglb = ""
        crgn = 0 : glnum = 0 : csjname = -270 : Cir_px = 40 : Cir_py = 40 : intervals = 20 : VIntj = 0
        Area1 = 0
        ' objname chooses between a full circle and a vertex list with per-edge bulges.
        crglb = XyBulge.objname
        '设置折线边样式
        Select Case crglb
            Case "AcDbCircle"  '绘圆
                ' The circle is 360 chords of one degree each; the last chord, 359° to 360°,
                ' closes the ring.
                For crgx = 0 To 359
                    Cx = XyBulge.Cir_x + XyBulge.Radius * System.Math.Cos(crgx * System.Math.PI / 180)
                    Cy = XyBulge.Cir_y + XyBulge.Radius * System.Math.Sin(crgx * System.Math.PI / 180)

                    Cx1 = XyBulge.Cir_x + XyBulge.Radius * System.Math.Cos((crgx + 1) * System.Math.PI / 180)
                    Cy1 = XyBulge.Cir_y + XyBulge.Radius * System.Math.Sin((crgx + 1) * System.Math.PI / 180)

                    e.Graphics.DrawLine(pn, (Cx - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy) * Mface + Mw, (Cx1 - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy1) * Mface + Mw)
                Next
            Case Else
                ' Sums 0.5·y(i)·(x(i+1) − x(i−1)) with wrap-around from 1 to CoordM. For the
                ' square (0,0), (1,0), (1,1), (0,1) this gives −1, so VIntj becomes −1.
                Area1 = 0.5 * XyBulge.y(1) * (XyBulge.x(2) - XyBulge.x(CoordM))
                For crgx = 2 To CoordM - 1
                    Area1 = Area1 + 0.5 * XyBulge.y(crgx) * (XyBulge.x(crgx + 1) - XyBulge.x(crgx - 1))
                Next
                Area1 = Area1 + 0.5 * XyBulge.y(CoordM) * (XyBulge.x(1) - XyBulge.x(CoordM - 1))

                If Area1 > 0 Then
                    VIntj = 1
                Else
                    VIntj = -1
                End If
                ' A single vertex has no edge to draw.
                If CoordM > 1 Then
                    For crgn = 1 To CoordM
                        ' Odd vertices draw with pn and even ones with pn_red, so neighbouring
                        ' edges use different pens.
                        Int1 = crgn Mod 2
                        ' The cases are tested in order. A bulge of at least 1e-16 is an arc one
                        ' way, anything else above −1e-16 (near zero) is a straight edge, and the
                        ' rest is an arc the other way.
                        Select Case XyBulge.d(crgn)
                            Case Is >= 10 ^ (-16)
                                VIntj = -1
                                ' The last vertex's edge closes the outline back to vertex 1,
                                ' using bulge d(CoordM).
                                If crgn = CoordM Then
                                    SolveArc(XyBulge.x(crgn), XyBulge.y(crgn), XyBulge.x(1), XyBulge.y(1), XyBulge.d(crgn), Cir_px, Cir_py, intervals, glnum, csjname)
                                    ' The loop reads centre Cir_px/Cir_py, radius intervals, start
                                    ' angle glnum and sweep csjname, all in degrees. With VIntj =
                                    ' −1 it steps up. For example, glnum 0 and csjname 30 give
                                    ' chords 0–1° through 29–30°. crgx is an Integer, so the
                                    ' bounds are rounded to whole degrees.
                                    For crgx = glnum To glnum - VIntj * csjname + VIntj Step -VIntj

                                        Cx = Cir_px + intervals * System.Math.Cos(crgx * System.Math.PI / 180)
                                        Cy = Cir_py + intervals * System.Math.Sin(crgx * System.Math.PI / 180)
                                        Cx1 = Cir_px + intervals * System.Math.Cos((crgx + 1) * System.Math.PI / 180)
                                        Cy1 = Cir_py + intervals * System.Math.Sin((crgx + 1) * System.Math.PI / 180)
                                        ' Same odd/even pen choice as for straight edges.
                                        Select Case Int1
                                            Case 1
                                                e.Graphics.DrawLine(pn, (Cx - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy) * Mface + Mw, (Cx1 - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy1) * Mface + Mw)
                                            Case Else
                                                e.Graphics.DrawLine(pn_red, (Cx - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy) * Mface + Mw, (Cx1 - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy1) * Mface + Mw)
                                        End Select
                                    Next
                                Else
                                    SolveArc(XyBulge.x(crgn), XyBulge.y(crgn), XyBulge.x(crgn + 1), XyBulge.y(crgn + 1), XyBulge.d(crgn), Cir_px, Cir_py, intervals, glnum, csjname)
                                    For crgx = glnum To glnum - VIntj * csjname + VIntj Step -VIntj

                                        Cx = Cir_px + intervals * System.Math.Cos(crgx * System.Math.PI / 180)
                                        Cy = Cir_py + intervals * System.Math.Sin(crgx * System.Math.PI / 180)
                                        Cx1 = Cir_px + intervals * System.Math.Cos((crgx + 1) * System.Math.PI / 180)
                                        Cy1 = Cir_py + intervals * System.Math.Sin((crgx + 1) * System.Math.PI / 180)
                                        Select Case Int1
                                            Case 1
                                                e.Graphics.DrawLine(pn, (Cx - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy) * Mface + Mw, (Cx1 - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy1) * Mface + Mw)
                                            Case Else
                                                e.Graphics.DrawLine(pn_red, (Cx - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy) * Mface + Mw, (Cx1 - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy1) * Mface + Mw)
                                        End Select
                                    Next
                                End If
                            ' Near-zero bulge: a single straight line to the next vertex, or back
                            ' to vertex 1 for the last one.
                            Case Is > -(10 ^ (-16))
                                If crgn = CoordM Then
                                    Select Case Int1
                                        Case 1
                                            e.Graphics.DrawLine(pn, CSng((XyBulge.x(crgn) - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - XyBulge.y(crgn)) * Mface + Mw), CSng((XyBulge.x(1) - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - XyBulge.y(1)) * Mface + Mw))
                                        Case Else
                                            e.Graphics.DrawLine(pn_red, CSng((XyBulge.x(crgn) - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - XyBulge.y(crgn)) * Mface + Mw), CSng((XyBulge.x(1) - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - XyBulge.y(1)) * Mface + Mw))
                                    End Select
                                Else
                                    Select Case Int1
                                        Case 1
                                            e.Graphics.DrawLine(pn, CSng((XyBulge.x(crgn) - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - XyBulge.y(crgn)) * Mface + Mw), CSng((XyBulge.x(crgn + 1) - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - XyBulge.y(crgn + 1)) * Mface + Mw))
                                        Case Else
                                            e.Graphics.DrawLine(pn_red, CSng((XyBulge.x(crgn) - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - XyBulge.y(crgn)) * Mface + Mw), CSng((XyBulge.x(crgn + 1) - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - XyBulge.y(crgn + 1)) * Mface + Mw))
                                    End Select
                                End If
                            ' With VIntj = 1 the bound is glnum + csjname − 1 with Step −1. The
                            ' loop runs only when csjname is at most 1, walking the angle downward
                            ' from glnum.
                            Case Is <= -(10 ^ (-16))
                                VIntj = 1
                                If crgn = CoordM Then

                                    SolveArc(XyBulge.x(crgn), XyBulge.y(crgn), XyBulge.x(1), XyBulge.y(1), XyBulge.d(crgn), Cir_px, Cir_py, intervals, glnum, csjname)
                                    For crgx = glnum To glnum + VIntj * csjname - VIntj Step -VIntj

                                        Cx = Cir_px + intervals * System.Math.Cos(crgx * System.Math.PI / 180)
                                        Cy = Cir_py + intervals * System.Math.Sin(crgx * System.Math.PI / 180)
                                        Cx1 = Cir_px + intervals * System.Math.Cos((crgx + 1) * System.Math.PI / 180)
                                        Cy1 = Cir_py + intervals * System.Math.Sin((crgx + 1) * System.Math.PI / 180)
                                        Select Case Int1
                                            Case 1
                                                e.Graphics.DrawLine(pn, (Cx - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy) * Mface + Mw, (Cx1 - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy1) * Mface + Mw)
                                            Case Else
                                                e.Graphics.DrawLine(pn_red, (Cx - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy) * Mface + Mw, (Cx1 - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy1) * Mface + Mw)
                                        End Select
                                    Next
                                Else

                                    SolveArc(XyBulge.x(crgn), XyBulge.y(crgn), XyBulge.x(crgn + 1), XyBulge.y(crgn + 1), XyBulge.d(crgn), Cir_px, Cir_py, intervals, glnum, csjname)
                                    For crgx = glnum To glnum + VIntj * csjname - VIntj Step -VIntj
                                        Cx = Cir_px + intervals * System.Math.Cos(crgx * System.Math.PI / 180)
                                        Cy = Cir_py + intervals * System.Math.Sin(crgx * System.Math.PI / 180)
                                        Cx1 = Cir_px + intervals * System.Math.Cos((crgx + 1) * System.Math.PI / 180)
                                        Cy1 = Cir_py + intervals * System.Math.Sin((crgx + 1) * System.Math.PI / 180)
                                        Select Case Int1
                                            Case 1
                                                e.Graphics.DrawLine(pn, (Cx - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy) * Mface + Mw, (Cx1 - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy1) * Mface + Mw)
                                            Case Else
                                                e.Graphics.DrawLine(pn_red, (Cx - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy) * Mface + Mw, (Cx1 - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy1) * Mface + Mw)
                                        End Select
                                    Next
                                End If
                        End Select
                    Next
                End If
        End Select

        ' Cyan ring of radius 0.1 at the current point. Subtracting CurrentZpIndex from the height
        ' puts it in the same vertical frame as the outline.
        For crgx = 0 To 359
            Cx = CurrentJz + 0.1 * System.Math.Cos(crgx * System.Math.PI / 180)
            Cy = CurrentH - CurrentZpIndex + 0.1 * System.Math.Sin(crgx * System.Math.PI / 180)
            Cx1 = CurrentJz + 0.1 * System.Math.Cos((crgx + 1) * System.Math.PI / 180)
            Cy1 = CurrentH - CurrentZpIndex + 0.1 * System.Math.Sin((crgx + 1) * System.Math.PI / 180)

            e.Graphics.DrawLine(pn16, (Cx - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy) * Mface + Mw, (Cx1 - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy1) * Mface + Mw)
        Next

        pn2 = New Pen(Color.Yellow, 1)

        ' The intersection marker radius is 0.1 when the offset magnitude exceeds 1, otherwise
        ' 0.05.
        If System.Math.Abs(CurrentCz) > 1 Then
            intervals = 0.1
        Else
            intervals = 0.05
        End If

        ' 10000 marks that no vertical intersection exists. In that case no marker is drawn and
        ' TextBox71 gets the message instead.
        If CurrentCz <> 10000 Then
            For crgx = 0 To 359
                Cx = CurrentJz + intervals * System.Math.Cos(crgx * System.Math.PI / 180)
                Cy = CzJdH - CurrentZpIndex + intervals * System.Math.Sin(crgx * System.Math.PI / 180)
                Cx1 = CurrentJz + intervals * System.Math.Cos((crgx + 1) * System.Math.PI / 180)
                Cy1 = CzJdH - CurrentZpIndex + intervals * System.Math.Sin((crgx + 1) * System.Math.PI / 180)

                e.Graphics.DrawLine(pn2, (Cx - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy) * Mface + Mw, (Cx1 - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy1) * Mface + Mw)
            Next
            ' Dashed vertical line from the current point down or up to the intersection at height
            ' CzJdH.
            e.Graphics.DrawLine(pn1, CSng((CurrentJz - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - (CurrentH - CurrentZpIndex)) * Mface + Mw), CSng((CurrentJz - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - (CzJdH - CurrentZpIndex)) * Mface + Mw))
        Else
            TextBox71.Text = "垂向不交"
        End If
        ' Same size rule for the horizontal intersection marker, driven by CurrentSp.
        If System.Math.Abs(CurrentSp) > 1 Then
            intervals = 0.1
        Else
            intervals = 0.05
        End If

        ' 10000 again means no intersection, here in the horizontal direction, reported in
        ' TextBox72.
        If CurrentSp <> 10000 Then
            For crgx = 0 To 359
                Cx = CzJdY + intervals * System.Math.Cos(crgx * System.Math.PI / 180)
                Cy = CurrentH - CurrentZpIndex + intervals * System.Math.Sin(crgx * System.Math.PI / 180)
                Cx1 = CzJdY + intervals * System.Math.Cos((crgx + 1) * System.Math.PI / 180)
                Cy1 = CurrentH - CurrentZpIndex + intervals * System.Math.Sin((crgx + 1) * System.Math.PI / 180)

                e.Graphics.DrawLine(pn2, (Cx - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy) * Mface + Mw, (Cx1 - DmBoundsData.My) * Mface + Mh, (DmBoundsData.Mh - Cy1) * Mface + Mw)
            Next
            ' Dashed horizontal line from the current point to the intersection at CzJdY, at the
            ' current height.
            e.Graphics.DrawLine(pn1, CSng((CurrentJz - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - (CurrentH - CurrentZpIndex)) * Mface + Mw), CSng((CzJdY - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - (CurrentH - CurrentZpIndex)) * Mface + Mw))
        Else
            TextBox72.Text = "横向不交"
        End If

        ' SurveyPx = SurveyPy = 0 is treated as no surveyed point, so the cyan line is skipped.
        If SurveyPx <> 0 Or SurveyPy <> 0 Then
            '实际变坡点
            e.Graphics.DrawLine(pn16, CSng((CurrentJz - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - (CurrentH - CurrentZpIndex)) * Mface + Mw), CSng((SurveyPx - DmBoundsData.My) * Mface + Mh), CSng((DmBoundsData.Mh - (SurveyPy - CurrentZpIndex)) * Mface + Mw))
        End If

        '写文字
        m_Font = New Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular)
        ' Labels are drawn last so they sit on top of the drawing.
        SB = New SolidBrush(Color.SpringGreen)
        ' The format gives at least one integer digit and exactly three decimals, so 2.5 prints as
        ' 2.500.
        e.Graphics.DrawString("轮廓点:(R=" & Format(JxRadius, "##########0.000") & ")", m_Font, SB, 1 * Msf, 2 * Mk)

        ' Coordinates are written only in landscape, in rows 15 grid units apart on the left
        ' strip. Portrait shows only the radius line.
        If isLandscape = True Then

            ' The three Y/H pairs are the surveyed point, the vertical intersection and the
            ' horizontal intersection. They are printed without subtracting CurrentZpIndex, unlike
            ' the plotted positions.
            e.Graphics.DrawString("Y=" & Format(SurveyPx, "##########0.000"), m_Font, SB, 1 * Msf, 17 * Mk)
            e.Graphics.DrawString("H=" & Format(SurveyPy, "##########0.000"), m_Font, SB, 1 * Msf, 32 * Mk)

            e.Graphics.DrawString("Y=" & Format(CurrentJz, "##########0.000"), m_Font, SB, 1 * Msf, 47 * Mk)
            e.Graphics.DrawString("H=" & Format(CzJdH, "##########0.000"), m_Font, SB, 1 * Msf, 62 * Mk)

            e.Graphics.DrawString("Y=" & Format(CzJdY, "##########0.000"), m_Font, SB, 1 * Msf, 77 * Mk)
            e.Graphics.DrawString("H=" & Format(CurrentH, "##########0.000"), m_Font, SB, 1 * Msf, 92 * Mk)

        End If

    End Sub

End Class
