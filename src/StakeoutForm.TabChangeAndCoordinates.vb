' Fills the stakeout form's tabs and runs its coordinate tools. On a tab switch, the current point
' (CurrentX, CurrentY) is projected onto the alignment to get a station, offset and design
' elevation, and the selected tab's boxes are filled from those results. The other handlers
' compute azimuth and distance between the station point PanX/PanY and a second point, or the
' reverse. They also convert points between ground XY and a local ab frame, and solve that frame's
' origin and angle from two common points. All handlers share form-level fields, and LeftText and
' Succ double as return channels from helper calls.
Imports System.Math

Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ProjectPointToAlignment must run first, because the azimuth, curve type, profile lookup and
    ''' stake text below all read what it leaves in the shared fields.
    ''' </summary>
    Private Sub TabControl5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl5.SelectedIndexChanged
        ' LeftText and Succ are reset so that a "dl+" or success flag from an earlier call cannot
        ' affect the result; only what the projection leaves in them counts below.
        LeftText = "" '清空查询结果
        Succ = False

        ProjectPointToAlignment(CurrentX, CurrentY, CurrentZh, CurrentJz, Succ)

        ' A snapshot of the projection's flag is taken here, because cases 1 and 2 clear and reuse
        ' LeftText, and case 1 still needs the original flag to sign the displayed station.
        Dim strtype As String = LeftText        '类型

        Dim i As Integer

        '正真开始计算
        FormatRadiansDmsSymbols(DesignAzimuth, AzimuthText)
        CurveTypeName(CurveTypeCode, CurveTypeText)  '得到组成曲线元素

        ' A "dl+" flag means the station is held as a magnitude, so it is negated before the
        ' broken-chainage adjustment. For example, CurrentZh = 120.5 with "dl+" calls
        ' ApplyBrokenChainage(-120.5).
        If LeftText = "dl+" Then
            LeadingStation = ApplyBrokenChainage(-CurrentZh)
        Else
            LeadingStation = ApplyBrokenChainage(CurrentZh)
        End If
        ' The value written to CurrentZpIndex is used below as the design elevation and compared
        ' against CurrentH. The Boolean result records whether the profile lookup stayed in range.
        ddzz_zpYES = TryInterpolate(ZpList, LeadingStation, CurrentZpIndex)    '高程计算 

        '进行逻辑中心描述的变换
        ChainageConverter.ComputeDesignStake(CurrentZh, CurrentText)    '得到逻辑桩号的表示

        i = 0
        ' The 0 assigned just above is overwritten at once by the selected tab index.
        i = TabControl5.SelectedIndex
        Select Case i
            Case 0
                TextBox1.Text = Format(CurrentX, "##########0.000")
                TextBox2.Text = Format(CurrentY, "##########0.000")
                TextBox3.Text = Format(CurrentH, "##########0.000")
                TextBox4.Text = CurrentText
                ' The offset is shown relative to CurrentZz, not as the raw projected offset.
                TextBox5.Text = Format(CurrentJz - CurrentZz, "##########0.000")
                TextBox6.Text = Format(CurrentZpIndex, "##########0.000")
                ' The elevation difference is measured minus design. For example, H 105.250
                ' against design 105.000 displays 0.250.
                TextBox7.Text = Format(CurrentH - CurrentZpIndex, "##########0.000")


                TextBox8.Text = AzimuthText
                ' A plan failure takes precedence, so the profile status is only reported when the
                ' plan query succeeded.
                If Succ Then '平面查询成功！

                    If ddzz_zpYES Then '纵坡查询沿有超限
                        TextBox9.Text = CurveTypeText
                    Else '纵坡超限
                        TextBox9.Text = "纵坡桩号超限！"
                    End If
                Else    '平面查询失败
                    TextBox9.Text = "平面桩号超限！"

                End If


            ' Case 1 recomputes the centerline point for the separately held station CurrentFyZh.
            Case 1  '进行里程单里程计算已经支距法计算
                LeftText = ""
                Succ = False

                Dim ddx As Double, ddy As Double
                ' With offset 0, the call returns the centerline coordinates ddx, ddy at
                ' CurrentFyZh.
                ComputeOffsetCoordinates(CurrentFyZh, 0, ddx, ddy, Succ)

                ' The negated station is retried only when the first attempt failed and the
                ' station is negative. For example, -35.0 is retried as 35.0 with LeftText set to
                ' "dl+". A positive station that fails stays failed.
                If Succ = False Then
                    If CurrentFyZh < 0 Then
                        LeftText = "dl+"
                        ComputeOffsetCoordinates(-CurrentFyZh, 0, ddx, ddy, Succ)
                    End If
                End If

                If CheckBox5.Checked = True Then '如果使用偏角法则
                    TextBox21.Text = Format(CurrentFyZh, "##########0.000")
                    TextBox22.Text = Format(CurrentJz, "##########0.000")
                    Dim PM As Double
                    DmsToRadians(CurrentPj, PM)    '得到偏角的弧度
                    ' The local frame is rotated by the deflection angle plus the design azimuth,
                    ' and its origin is the centerline point. The current point is then expressed
                    ' in that frame, which overwrites CurrentA1 and CurrentJz.
                    XyToAbRad(ddx, ddy, 0, PM + DesignAzimuth, CurrentX, CurrentY, CurrentA1, CurrentJz)
                    TextBox148.Text = Format(CurrentPj, "##########0.000")
                    TextBox147.Text = Format(CurrentA1, "##########0.000")
                Else '如果使用切线坐标法
                    ' Format returns the text "0.000", which is converted back to a zero when
                    ' assigned.
                    CurrentPj = Format(0, "##########0.000") '偏角
                    CurrentA1 = Format(0, "##########0.000") '切线坐标

                    ' The sign comes from the snapshot taken on entry, not from the "dl+" that may
                    ' have just been set for CurrentFyZh.
                    If strtype = "dl+" Then
                        TextBox21.Text = Format(-CurrentZh, "##########0.000")
                    Else
                        TextBox21.Text = Format(CurrentZh, "##########0.000")
                    End If

                    TextBox22.Text = Format(CurrentJz, "##########0.000")
                    TextBox148.Text = Format(CurrentPj, "##########0.000")
                    TextBox147.Text = Format(CurrentA1, "##########0.000")

                End If

                ' The Button6 click handler is called directly, with Nothing for both sender and
                ' event args.
                Button6_Click(Nothing, Nothing)

            Case 2  '逆计算DM
                Dim DMx As Double, DMy As Double
                Try
                    ' CurrentJz is zeroed only if the station text parses. If parsing fails, the
                    ' assignment throws first, so CurrentDmZh keeps its previous value and
                    ' CurrentJz keeps the projected offset.
                    CurrentDmZh = TextBox31.Text
                    CurrentJz = 0
                Catch ex As Exception
                End Try

                LeftText = ""
                Succ = False
                ComputeOffsetCoordinates(CurrentDmZh, CurrentJz, DMx, DMy, Succ)    '计算得到DM值

                If Succ = False Then
                    '假定是负的
                    If CurrentDmZh < 0 Then
                        LeftText = "dl+"
                        ComputeOffsetCoordinates(-CurrentDmZh, 0, DMx, DMy, Succ)
                    End If
                End If

                ' The azimuth and curve type are formatted again after ComputeOffsetCoordinates,
                ' so the text reflects the values left by that call rather than by the projection
                ' on entry.
                FormatRadiansDmsSymbols(DesignAzimuth, AzimuthText)
                CurveTypeName(CurveTypeCode, CurveTypeText) '得到组成曲线元素

                ' The station is used as typed, including its sign, whether or not the retry above
                ' ran.
                LeadingStation = ApplyBrokenChainage(CurrentDmZh)  '桩号辅助开始计算    '计算标高
                ddzz_zpYES = TryInterpolate(ZpList, LeadingStation, CurrentZpIndex)


                ' The current point is expressed relative to the DM point along DesignAzimuth. The
                ' along-line component goes to CurrentDx and the cross component replaces
                ' CurrentJz.
                RotateToLocal(DMx, DMy, DesignAzimuth, CurrentX, CurrentY, CurrentDx, CurrentJz)

                TextBox31.Text = Format(CurrentDmZh, "##########0.000")
                TextBox32.Text = Format(CurrentX, "##########0.000")
                TextBox33.Text = Format(CurrentY, "##########0.000")
                TextBox34.Text = Format(CurrentH, "##########0.000")
                TextBox35.Text = Format(CurrentDx, "##########0.000")
                TextBox36.Text = Format(CurrentJz, "##########0.000")
                TextBox37.Text = Format(CurrentZpIndex, "##########0.000")
                TextBox38.Text = Format(CurrentH - CurrentZpIndex, "##########0.000")
                TextBox39.Text = AzimuthText
                If Succ = True Then
                    '平面计算成功
                    If ddzz_zpYES = True Then
                        '如果纵坡计算成功
                        TextBox40.Text = CurveTypeText
                    Else
                        TextBox40.Text = "纵坡桩号超限！"
                    End If
                Else
                    '平面失败
                    TextBox40.Text = "平面桩号超限！"
                End If
            Case 3
                Dim Test1 As Double = 0
                Try
                    ' If TextBox145 does not parse, Test1 stays 0 and the elevation difference
                    ' below is unchanged.
                    Test1 = TextBox145.Text
                Catch ex As Exception

                End Try

                TextBox41.Text = Format(CurrentX, "##########0.000")
                TextBox42.Text = Format(CurrentY, "##########0.000")
                TextBox43.Text = Format(CurrentH, "##########0.000")
                TextBox44.Text = CurrentText
                TextBox45.Text = Format(CurrentJz - CurrentZz, "##########0.000")
                TextBox46.Text = Format(CurrentZpIndex, "##########0.000")
                ' An extra amount is subtracted from the elevation difference. For example, H
                ' 105.25, design 105.00 and Test1 0.30 give -0.050.
                TextBox47.Text = Format(CurrentH - CurrentZpIndex - Test1, "##########0.000")
                If Succ Then '平面查询成功！
                    If ddzz_zpYES Then '纵坡查询沿有超限
                        TextBox70.Text = Format(0, "##########0.000")
                    Else '纵坡超限
                        TextBox70.Text = "纵坡桩号超限！"
                    End If
                Else    '平面查询失败
                    TextBox70.Text = "平面桩号超限！"
                End If
                TextBox71.Text = Format(0, "##########0.000")
                TextBox72.Text = Format(0, "##########0.000")

                RunExcavationAnalysis()

            ' Case 4 shows the raw projected offset CurrentJz, without subtracting CurrentZz as
            ' cases 0 and 3 do.
            Case 4

                TextBox77.Text = Format(CurrentX, "##########0.000")
                TextBox79.Text = Format(CurrentY, "##########0.000")
                TextBox80.Text = Format(CurrentH, "##########0.000")
                TextBox75.Text = CurrentText
                TextBox76.Text = Format(CurrentJz, "##########0.000")
                If Succ Then '平面查询成功！
                    If ddzz_zpYES Then '纵坡查询沿有超限
                        TextBox78.Text = Format(0, "##########0.000")
                    Else '纵坡超限
                        TextBox78.Text = "纵坡超限！"
                    End If
                Else    '平面查询失败
                    TextBox78.Text = "平面超限！"
                End If
        End Select
    End Sub

    ''' <summary>
    ''' This mode treats PanX/PanY as the station and CurrentX/CurrentY as the backsight point, then
    ''' computes the azimuth and distance between them.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' With On Error Resume Next, any failing step is skipped and its boxes keep whatever text
        ' they had.
        On Error Resume Next
        If RadioButton1.Checked = True Then
            TextBox12.Text = Format(CurrentX, "##########0.000")
            TextBox13.Text = Format(CurrentY, "##########0.000")
            Label43.Text = "后视点X坐标="
            Label44.Text = "后视点Y坐标="
            Label45.Text = "计算方位角="
            Label46.Text = "计算距离="

            ' This is the plain Euclidean distance. For example, a station at (0,0) and a point at
            ' (3,4) give 5.000.
            CurrentDistance = Sqrt((PanX - CurrentX) ^ 2 + (PanY - CurrentY) ^ 2)
            ' LeadingStation is reused here as scratch space for the azimuth in radians.
            LeadingStation = ComputeAngle(PanX, PanY, CurrentX, CurrentY)
            FormatRadiansDmsSymbols(LeadingStation, CurrentF)

            TextBox14.Text = CurrentF
            TextBox15.Text = Format(CurrentDistance, "##########0.000")
            TextBox16.Text = CurrentF
        End If
    End Sub

    ''' <summary>
    ''' This is the reverse mode, where an azimuth and distance from the station give the point. The
    ''' boxes are refilled from the current values, so switching modes keeps the same geometry in
    ''' the swapped layout.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        On Error Resume Next
        If RadioButton2.Checked = True Then
            Label43.Text = "输入方位角="
            Label44.Text = "计算距离="
            Label45.Text = "后视点X坐标="
            Label46.Text = "后视点Y坐标="

            CurrentDistance = Sqrt((PanX - CurrentX) ^ 2 + (PanY - CurrentY) ^ 2)
            LeadingStation = ComputeAngle(PanX, PanY, CurrentX, CurrentY)
            ' TextBox12 receives the azimuth in the dot format, because Button13 later reads that
            ' box back as a number in this mode.
            FormatRadiansDmsDot(LeadingStation, CurrentDfm)

            TextBox12.Text = CurrentDfm
            TextBox13.Text = Format(CurrentDistance, "##########0.000")
            TextBox14.Text = Format(CurrentX, "##########0.000")
            TextBox15.Text = Format(CurrentY, "##########0.000")

            FormatRadiansDmsSymbols(LeadingStation, CurrentF)

            TextBox16.Text = CurrentF
        End If
    End Sub

    ''' <summary>
    ''' The Button13 handler recomputes using whichever radio button is checked, using the same box
    ''' layouts the two CheckedChanged handlers set up.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Try
            ' Parsing stops at the first failure, so a bad X leaves both PanX and PanY at their
            ' previous values.
            PanX = TextBox10.Text
            PanY = TextBox11.Text
        Catch ex As Exception
        End Try

        If RadioButton1.Checked = True Then
            Label43.Text = "后视点X坐标="
            Label44.Text = "后视点Y坐标="
            Label45.Text = "计算方位角="
            Label46.Text = "计算距离="

            Try
                CurrentX = TextBox12.Text
                CurrentY = TextBox13.Text
            Catch ex As Exception
            End Try


            CurrentDistance = Sqrt((PanX - CurrentX) ^ 2 + (PanY - CurrentY) ^ 2)
            LeadingStation = ComputeAngle(PanX, PanY, CurrentX, CurrentY)

            FormatRadiansDmsSymbols(LeadingStation, CurrentF)

            TextBox10.Text = Format(PanX, "##########0.000")
            TextBox11.Text = Format(PanY, "##########0.000")
            TextBox12.Text = Format(CurrentX, "##########0.000")
            TextBox13.Text = Format(CurrentY, "##########0.000")
            TextBox14.Text = CurrentF
            TextBox15.Text = Format(CurrentDistance, "##########0.000")
            TextBox16.Text = CurrentF
        End If
        If RadioButton2.Checked = True Then
            Label43.Text = "输入方位角="
            Label44.Text = "计算距离="
            Label45.Text = "后视点X坐标="
            Label46.Text = "后视点Y坐标="

            Try
                ' The typed azimuth goes straight into LeadingStation as a number and is passed to
                ' PolarToXy without conversion.
                LeadingStation = TextBox12.Text
                CurrentDistance = TextBox13.Text
            Catch ex As Exception
            End Try
            PolarToXy(PanX, PanY, CurrentDistance, LeadingStation, CurrentX, CurrentY)
            FormatDmsDecimal(LeadingStation, CurrentDfm)

            TextBox10.Text = Format(PanX, "##########0.000")
            TextBox11.Text = Format(PanY, "##########0.000")

            ' The azimuth is echoed with six decimals, while the other values use three.
            TextBox12.Text = Format(LeadingStation, "####0.000000")
            TextBox13.Text = Format(CurrentDistance, "##########0.000")
            TextBox14.Text = Format(CurrentX, "##########0.000")
            TextBox15.Text = Format(CurrentY, "##########0.000")

            TextBox16.Text = CurrentDfm

        End If
    End Sub

    ''' <summary>
    ''' Ground mode converts X1/Y1 into A1/B1, using the origin X0/Y0, _chainage and PmF. TextBox51
    ''' and TextBox17 hold the inputs and TextBox50 and TextBox18 the results.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        On Error Resume Next
        If RadioButton3.Checked = True Then
            Label51.Text = "大地X坐标="
            Label48.Text = "大地Y坐标="
            Label50.Text = "施工坐标a="
            Label49.Text = "施工坐标b="

            ' The call uses the field values directly, so any X0/Y0 solved by Button17 are used
            ' here. PmF, however, is not updated there.
            XyToAbDms(X0, Y0, _chainage, PmF, X1, Y1, A1, B1)

            TextBox54.Text = Format(X0, "##########0.000")
            TextBox53.Text = Format(Y0, "##########0.000")
            TextBox55.Text = Format(_chainage, "##########0.000")
            TextBox52.Text = Format(PmF, "####0.000000")
            TextBox51.Text = Format(X1, "##########0.000")
            TextBox17.Text = Format(Y1, "##########0.000")
            TextBox50.Text = Format(A1, "##########0.000")
            TextBox18.Text = Format(B1, "##########0.000")
        End If
    End Sub

    ''' <summary>
    ''' This is the inverse mode, where A1/B1 become the inputs in TextBox51 and TextBox17 and the
    ''' ground X1/Y1 become the results.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        On Error Resume Next
        If RadioButton4.Checked = True Then
            Label51.Text = "施工坐标a="
            Label48.Text = "施工坐标b="
            Label50.Text = "大地X坐标="
            Label49.Text = "大地Y坐标="

            AbToXyDms(X0, Y0, _chainage, PmF, A1, B1, X1, Y1)

            TextBox54.Text = Format(X0, "##########0.000")
            TextBox53.Text = Format(Y0, "##########0.000")
            TextBox55.Text = Format(_chainage, "##########0.000")
            TextBox52.Text = Format(PmF, "####0.000000")
            TextBox51.Text = Format(A1, "##########0.000")
            TextBox17.Text = Format(B1, "##########0.000")
            TextBox50.Text = Format(X1, "##########0.000")
            TextBox18.Text = Format(Y1, "##########0.000")

        End If

    End Sub

    ''' <summary>
    ''' The Button14 handler reads the boxes for the checked mode and reruns that conversion, then
    ''' writes every value back formatted.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        If RadioButton3.Checked = True Then
            Label51.Text = "大地X坐标="
            Label48.Text = "大地Y坐标="
            Label50.Text = "施工坐标a="
            Label49.Text = "施工坐标b="
            Try
                X0 = TextBox54.Text
                Y0 = TextBox53.Text
                _chainage = TextBox55.Text
                ' The angle is passed through a six-decimal string, so it is rounded to six
                ' decimals before the conversion uses it.
                PmF = Format(CDbl(TextBox52.Text), "####0.000000")
                X1 = TextBox51.Text
                Y1 = TextBox17.Text
            Catch ex As Exception

            End Try


            XyToAbDms(X0, Y0, _chainage, PmF, X1, Y1, A1, B1)
            TextBox54.Text = Format(X0, "##########0.000")
            TextBox53.Text = Format(Y0, "##########0.000")
            TextBox55.Text = Format(_chainage, "##########0.000")
            TextBox52.Text = Format(PmF, "####0.000000")
            TextBox51.Text = Format(X1, "##########0.000")
            TextBox17.Text = Format(Y1, "##########0.000")
            TextBox50.Text = Format(A1, "##########0.000")
            TextBox18.Text = Format(B1, "##########0.000")
        End If
        ' A parse failure partway through the Try leaves the remaining fields at their previous
        ' values, and the conversion still runs.
        If RadioButton4.Checked = True Then
            Label51.Text = "施工坐标a="
            Label48.Text = "施工坐标b="
            Label50.Text = "大地X坐标="
            Label49.Text = "大地Y坐标="

            Try

                X0 = TextBox54.Text
                Y0 = TextBox53.Text
                _chainage = TextBox55.Text
                PmF = Format(CDbl(TextBox52.Text), "####0.000000")
                A1 = TextBox51.Text
                B1 = TextBox17.Text
            Catch ex As Exception

            End Try


            AbToXyDms(X0, Y0, _chainage, PmF, A1, B1, X1, Y1)
            TextBox54.Text = Format(X0, "##########0.000")
            TextBox53.Text = Format(Y0, "##########0.000")
            TextBox55.Text = Format(_chainage, "##########0.000")
            TextBox52.Text = Format(PmF, "####0.000000")
            TextBox51.Text = Format(A1, "##########0.000")
            TextBox17.Text = Format(B1, "##########0.000")
            TextBox50.Text = Format(X1, "##########0.000")
            TextBox18.Text = Format(Y1, "##########0.000")
        End If
    End Sub

    ''' <summary>
    ''' S and E are two points known in both systems: Sx/Sy and Ex/Ey are ground coordinates, and
    ''' Sa/Sb and Ea/Eb are local coordinates. From these the frame origin X0/Y0, the angle FwA and
    ''' the residual Ds are solved.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Try


            Sx = TextBox63.Text
            Sy = TextBox62.Text
            Ex = TextBox48.Text
            Ey = TextBox49.Text
            Sa = TextBox56.Text
            Sb = TextBox61.Text
            Ea = TextBox73.Text
            Eb = TextBox74.Text
        Catch exc As Exception

        End Try


        '计算转换坐标系参数并推算
        SolveOriginAndAngle(Sx, Sy, Sa, Sb, Ex, Ey, Ea, Eb, X0, Y0, FwA, Ds)
        ' LeftText is reused here only as scratch space for the formatted angle text.
        FormatDmsDecimal(FwA, LeftText)

        TextBox63.Text = Format(Sx, "##########0.000")
        TextBox62.Text = Format(Sy, "##########0.000")
        TextBox48.Text = Format(Ex, "##########0.000")
        TextBox49.Text = Format(Ey, "##########0.000")
        TextBox56.Text = Format(Sa, "##########0.000")
        TextBox61.Text = Format(Sb, "##########0.000")
        TextBox73.Text = Format(Ea, "##########0.000")
        TextBox74.Text = Format(Eb, "##########0.000")
        TextBox60.Text = Format(X0, "##########0.000")
        TextBox57.Text = Format(Y0, "##########0.000")
        TextBox59.Text = Format(FwA, "####0.000000")
        TextBox58.Text = LeftText
        ' The success text and residual are always shown, even when a box failed to parse and an
        ' earlier value was used.
        Label92.Text = "计算成功！坐标系点位残差:" & Format(Ds, "##########0.000") & "m"
    End Sub

End Class
