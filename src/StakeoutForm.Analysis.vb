' Handles the calculate buttons of several stakeout pages. Each reads survey input from text
' boxes, relates it to the horizontal alignment and the vertical profile, writes formatted results
' back and repaints that page's picture box. Measured X/Y points are projected onto the alignment
' to get a station and offset (Button1, Button20, excavation analysis). An entered station is
' turned into the point at zero offset and then set out from an instrument (Button6) or compared
' with a measured point (Button9). Every path passes the station through ApplyBrokenChainage
' before TryInterpolate reads the profile elevation from ZpList. Results move between steps
' through shared fields such as CurrentZh, CurrentJz, LeftText, Succ and CurrentZpIndex, so each
' step's inputs must be set before the call that reads them.
Imports System.Math
Imports System
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents is what lets the Handles clauses in this class attach to these controls; several
    ''' of the buttons are enabled by the calculate handlers once a result exists.
    ''' </summary>
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox30 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TextBox35 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox40 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox39 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox37 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox36 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents TextBox47 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox46 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox43 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox45 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox44 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox42 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox41 As System.Windows.Forms.TextBox
    Friend WithEvents Button10 As System.Windows.Forms.Button

    ''' <summary>
    ''' Projects the measured point, builds the station text, looks up the profile elevation, and
    ''' shows the offset, the design elevation and the measured-minus-design height.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' A field that fails to convert stops the computation with a message.
            CurrentX = TextBox1.Text
            CurrentY = TextBox2.Text
            CurrentH = TextBox3.Text
            ' TextBox90 is reformatted to three decimals only when CheckBox1 is ticked; a
            ' non-numeric entry there also ends in the error message.
            If CheckBox1.Checked Then TextBox90.Text = Format(CDbl(TextBox90.Text), "##########0.000")
        Catch ex As Exception
            MessageBox.Show("数据输入错误！") : Exit Sub
        End Try

        ' The projection's outcome is read back from LeftText and Succ, so both are reset first to
        ' keep an earlier point's values out of this result.
        LeftText = "" : Succ = False
        ProjectPointToAlignment(CurrentX, CurrentY, CurrentZh, CurrentJz, Succ)
        ' A LeftText of "dl+" puts the prefix "长" on the station text and, further down, negates
        ' the station before ApplyBrokenChainage.
        If LeftText = "dl+" Then L_str = "长" Else L_str = ""
        If Succ Then
            LeadingStation = CurrentZh
            Dim tmpint0 As Integer
            ' Splits the station into whole thousands and a remainder rounded to three decimals;
            ' Fix truncates toward zero and Sign makes the half-unit rounding go away from zero.
            ' Example: 1234.5678 gives tmpint0 = 1 and Fix(234567.8 + 0.5) / 1000 = 234.568.
            tmpint0 = Fix(LeadingStation / 1000)
            Dim tmpdb0 As Double
            tmpdb0 = Fix((LeadingStation - tmpint0 * 1000) * 1000 + Sign(LeadingStation) * 0.5) / 1000
            ' A non-negative station gets "+" between the two parts; for a negative station both
            ' parts already carry a minus sign from Str, so nothing is inserted.
            If LeadingStation >= 0 Then
                CurrentText = L_str & ChainageConverter.SetupPath.Gm & Trim(Str(tmpint0)) + "+" + Format(Trim(Str(tmpdb0)), "000.000")
            Else
                CurrentText = L_str & ChainageConverter.SetupPath.Gm & Trim(Str(tmpint0)) + Format(Trim(Str(tmpdb0)), "000.000")
            End If
            ' The azimuth and curve-type texts are refreshed only after a successful projection;
            ' otherwise TextBox8 and TextBox9 fall back on values from earlier or on the status
            ' message.
            FormatRadiansDmsSymbols(DesignAzimuth, AzimuthText)
            CurveTypeName(CurveTypeCode, CurveTypeText)
        End If
        ' The profile lookup uses the station after ApplyBrokenChainage, negated first for a "dl+"
        ' point, not the raw CurrentZh.
        If LeftText = "dl+" Then
            LeadingStation = ApplyBrokenChainage(-CurrentZh)
        Else
            LeadingStation = ApplyBrokenChainage(CurrentZh)
        End If
        ' TryInterpolate leaves the profile elevation in CurrentZpIndex, which feeds TextBox6 and
        ' TextBox7; its Boolean result chooses the profile-range message below.
        ddzz_zpYES = TryInterpolate(ZpList, LeadingStation, CurrentZpIndex)
        ChainageConverter.ComputeDesignStake(CurrentZh, CurrentText)
        TextBox1.Text = Format(CurrentX, "##########0.000")
        TextBox2.Text = Format(CurrentY, "##########0.000")
        TextBox3.Text = Format(CurrentH, "##########0.000")
        TextBox4.Text = CurrentText
        ' TextBox7 is measured height minus profile elevation, so a point above the profile is
        ' positive: H 105.2 against 104.9 shows 0.300.
        TextBox5.Text = Format(CurrentJz - CurrentZz, "##########0.000")
        TextBox6.Text = Format(CurrentZpIndex, "##########0.000")
        TextBox7.Text = Format(CurrentH - CurrentZpIndex, "##########0.000")
        TextBox8.Text = AzimuthText
        ' The plane check comes first: a failed projection shows the plane message even if the
        ' profile lookup also failed.
        If Succ Then
            If ddzz_zpYES Then
                TextBox9.Text = CurveTypeText
            Else
                TextBox9.Text = "纵坡桩号超限！"
            End If
        Else
            TextBox9.Text = "平面桩号超限！"
        End If

        PictureBox2.Invalidate()

        Button3.Enabled = True
        If Button2.Enabled = False Then Button2.Enabled = True
        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Sets out a point from an instrument at PanX/PanY. It takes the zero-offset point at the
    ''' entered station, applies the offset along the design azimuth plus the optional skew, and
    ''' then reports the bearing and distance from the instrument together with the design height.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        Dim ddzz_Lxn, ddzz_Rad, Dx, Ycjj As Double
        Try
            PanX = TextBox19.Text
            PanY = TextBox20.Text
        Catch ex As Exception
            MessageBox.Show("数据输入错误！") : Exit Sub
        End Try
        Try
            CurrentFyZh = TextBox21.Text
            CurrentJz = TextBox22.Text
        Catch ex As Exception
            MessageBox.Show("数据输入错误！") : Exit Sub
        End Try

        ' Without CheckBox5 the skew and A1 values are not read from their boxes; they are set to
        ' formatted zeros.
        If CheckBox5.Checked Then
            Try
                CurrentPj = TextBox148.Text
                CurrentA1 = TextBox147.Text
            Catch ex As Exception
                MessageBox.Show("数据输入错误！") : Exit Sub
            End Try
        Else
            CurrentPj = Format(0, "####0.000000")
            CurrentA1 = Format(0, "##########0.000")
        End If

        LeftText = "" : Succ = False
        ' Offset 0 is passed so that Dx and Ycjj are the point at zero offset; the entered offset
        ' CurrentJz is applied later through AbToXy.
        ComputeOffsetCoordinates(CurrentFyZh, 0, Dx, Ycjj, Succ)

        ' A negative station is treated as positive when ApplyBrokenChainage gives the same value,
        ' within ZEROD, for it and for its positive twin, and the box is rewritten; otherwise the
        ' minus sign is kept.
        If CurrentFyZh < 0 Then
            LeadingStation = ApplyBrokenChainage(-CurrentFyZh) : ddzz_Lxn = ApplyBrokenChainage(CurrentFyZh)
            If Abs(ddzz_Lxn - LeadingStation) < ZEROD Then
                CurrentFyZh = -CurrentFyZh
                TextBox21.Text = Format(CurrentFyZh, "##########0.000")
                LeftText = ""
            End If

        End If
        FormatRadiansDmsSymbols(DesignAzimuth, AzimuthText)
        CurveTypeName(CurveTypeCode, CurveTypeText)
        LeadingStation = ApplyBrokenChainage(CurrentFyZh)
        ddzz_zpYES = TryInterpolate(ZpList, LeadingStation, CurrentZpIndex)
        ' The skew converted by DmsToRadians is added to DesignAzimuth, so a zero skew sets out
        ' along the azimuth itself.
        DmsToRadians(CurrentPj, ddzz_Rad)

        AbToXy(Dx, Ycjj, 0, ddzz_Rad + DesignAzimuth, CurrentA1, CurrentJz, CurrentX, CurrentY)
        ' LeadingStation is reused here to hold the bearing from the instrument, so after this
        ' line it no longer holds a station.
        CurrentDistance = Sqrt((PanX - CurrentX) ^ 2 + (PanY - CurrentY) ^ 2)
        LeadingStation = ComputeAngle(PanX, PanY, CurrentX, CurrentY)
        FormatRadiansDmsSymbols(LeadingStation, CurrentF)

        TextBox19.Text = Format(PanX, "##########0.000")
        TextBox20.Text = Format(PanY, "##########0.000")
        TextBox21.Text = Format(CurrentFyZh, "##########0.000")
        TextBox148.Text = Format(CurrentPj, "####0.000000")
        TextBox147.Text = Format(CurrentA1, "##########0.000")

        TextBox22.Text = Format(CurrentJz, "##########0.000")
        TextBox23.Text = CurrentF
        TextBox24.Text = Format(CurrentDistance, "##########0.000")
        TextBox25.Text = Format(CurrentX, "##########0.000")
        TextBox26.Text = Format(CurrentY, "##########0.000")
        TextBox27.Text = AzimuthText
        TextBox28.Text = Format(CurrentH, "##########0.000")

        If Succ Then
            If ddzz_zpYES Then
                TextBox29.Text = CurveTypeText
            Else
                TextBox29.Text = "纵坡桩号超限！"
            End If
        Else
            TextBox29.Text = "平面桩号超限！"
        End If
        ' The shared CurrentZh takes the entered station, so it matches this result while
        ' GetDesignHeight runs and for later handlers.
        CurrentZh = CurrentFyZh
        _fyDesignHeight = GetDesignHeight()
        TextBox30.Text = Format(_fyDesignHeight, "##########0.000")

        PictureBox4.Invalidate()

        Button4.Enabled = True
        If Button5.Enabled = False Then Button5.Enabled = True
        TextBox21.Focus()
    End Sub
    ''' <summary>
    ''' Checks a measured X/Y against a given station. RotateToLocal uses the zero-offset point at
    ''' that station and the design azimuth to split the measured point into CurrentDx and
    ''' CurrentJz.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim ddzz_Lxn As Double
        Dim Dx As Double = 0
        Dim Ycjj As Double = 0
        Try
            CurrentDmZh = TextBox31.Text
            CurrentX = TextBox32.Text
            CurrentY = TextBox33.Text
            CurrentH = TextBox34.Text
            ' CurrentJz is cleared last in the Try. A field that fails to convert stops the
            ' computation with a message.
            CurrentJz = 0
        Catch ex As Exception
            MessageBox.Show("数据输入错误！") : Exit Sub
        End Try
        LeftText = "" : Succ = False
        ' CurrentJz is 0 here, so Dx and Ycjj are the zero-offset point; RotateToLocal later
        ' overwrites CurrentJz with the measured point's component.
        ComputeOffsetCoordinates(CurrentDmZh, CurrentJz, Dx, Ycjj, Succ)
        If CurrentDmZh < 0 Then
            LeadingStation = ApplyBrokenChainage(-CurrentDmZh) : ddzz_Lxn = ApplyBrokenChainage(CurrentDmZh)
            If Abs(ddzz_Lxn - LeadingStation) < ZEROD Then
                CurrentDmZh = -CurrentDmZh
                TextBox31.Text = Format(CurrentDmZh, "##########0.000")
                LeftText = ""
            End If

        End If
        FormatRadiansDmsSymbols(DesignAzimuth, AzimuthText)
        CurveTypeName(CurveTypeCode, CurveTypeText)
        LeadingStation = ApplyBrokenChainage(CurrentDmZh)
        ddzz_zpYES = TryInterpolate(ZpList, LeadingStation, CurrentZpIndex)
        RotateToLocal(Dx, Ycjj, DesignAzimuth, CurrentX, CurrentY, CurrentDx, CurrentJz)

        TextBox31.Text = Format(CurrentDmZh, "##########0.000")
        TextBox32.Text = Format(CurrentX, "##########0.000")
        TextBox33.Text = Format(CurrentY, "##########0.000")
        TextBox34.Text = Format(CurrentH, "##########0.000")

        TextBox35.Text = Format(CurrentDx, "##########0.000")
        TextBox36.Text = Format(CurrentJz, "##########0.000")
        TextBox37.Text = Format(CurrentZpIndex, "##########0.000")

        ' The sign is the reverse of Button1's TextBox7: profile elevation minus measured height,
        ' so a point 0.2 below the profile shows 0.200.
        TextBox38.Text = Format(CurrentZpIndex - CurrentH, "##########0.000")
        TextBox39.Text = AzimuthText

        If Succ Then
            If ddzz_zpYES Then
                TextBox40.Text = CurveTypeText
            Else
                TextBox40.Text = "纵坡桩号超限！"
            End If
        Else
            TextBox40.Text = "平面桩号超限！"
        End If
        PictureBox3.Invalidate()

        Button7.Enabled = True
        If Button8.Enabled = False Then Button8.Enabled = True
        TextBox32.Focus()
    End Sub
    ''' <summary>
    ''' LeftText and Succ are cleared here because RunExcavationAnalysis does not reset them before
    ''' projecting; the repaint and the enabling of Button11 still run if the analysis exits on bad
    ''' input.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        LeftText = "" : Succ = False
        RunExcavationAnalysis()

        PictureBox1.Invalidate()

        If Button11.Enabled = False Then Button11.Enabled = True
        TextBox41.Focus()
    End Sub

    ''' <summary>
    ''' Projects the measured point and loads the design section named in ComboBox9 for that
    ''' station. It raises the section geometry by the profile elevation, measures the point against
    ''' it, and reports the deviation as 欠挖 or 超挖 along with the CurrentCz and CurrentSp results.
    ''' </summary>
    Sub RunExcavationAnalysis()
        ' Results from an earlier run are zeroed before the inputs are read, so they are cleared
        ' even when conversion then fails.
        JxRadius = 0
        BjRadius = 0
        Dim ddzz_dx_J, ddzz_pmdx_J As Double
        Dim i As Integer
        Dim Dx, ddzz_lc As Double
        ddzz_dx_J = 0
        ddzz_pmdx_J = 0
        CurrentCz = 0
        CurrentSp = 0
        CzJdY = 0
        CzJdH = 0
        SpJdY = 0

        Try
            CurrentX = TextBox41.Text
            CurrentY = TextBox42.Text
            CurrentH = TextBox43.Text
            ' A field that fails to convert stops the analysis with a message.
            ddzz_lc = TextBox145.Text
        Catch ex As Exception
            MessageBox.Show("数据输入错误！") : Exit Sub
        End Try

        ProjectPointToAlignment(CurrentX, CurrentY, CurrentZh, CurrentJz, Succ)

        If LeftText = "dl+" Then
            LeadingStation = ApplyBrokenChainage(-CurrentZh)
        Else
            LeadingStation = ApplyBrokenChainage(CurrentZh)
        End If
        ddzz_zpYES = TryInterpolate(ZpList, LeadingStation, CurrentZpIndex)
        ' The section is loaded for the raw CurrentZh, not for the broken-chainage station used in
        ' the profile lookup.
        DmsjStorage.LoadDesignSection(ComboBox9.Text, CurrentZh)
        TextBox69.Text = DmsjStorage.CurrtDM

        ' The section heights are raised by CurrentZpIndex. A circle gets a two-element centre;
        ' otherwise the 1-based x and y arrays are packed into Coord as interleaved pairs.
        ' Example: CoordM = 3 fills Coord(0..5) with x(1), y(1)+z, x(2), y(2)+z, x(3), y(3)+z.
        If XyBulge.objname = "AcDbCircle" Then
            ReDim Preserve XyBulge.Center(1)
            XyBulge.Center(0) = XyBulge.Cir_x
            XyBulge.Center(1) = XyBulge.Cir_y + CurrentZpIndex
        Else
            ReDim Preserve XyBulge.Coord(2 * CoordM - 1)
            For i = 0 To CoordM - 1
                XyBulge.Coord(2 * i) = XyBulge.x(i + 1)
                XyBulge.Coord(2 * i + 1) = XyBulge.y(i + 1) + CurrentZpIndex
            Next
        End If

        ' All three distance calls take the point as (offset, height); EntityDistance also returns
        ' the section point SurveyPx/SurveyPy that is used below.
        EntityDistance.DistanceToEntity(CurrentJz, CurrentH, Dx, SurveyPx, SurveyPy)
        CadDistanceMath.DistanceToEntity(CurrentJz, CurrentH, CurrentCz)
        SnapDistanceMath.PointToObjectDistance(CurrentJz, CurrentH, CurrentSp)
        ' Both distances are measured from (My, Mh + profile elevation). If the section point is
        ' farther from it than the measured point, 欠挖 is shown; equal or nearer gives 超挖. Example:
        ' 5.0 against 4.8 shows 欠挖 with the Dx value.
        ddzz_dx_J = Sqrt((DmBoundsData.My - SurveyPx) * (DmBoundsData.My - SurveyPx) + (DmBoundsData.Mh + CurrentZpIndex - SurveyPy) * (DmBoundsData.Mh + CurrentZpIndex - SurveyPy))
        ddzz_pmdx_J = Sqrt((DmBoundsData.My - CurrentJz) * (DmBoundsData.My - CurrentJz) + (DmBoundsData.Mh + CurrentZpIndex - CurrentH) * (DmBoundsData.Mh + CurrentZpIndex - CurrentH))

        ChainageConverter.ComputeDesignStake(CurrentZh, CurrentText)
        TextBox41.Text = Format(CurrentX, "##########0.000")
        TextBox42.Text = Format(CurrentY, "##########0.000")
        TextBox43.Text = Format(CurrentH, "##########0.000")
        TextBox44.Text = CurrentText
        TextBox45.Text = Format(CurrentJz - CurrentZz, "##########0.000")
        TextBox46.Text = Format(CurrentZpIndex, "##########0.000")
        TextBox47.Text = Format(CurrentH - CurrentZpIndex - ddzz_lc, "##########0.000")

        If Succ Then
            If ddzz_zpYES Then
                If ddzz_dx_J > ddzz_pmdx_J Then
                    TextBox70.Text = "欠挖" & Format(Dx, "##########0.000") & " m"
                Else
                    TextBox70.Text = "超挖" & Format(Dx, "##########0.000") & " m"
                End If
            Else
                TextBox70.Text = "纵坡超限！"
            End If
        Else
            TextBox70.Text = "平面超限！"
        End If

        ' A value of exactly 0 or 10000 is shown as 0.000 m with no direction; otherwise the sign
        ' picks 上 or 下 and the magnitude is shown. CurrentSp below follows the same rule with 外移
        ' and 内移.
        If CurrentCz = 0 Or CurrentCz = 10000 Then
            TextBox71.Text = Format(0, "##########0.000") & " m"
        Else
            If CurrentCz > 0 Then TextBox71.Text = "上" & Format(CurrentCz, "##########0.000") & " m"
            If CurrentCz < 0 Then TextBox71.Text = "下" & Format(-CurrentCz, "##########0.000") & " m"
        End If

        If CurrentSp = 0 Or CurrentSp = 10000 Then
            TextBox72.Text = Format(0, "##########0.000") & " m"
        Else
            If CurrentSp > 0 Then TextBox72.Text = "外移" & Format(CurrentSp, "##########0.000") & " m"
            If CurrentSp < 0 Then TextBox72.Text = "内移" & Format(-CurrentSp, "##########0.000") & " m"
        End If
        Button10.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows the station and the raw CurrentJz, without Button1's CurrentZz shift; TextBox78 reads
    ''' 0.000 only when both the plane and profile checks succeed.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        Try
            CurrentX = TextBox77.Text
            CurrentY = TextBox79.Text
            CurrentH = TextBox80.Text

        Catch ex As Exception
            MessageBox.Show("数据输入错误！") : Exit Sub
        End Try

        LeftText = "" : Succ = False
        ProjectPointToAlignment(CurrentX, CurrentY, CurrentZh, CurrentJz, Succ)

        If LeftText = "dl+" Then
            LeadingStation = ApplyBrokenChainage(-CurrentZh)
        Else
            LeadingStation = ApplyBrokenChainage(CurrentZh)
        End If

        ddzz_zpYES = TryInterpolate(ZpList, LeadingStation, CurrentZpIndex)
        ChainageConverter.ComputeDesignStake(CurrentZh, CurrentText)

        TextBox77.Text = Format(CurrentX, "##########0.000")
        TextBox79.Text = Format(CurrentY, "##########0.000")
        TextBox80.Text = Format(CurrentH, "##########0.000")
        TextBox75.Text = CurrentText
        TextBox76.Text = Format(CurrentJz, "##########0.000")
        If Succ Then
            If ddzz_zpYES Then
                TextBox78.Text = Format(0, "##########0.000")
            Else
                TextBox78.Text = "纵坡超限！"
            End If
        Else
            TextBox78.Text = "平面超限！"
        End If

        If Button18.Enabled = False Then Button18.Enabled = True
        Button19.Enabled = True

        PictureBox5.Invalidate()

        TextBox77.Focus()
    End Sub

End Class
