' Holds several road stakeout tools on one form. A point stakeout turns a chainage and offset, or
' a typed point, into target coordinates and a bearing and distance from the station. Two checks
' compare a measured point with design values: one interpolates between two sections, and one
' derives a design chainage from a measured height. A pipeline check works between two stored
' stations. Each calculate button reads text boxes with CDbl, writes formatted results back, and
' enables a save button. That save button appends one comma-separated record to Coord3DFile
' through Save_dat.Write_Dat, numbered by the shared counter CjMode, and only when the project
' file exists. Stations are kept one line each in PipelineFile, in the same order as the items of
' ComboBox10 and ComboBox11; adding, deleting or selecting a station rewrites or rereads that file
' and then reruns Button27_Click, and two paint handlers draw percentage bars from ProgressRatio
' and ProgressRatioA.
Option Strict Off
Option Explicit On
Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

#Region "【放样】计算与记录"

    ''' <summary>
    ''' Computes a stakeout target from a chainage and offset or from a typed point, then the
    ''' bearing and distance from the station in TextBox19/20. Any bad number ends the handler
    ''' with a message.
    ''' </summary>
    Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button36.Click
        ' Every CDbl here throws on text that is not a number. The Catch turns any such failure,
        ' including one raised inside the called geometry routines, into one input-error message,
        ' and output boxes already written keep their new text.
        Try
            ' The station is read first, so a bad station entry stops the handler before any
            ' target is computed.
            PanX = CDbl(TextBox19.Text)
            PanY = CDbl(TextBox20.Text)
            Dim aValue, bValue, targetAzimuth As Double
            Dim azimuthText As String
            Dim targetDistance As Double
            Dim targetAzimuthText As String
            Dim totalAzimuth, offset, angleRad As Double
            Dim centerX As Double = 0
            Dim targetX, offsetX As Double
            Dim centerY As Double = 0
            offsetX = 0
            Dim targetY As Double
            Dim offsetY As Double = 0
            offset = 0 : targetAzimuth = 0 : azimuthText = "0" : totalAzimuth = 0 : angleRad = 0
            targetX = 0 : targetY = 0 : targetAzimuthText = "0" : targetDistance = 0
            ' Checked: the base comes from the alignment, as the centre point at offset 0 and the
            ' offset point at the entered offset, and the azimuth is written to TextBox136.
            ' Unchecked: the base point and azimuth are typed into TextBox134 to TextBox136.
            If CheckBox4.Checked Then '按桩号计算中桩及偏距点坐标
                ' Succ is cleared first and passed to both calls; the test below reads whatever
                ' value it holds after the second call, the one for the offset point.
                Succ = False
                CurrentZh = CDbl(TextBox133.Text)
                offset = CDbl(TextBox146.Text)
                RoadAlignment.ComputeOffsetCoordinates(CurrentZh, 0, centerX, centerY, Succ)
                RoadAlignment.ComputeOffsetCoordinates(CurrentZh, offset, offsetX, offsetY, Succ)
                ' GzwDistance takes DesignAzimuth as it stands after the two alignment calls and
                ' is the base azimuth in both branches. It is not a local, so the new value stays
                ' on the form after the handler ends.
                GzwDistance = DesignAzimuth
                CoordinateMath.FormatRadiansDmsSymbols(GzwDistance, azimuthText)
                If Succ Then
                    TextBox136.Text = azimuthText
                    TextBox134.Text = Format(offsetX, "##########0.000")
                    TextBox135.Text = Format(offsetY, "##########0.000")
                Else
                    ' An out-of-range chainage is reported in TextBox142 and ends the handler
                    ' before any target is computed, so Button37 is not enabled.
                    TextBox142.Text = "平面桩号超限！"
                    MessageBox.Show("平面桩号超限！")
                    Return
                End If
            Else
                ' The typed point in TextBox134/135 serves as both centre and offset point,
                ' because no offset is applied in this branch. TextBox136 is read as a
                ' degrees-minutes-seconds number and converted to radians.
                centerX = CDbl(TextBox134.Text)
                centerY = CDbl(TextBox135.Text)
                offsetX = CDbl(TextBox134.Text)
                offsetY = CDbl(TextBox135.Text)
                CoordinateMath.DmsToRadians(CDbl(TextBox136.Text), GzwDistance)
            End If
            ' The angle in TextBox137 is added to the base azimuth, so the direction used with
            ' TextBox138/139 is the base azimuth turned by that angle.
            CoordinateMath.DmsToRadians(CDbl(TextBox137.Text), angleRad)
            totalAzimuth = GzwDistance + angleRad
            aValue = CDbl(TextBox138.Text)
            bValue = CDbl(TextBox139.Text)
            TextBox140.ReadOnly = True
            TextBox141.ReadOnly = True
            ' The offset point, the turned azimuth and the two values from TextBox138/139 give the
            ' target coordinates, which are shown read-only in TextBox140/141.
            CoordinateMath.AbToXyRad(offsetX, offsetY, 0, totalAzimuth, aValue, bValue, targetX, targetY)
            TextBox140.Text = Format(targetX, "##########0.000")
            TextBox141.Text = Format(targetY, "##########0.000")
            PanX = CDbl(TextBox19.Text)
            PanY = CDbl(TextBox20.Text)
            ' AngleAndLength returns the bearing from the station to the target and writes the
            ' distance into targetDistance. The bearing is shown in DMS form in TextBox142 and the
            ' distance in TextBox143.
            targetAzimuth = GeometryAngles.AngleAndLength(PanX, PanY, targetX, targetY, targetDistance)
            TextBox142.ReadOnly = True
            TextBox143.ReadOnly = True
            CoordinateMath.FormatRadiansDmsSymbols(targetAzimuth, targetAzimuthText)
            TextBox142.Text = targetAzimuthText
            TextBox143.Text = Format(targetDistance, "##########0.000")
            ' Invalidating PictureBox8 makes its Paint handler redraw with the new target.
            PictureBox8.Invalidate()
            ' Button37 is enabled only after a calculation completes, and it disables itself after
            ' saving, so each calculation can be recorded once.
            If Not Button37.Enabled Then
                Button37.Enabled = True
            End If
            TextBox138.Focus()
        Catch ex As Exception
            MessageBox.Show("数据输入错误！")
        End Try
    End Sub

    Private Sub Button37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button37.Click
        ' Under On Error Resume Next a failing statement is skipped and the following ones still
        ' run. Without the project file nothing is written and CjMode is left unchanged.
        On Error Resume Next
        If System.IO.File.Exists(LzhRecord.ProjectFilePath) Then
            ' CjMode is a running record number shared by all save buttons. It is raised before
            ' the record is built, so a counter at 0 produces record number 1.
            CjMode = CjMode + 1
            Dim recordLine As String
            Dim fileName As String = FileSettingsData.Coord3DFile
            ' The record is number, empty name, Y (TextBox141), X (TextBox140) and a height that
            ' is always 0.000 here. Str puts a leading space before a non-negative number.
            recordLine = Str(CjMode) & ",," & TextBox141.Text.ToString() & "," & TextBox140.Text.ToString() & "," & Format(0, "##########0.000")
            Save_dat.Write_Dat(fileName, recordLine)
            Button37.Enabled = False
            TextBox138.Focus()
        End If
    End Sub

    Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click
        ' The empty Catch swallows any conversion error, so a bad entry stops the calculation with
        ' no message and leaves the remaining outputs unchanged.
        Try
            Dim elevDiff, offsetDiff, startElevation, measuredElevation, endElevation, startSlope, endSlope, designElevation, designSlope, designOffset, startChainage, maxChainage, pointChainage, endChainage As Double
            Dim pointX As Double = 0
            Dim minChainage, targetOffset, startOffset, pointOffset, endOffset As Double
            Dim pointY As Double = 0
            ' Two design sections are read: chainage, offset, height and slope at the start
            ' (TextBox117 to TextBox120) and at the end (TextBox121 to TextBox124). TextBox127
            ' holds the measured height.
            startChainage = CDbl(TextBox117.Text)
            startOffset = CDbl(TextBox118.Text)
            startElevation = CDbl(TextBox119.Text)
            startSlope = CDbl(TextBox120.Text)
            endChainage = CDbl(TextBox121.Text)
            endOffset = CDbl(TextBox122.Text)
            endElevation = CDbl(TextBox123.Text)
            endSlope = CDbl(TextBox124.Text)
            pointChainage = 0
            pointOffset = 0
            measuredElevation = CDbl(TextBox127.Text)
            LeftText = ""
            Succ = False
            ' Checked: the measured coordinates are projected onto the alignment to get chainage
            ' and offset, shown read-only. Unchecked: chainage and offset are typed, and those
            ' boxes are made editable again.
            If CheckBox3.Checked Then '由坐标反算桩号及偏距
                pointX = CDbl(TextBox129.Text)
                pointY = CDbl(TextBox130.Text)
                AlignmentProjector.ProjectPointToAlignment(pointX, pointY, pointChainage, pointOffset, Succ)
                If Succ Then
                    TextBox125.Text = Format(pointChainage, "##########0.000")
                    TextBox126.Text = Format(pointOffset, "##########0.000")
                    TextBox125.ReadOnly = True
                    TextBox126.ReadOnly = True
                Else
                    TextBox132.Text = "平面桩号超限！"
                    MessageBox.Show("平面桩号超限！")
                    Return
                End If
            Else
                pointChainage = CDbl(TextBox125.Text)
                pointOffset = CDbl(TextBox126.Text)
                TextBox125.ReadOnly = False
                TextBox126.ReadOnly = False
            End If
            maxChainage = 0
            minChainage = 0
            ' The range is taken as min and max, so the sections can be entered in either chainage
            ' order; for example, 200 then 100 still accepts a point at 150.
            If startChainage > endChainage Then
                maxChainage = startChainage
                minChainage = endChainage
            Else
                maxChainage = endChainage
                minChainage = startChainage
            End If
            ' A point outside the section range stops the handler before any value is
            ' interpolated.
            If pointChainage > maxChainage Or pointChainage < minChainage Then
                TextBox131.Text = "桩号范围超限！"
                MessageBox.Show("桩号范围超限！")
                Return
            End If
            ' Slope, offset and height are each interpolated linearly by chainage. For example,
            ' sections at 100 and 200 with slopes 1.5 and 2.5 give 2.0 at 150. When both chainages
            ' are equal, the start value is used so that no division by zero occurs.
            designSlope = 0 '内插坡率
            If endChainage - startChainage = 0 Then
                designSlope = startSlope
            Else
                designSlope = startSlope + (endSlope - startSlope) * (pointChainage - startChainage) / (endChainage - startChainage)
            End If
            TextBox128.Text = Format(designSlope, "##########0.000")
            TextBox128.ReadOnly = True
            designOffset = 0 '内插偏距
            If endChainage - startChainage = 0 Then
                designOffset = startOffset
            Else
                designOffset = startOffset + (endOffset - startOffset) * (pointChainage - startChainage) / (endChainage - startChainage)
            End If
            designElevation = 0 '内插高程
            If endChainage - startChainage = 0 Then
                designElevation = startElevation
            Else
                designElevation = startElevation + (endElevation - startElevation) * (pointChainage - startChainage) / (endChainage - startChainage)
            End If
            targetOffset = 0
            ' The target offset moves away from the design offset by the height difference times
            ' the slope. For example, design offset 10, design height 50, measured height 52 and
            ' slope 2 give 14.000.
            targetOffset = designOffset + (measuredElevation - designElevation) * designSlope
            TextBox131.Text = Format(targetOffset, "##########0.000")
            TextBox131.ReadOnly = True
            offsetDiff = 0
            ' For a positive slope the difference is negated before the label is chosen.
            ' Continuing the example with a point offset of 13, 14 − 13 = 1 becomes −1 and shows
            ' 外1.000m; a positive result shows 内.
            offsetDiff = targetOffset - pointOffset
            If designSlope > 0 Then
                offsetDiff = -offsetDiff
            End If
            If offsetDiff > 0 Then
                TextBox132.Text = "内" & Format(offsetDiff, "##########0.000") & "m"
            Else
                TextBox132.Text = "外" & Format(-offsetDiff, "##########0.000") & "m"
            End If
            TextBox132.ReadOnly = True
            elevDiff = 0
            ' The height difference runs the same relation backwards, turning the offset gap into
            ' height through the slope. In the example, 50 + (13 − 10) / 2 − 52 = −0.5, which
            ' shows as 下0.500m.
            elevDiff = designElevation + (pointOffset - designOffset) / designSlope - measuredElevation
            If elevDiff > 0 Then
                TextBox144.Text = "上" & Format(elevDiff, "##########0.000") & "m"
            Else
                TextBox144.Text = "下" & Format(-elevDiff, "##########0.000") & "m"
            End If
            TextBox144.ReadOnly = True
            ' Button35 (save) and Button33 (survey) are enabled only after a completed
            ' calculation.
            Button35.Enabled = True
            If Not Button33.Enabled Then
                Button33.Enabled = True
            End If
            ' Focus returns to the coordinate entry or to the chainage entry, matching the mode
            ' CheckBox3 selects.
            If CheckBox3.Checked Then
                TextBox129.Focus()
                Return
            End If
            TextBox125.Focus()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click
        ' Button33 disables itself, so another survey start needs a new calculation. ConnectStep
        ' is set to 6 before OnLine_Survey runs, and the call's result is kept in OnLine_Yes.
        On Error Resume Next
        Button33.Enabled = False
        ConnectStep = 6
        OnLine_Yes = OnLine_Survey()
    End Sub

    Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button35.Click
        On Error Resume Next
        ' Builds the same record as Button37_Click. Depending on CheckBox3, the Y and X places
        ' hold either the measured coordinates (TextBox130/129) or the offset and chainage
        ' (TextBox126/125); the height is always the measured TextBox127.
        If System.IO.File.Exists(LzhRecord.ProjectFilePath) Then
            CjMode = CjMode + 1
            Dim recordLine As String
            Dim fileName As String = FileSettingsData.Coord3DFile
            recordLine = ""
            If CheckBox3.Checked Then
                recordLine = Str(CjMode) & ",," & TextBox130.Text.ToString() & "," & TextBox129.Text.ToString() & "," & TextBox127.Text.ToString()
            Else
                recordLine = Str(CjMode) & ",," & TextBox126.Text.ToString() & "," & TextBox125.Text.ToString() & "," & TextBox127.Text.ToString()
            End If
            Save_dat.Write_Dat(fileName, recordLine)
            Button35.Enabled = False
            If CheckBox3.Checked Then
                TextBox129.Focus()
            Else
                TextBox125.Focus()
            End If
        End If
    End Sub

    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        ' As in Button34_Click, the empty Catch hides any conversion error without a message.
        Try
            Dim baseElevation, measuredElevation, slope, designChainage, chainageDiff As Double
            Dim baseChainage As Double = CDbl(TextBox107.Text)
            baseElevation = CDbl(TextBox108.Text)
            slope = CDbl(TextBox109.Text)
            ' A zero slope is rejected before any point is read or projected.
            If slope = 0 Then
                MessageBox.Show("请输坡度！")
                Return
            End If
            Dim pointChainage As Double
            Dim pointX As Double = 0
            Dim pointOffset As Double
            Dim pointY As Double = 0
            pointChainage = 0
            pointOffset = 0
            LeftText = ""
            Succ = False
            ' Same projection as in Button34_Click, but here the resulting chainage and offset
            ' boxes stay editable.
            If CheckBox2.Checked Then '由坐标反算桩号及偏距
                pointX = CDbl(TextBox110.Text)
                pointY = CDbl(TextBox111.Text)
                AlignmentProjector.ProjectPointToAlignment(pointX, pointY, pointChainage, pointOffset, Succ)
                If Succ Then
                    TextBox116.Text = Format(pointChainage, "##########0.000")
                    TextBox112.Text = Format(pointOffset, "##########0.000")
                Else
                    TextBox114.Text = "平面桩号超限！"
                    MessageBox.Show("平面桩号超限！")
                    Return
                End If
            Else
                pointChainage = CDbl(TextBox116.Text)
                pointOffset = CDbl(TextBox112.Text)
            End If
            measuredElevation = 0
            designChainage = 0
            chainageDiff = 0
            measuredElevation = CDbl(TextBox115.Text)
            ' Design chainage is base chainage plus (measured height − base height) × slope. For
            ' example, 500 + (21 − 20) × 10 = 510, and a point at 507 gives a difference of 3,
            ' shown as 外3.000m.
            designChainage = baseChainage + (measuredElevation - baseElevation) * slope
            chainageDiff = designChainage - pointChainage
            TextBox113.Text = Format(designChainage, "##########0.000")
            ' For a negative slope the difference is negated before labelling. With slope −10 the
            ' design chainage is 490, and 490 − 507 = −17 becomes 17, shown as 外17.000m; a value
            ' still negative after this step shows 内.
            If slope < 0 Then
                chainageDiff = -chainageDiff
            End If
            If chainageDiff < 0 Then
                TextBox114.Text = "内" & Format(-chainageDiff, "##########0.000") & "m"
            Else
                TextBox114.Text = "外" & Format(chainageDiff, "##########0.000") & "m"
            End If
            ' PictureBox7 redraws, and Button30 and Button32 are enabled only after a completed
            ' calculation.
            PictureBox7.Invalidate()
            Button30.Enabled = True
            If Not Button32.Enabled Then
                Button32.Enabled = True
            End If
            If CheckBox2.Checked Then
                TextBox110.Focus()
                Return
            End If
            TextBox116.Focus()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
        On Error Resume Next
        Button30.Enabled = False
        ' Same as Button33_Click, but with ConnectStep set to 7, so the value of ConnectStep is
        ' the only difference between the two survey buttons.
        ConnectStep = 7
        OnLine_Yes = OnLine_Survey()
    End Sub

    Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button32.Click
        On Error Resume Next
        ' Same layout as Button35_Click. CheckBox2 chooses between coordinates (TextBox111/110)
        ' and offset and chainage (TextBox112/116), and the measured height comes from TextBox115.
        If System.IO.File.Exists(LzhRecord.ProjectFilePath) Then
            CjMode = CjMode + 1
            Dim recordLine As String
            Dim fileName As String = FileSettingsData.Coord3DFile
            recordLine = ""
            If CheckBox2.Checked Then
                recordLine = Str(CjMode) & ",," & TextBox111.Text.ToString() & "," & TextBox110.Text.ToString() & "," & TextBox115.Text.ToString()
            Else
                recordLine = Str(CjMode) & ",," & TextBox112.Text.ToString() & "," & TextBox116.Text.ToString() & "," & TextBox115.Text.ToString()
            End If
            Save_dat.Write_Dat(fileName, recordLine)
            Button32.Enabled = False
            If CheckBox2.Checked Then
                TextBox110.Focus()
            Else
                TextBox116.Focus()
            End If
        End If
    End Sub

#End Region

#Region " 断链设置 ' 2007.04.09.【桩号设置】【添加断链】功能"

    ''' <summary>
    ''' Stores up to two stations, both in the lists and in PipelineFile: the start station named in
    ''' ComboBox10 with TextBox91 to TextBox94, and the end station named in ComboBox11 with
    ''' TextBox95 to TextBox98. A name is added only if it is not already listed, and the end
    ''' station only if its name differs from the start.
    ''' </summary>
    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click ' 2007.04.09.【桩号设置】【添加断链】功能:添加测站
        Dim record_v, pame_v As String
        Dim zhzh_A, zhzh_E, hjjj, hjdd As Double
        Dim record_A, record_E, record_j, record_d As Double
        record_v = "" : pame_v = "" : zhzh_A = 0 : zhzh_E = 0 : hjjj = 0 : hjdd = 0
        record_A = 0 : record_E = 0 : record_j = 0 : record_d = 0
        Try
            ' A failed conversion stops the save with a message once a name is given.
            pame_v = ComboBox10.Text : zhzh_A = CDbl(TextBox91.Text) : zhzh_E = CDbl(TextBox92.Text)
            hjjj = CDbl(TextBox93.Text) : hjdd = CDbl(TextBox94.Text)
            record_v = ComboBox11.Text : record_A = CDbl(TextBox98.Text) : record_E = CDbl(TextBox95.Text)
            record_j = CDbl(TextBox96.Text) : record_d = CDbl(TextBox97.Text)
        Catch ex As Exception
            If pame_v <> "" Then MessageBox.Show("数据输入错误！") : Return
        End Try
        If pame_v = "" Then '点号名为空
            MessageBox.Show("请输入点号名!")
            Return
        End If

        Dim i As Integer = 0
        Dim pame_exist_yn, record_exist_yn As Boolean '判断测站是否已经存在
        ' The loop indexes ComboBox11 with ComboBox10's count. This relies on both lists holding
        ' the same names in the same order, which this handler and Button38_Click keep by always
        ' changing both together.
        Dim omm As Integer = ComboBox10.Items.Count '当前测站总数
        pame_exist_yn = False : record_exist_yn = False
        If omm > 0 Then
            For i = 0 To omm - 1
                If pame_v = Me.ComboBox10.Items.Item(i).ToString() Then pame_exist_yn = True
                If record_v = Me.ComboBox11.Items.Item(i).ToString() Then record_exist_yn = True
            Next
        End If

        ' Unless the project file exists, nothing is stored, not even in the lists.
        If System.IO.File.Exists(LzhRecord.ProjectFilePath) Then
            ' Each new name goes into both lists, so either combo can select any stored station.
            If pame_exist_yn = False And pame_v <> "" Then
                ComboBox10.Items.Add(pame_v)
                ComboBox11.Items.Add(pame_v)
            End If
            If record_exist_yn = False And record_v <> "" And pame_v <> record_v Then
                ComboBox10.Items.Add(record_v)
                ComboBox11.Items.Add(record_v)
            End If

            ' PipelineFile is opened for appending, so its lines follow the order in which names
            ' were added. Button38_Click relies on that list order to find the line to delete.
            Dim sww As New System.IO.StreamWriter(FileSettingsData.PipelineFile, True)
            Dim rtn_string As String
            rtn_string = ""

            If pame_exist_yn = False And pame_v <> "" Then
                ' The start station is stored as name, TextBox94, TextBox92, TextBox91, TextBox93.
                ' ComboBox10_SelectedIndexChanged reads the four numbers back into the same boxes,
                ' so the two orders must change together.
                rtn_string = pame_v & "," & Format(hjdd, "##########0.000") & "," & Format(zhzh_E, "##########0.000") & "," & Format(zhzh_A, "##########0.000") & "," & Format(hjjj, "##########0.000")
                sww.WriteLine(rtn_string)
            End If
            If record_exist_yn = False And record_v <> "" And record_v <> pame_v Then
                ' The end station is stored as name, TextBox98, TextBox96, TextBox95, TextBox97.
                ' ComboBox11_SelectedIndexChanged reads fields two to four back into TextBox96,
                ' TextBox95 and TextBox97, while TextBox98 is recomputed.
                rtn_string = record_v & "," & Format(record_A, "##########0.000") & "," & Format(record_j, "##########0.000") & "," & Format(record_E, "##########0.000") & "," & Format(record_d, "##########0.000")
                sww.WriteLine(rtn_string)
            End If

            sww.Close()
            ' Rerunning the pipeline calculation refreshes the results for the values just stored.
            Button27_Click(Nothing, Nothing)
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Pipeline: chainage and offset of the point in TextBox99/100 against the pipe from the start
    ''' point (TextBox91/92, chainage TextBox94, height TextBox93) to the end point (TextBox95/96,
    ''' height TextBox97), the pipe's azimuth, its design height there and the 上/下 difference to
    ''' the measured height TextBox101. BeginForm runs it for the values it loads.
    ''' </summary>
    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        ' Under On Error Resume Next a failed CDbl only skips its own assignment, so that variable
        ' keeps its earlier value and the rest of the handler still runs.
        On Error Resume Next
        Dim SLJJS, X2, Y2, SD2, SLJSDCL, SMA, SYKC, SY, BLdiff As Double

        ' X0, Y0, X1, Y1, A1 and B1 are form-level, so the values set here stay on the form after
        ' the handler ends.
        X0 = CDbl(TextBox91.Text)
        Y0 = CDbl(TextBox92.Text)
        SLJJS = CDbl(TextBox94.Text)
        X2 = CDbl(TextBox95.Text)
        Y2 = CDbl(TextBox96.Text)
        X1 = CDbl(TextBox95.Text)
        Y1 = CDbl(TextBox96.Text)

        ' The first RotateWithOffset call passes the end point itself as the point, so TextBox98
        ' shows the value for the end point.
        Call CoordinateMath.RotateWithOffset(X0, Y0, SLJJS, X2, Y2, X1, Y1, A1, B1)

        TextBox98.Text = Format(A1, "##########0.000")
        TextBox98.ReadOnly = True

        SLJSDCL = CDbl(TextBox93.Text)
        SMA = CDbl(TextBox97.Text)

        ' Empty point boxes default to the midpoint of the pipe and the mean of the two heights.
        ' For example, ends at (0,0) and (10,20) give 5.000 and 10.000.
        If TextBox99.Text = "" Then TextBox99.Text = Format((X0 + X2) / 2, "##########0.000")
        If TextBox100.Text = "" Then TextBox100.Text = Format((Y0 + Y2) / 2, "##########0.000")

        If TextBox101.Text = "" Then TextBox101.Text = Format((SLJSDCL + SMA) / 2, "##########0.000")

        X1 = CDbl(TextBox99.Text)
        Y1 = CDbl(TextBox100.Text)
        SYKC = CDbl(TextBox101.Text)

        ' The second call uses the point from TextBox99/100; A1 goes to TextBox102 and B1 to
        ' TextBox105.
        Call CoordinateMath.RotateWithOffset(X0, Y0, SLJJS, X2, Y2, X1, Y1, A1, B1)
        TextBox102.Text = Format(A1, "##########0.000")
        TextBox102.ReadOnly = True

        TextBox105.Text = Format(B1, "##########0.000")
        TextBox105.ReadOnly = True

        ' AngleAndLength returns the azimuth from start to end, which is shown in DMS form in
        ' TextBox103 through SharedState.CurrentF, and writes the pipe length into SD2.
        SharedState.LeadingStation = GeometryAngles.AngleAndLength(X0, Y0, X2, Y2, SD2)

        CoordinateMath.FormatRadiansDmsSymbols(SharedState.LeadingStation, SharedState.CurrentF)

        TextBox103.Text = SharedState.CurrentF

        TextBox103.ReadOnly = True
        TextBox104.ReadOnly = True
        TextBox106.ReadOnly = True
        If SD2 <> 0 Then
            ' The design height is interpolated by how far A1 lies beyond the start chainage along
            ' the length SD2. For example, heights 10 and 12, start chainage 100, A1 120 and SD2
            ' 40 give 11.000, and a measured 10.600 shows 上0.400m.
            SY = SLJSDCL + (SMA - SLJSDCL) * (A1 - SLJJS) / SD2
            TextBox106.Text = Format(SY, "##########0.000")

            BLdiff = SLJSDCL + (SMA - SLJSDCL) * (A1 - SLJJS) / SD2 - SYKC

            If BLdiff > 0 Then
                TextBox104.Text = "上" + Format(BLdiff, "##########0.000") + "m"

            Else

                TextBox104.Text = "下" + Format(-BLdiff, "##########0.000") + "m"
            End If
        Else
            ' With zero length the start height is shown, and the difference box reads 距离为0
            ' instead of an 上/下 value.
            SY = SLJSDCL
            TextBox106.Text = Format(SY, "##########0.000")
            TextBox104.Text = "距离为0"
        End If

        ' Button28 (save) and Button26 are enabled after every run, including runs where some
        ' entries failed to convert.
        Button28.Enabled = True
        If Button26.Enabled = False Then Button26.Enabled = True
    End Sub

    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        On Error Resume Next
        ' Uses the same project-file condition and the same CjMode numbering as the other save
        ' handlers.
        If System.IO.File.Exists(LzhRecord.ProjectFilePath) Then
            CjMode = CjMode + 1
            Dim recordLine As String
            Dim fileName As String = FileSettingsData.Coord3DFile
            ' Index, empty name, Y, X and the measured height of the pipeline point.
            recordLine = Str(CjMode) & ",," & TextBox100.Text.ToString() & "," & TextBox99.Text.ToString() & "," & TextBox101.Text.ToString()
            Save_dat.Write_Dat(fileName, recordLine)
            Button28.Enabled = False
            TextBox99.Focus()
        End If
    End Sub

#Region "【桩号设置】【删除测站】9b.2007年05月13日"

    Private Sub Button38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button38.Click '【桩号设置】【删除测站】9b.2007年05月13日
        On Error Resume Next
        ' With no stations left, only a message is shown and the file is not touched.
        If ComboBox10.Items.Count = 0 Then '测站为0时
            MessageBox.Show("测站已删完！")
            Return
        End If

        ' omm is the count before removal, and it sizes the buffer for the remaining lines.
        Dim omm As Integer = ComboBox10.Items.Count '当前测站总数
        Dim mmg As Integer = ComboBox10.SelectedIndex '选定的测点
        ' With no station selected, the first station is selected and then deleted. Setting
        ' SelectedIndex can fire ComboBox10_SelectedIndexChanged, which reloads the boxes.
        If mmg = -1 Then ComboBox10.SelectedIndex = 0 '未选择时
        mmg = ComboBox10.SelectedIndex '选定的测点
        ' Removing the same index from both lists keeps them aligned with each other and with the
        ' line order in PipelineFile.
        ComboBox10.Items.RemoveAt(mmg) '移除该测站
        ComboBox11.Items.RemoveAt(mmg) '移除该测站
        ' After removal, an empty text shows the first remaining station. When omm is 1 the lists
        ' become empty and both texts are cleared.
        If Me.ComboBox10.Text = "" And omm >= 2 Then 'ComboBox10.text为空且omm>=2
            ComboBox10.Text = ComboBox10.Items.Item(0) '选择第一个测站
        End If
        If Me.ComboBox11.Text = "" And omm >= 2 Then 'ComboBox11.text为空且omm>=2
            ComboBox11.Text = ComboBox11.Items.Item(0) '选择第一个测站
        End If
        If omm = 1 Then
            ComboBox10.Text = ""
            ComboBox11.Text = ""
        End If

        Dim nn_string As String = "" '临时变量
        ' cood is filled from index 1, so the kept lines take indexes 1 to omm − 1 and index 0 is
        ' never written out.
        Dim cood(omm - 1) As String '取出数据
        If omm >= 2 Then
            If System.IO.File.Exists(FileSettingsData.PipelineFile) Then
                Dim mm_sr As New System.IO.StreamReader(FileSettingsData.PipelineFile)
                Dim i, j As Integer
                i = 0 : j = 0
                Do While mm_sr.Peek() <> -1
                    i = i + 1
                    nn_string = mm_sr.ReadLine()
                    If (i - 1) <> mmg Then
                        j = j + 1
                        cood(j) = nn_string
                    End If
                Loop
                mm_sr.Close()
            End If
            ' The file is overwritten, not appended, with exactly omm − 1 lines.
            Dim mmgtg As New System.IO.StreamWriter(FileSettingsData.PipelineFile, False) 'False为覆盖相同文件，True为追加到已有文件)
            Dim k As Integer = 1
            Do While k <= omm - 1
                mmgtg.WriteLine(cood(k))
                k = k + 1
            Loop
            mmgtg.Close()
        Else
            ' Deleting the only station truncates PipelineFile to an empty file.
            Dim mmgtg As New System.IO.StreamWriter(FileSettingsData.PipelineFile, False) 'False为覆盖相同文件，True为追加到已有文件)
            mmgtg.Close()
        End If
    End Sub

#End Region

#Region "【桩号设置】读取缓存文件(ComboBox10,ComboBox11的SelectedIndexChanged事件)10a.2011年04月22日"
    ''' <summary>
    ''' Loads the first PipelineFile line whose name matches ComboBox10's text into TextBox91 to
    ''' TextBox94, then reruns the pipeline calculation. If no line matches, all four boxes show
    ''' 0.000.
    ''' </summary>
    Private Sub ComboBox10_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox10.SelectedIndexChanged '读取缓存文件【桩号设置】【选择测站】10a.2011年04月22日 
        On Error Resume Next
        Dim srr As String = ""
        Dim szd As Integer = 0 '逗点计数,计到4,则为一条完整记录
        Dim lo(5) As Integer 'lo(szd), srr 依次存放第几个逗点
        Dim pname_v As String = "" '点号字符串
        Dim pame_i As String = "" '记录中的点号
        Dim zhzh_A_v, zhzh_E_v, hjjj_v, hjdd_v, out_A, out_E, out_j, out_d As Double
        Dim mg As Integer
        zhzh_A_v = 0 : zhzh_E_v = 0 : hjjj_v = 0 : hjdd_v = 0
        out_A = 0 : out_E = 0 : out_j = 0 : out_d = 0
        pname_v = ComboBox10.Text
        If System.IO.File.Exists(FileSettingsData.PipelineFile) Then
            Dim mas As New System.IO.StreamReader(FileSettingsData.PipelineFile)

            Do While mas.Peek() <> -1
                srr = mas.ReadLine()
                szd = 0
                ' Mid is 1-based, so lo holds 1-based comma positions, and only a line with
                ' exactly four commas is parsed.
                For mg = 1 To Len(srr)
                    If Mid(srr, mg, 1) = "," Then
                        szd = szd + 1 '当前逗点数量
                        lo(szd) = mg '当前逗点的序数
                    End If
                Next
                If szd = 4 Then
                    ' For example, "P1,1.000,2.000,3.000,4.000" has commas at 3, 9, 15 and 21. The
                    ' name is Mid(1, 2) = "P1" and the last field is Mid(22, 5) = "4.000".
                    pame_i = Mid(srr, 1, lo(1) - 1)
                    zhzh_A_v = CDbl(Mid(srr, lo(1) + 1, lo(2) - lo(1) - 1))
                    zhzh_E_v = CDbl(Mid(srr, lo(2) + 1, lo(3) - lo(2) - 1))
                    hjjj_v = CDbl(Mid(srr, lo(3) + 1, lo(4) - lo(3) - 1))
                    hjdd_v = CDbl(Mid(srr, lo(4) + 1, Len(srr) - lo(4)))
                    szd = 0
                End If
                ' Exit Do stops at the first match, so a name stored twice loads its first line.
                If pame_i = pname_v Then
                    out_A = zhzh_A_v
                    out_j = hjjj_v
                    out_E = zhzh_E_v
                    out_d = hjdd_v
                    Exit Do
                End If
            Loop
            mas.Close()
            ' Fields map back the way Button29_Click writes them: the third to TextBox91, the
            ' second to TextBox92, the fourth to TextBox93 and the first to TextBox94.
            Me.TextBox91.Text = Format(out_j, "##########0.000")
            Me.TextBox92.Text = Format(out_E, "##########0.000")
            Me.TextBox93.Text = Format(out_d, "##########0.000")
            Me.TextBox94.Text = Format(out_A, "##########0.000")
            Button27_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Parses the same way for ComboBox11 and fills TextBox95 to TextBox97 from fields three, two
    ''' and four. The first field is not read, because Button27_Click recomputes TextBox98.
    ''' </summary>
    Private Sub ComboBox11_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox11.SelectedIndexChanged '读取缓存文件【桩号设置】【选择复测点】
        On Error Resume Next
        Dim srr As String = ""
        Dim szd As Integer = 0 '逗点计数,计到4,则为一条完整记录
        Dim lo(5) As Integer 'lo(szd), srr 依次存放第几个逗点
        Dim pame_i As String = "" '记录中的点号
        Dim record_v As String '对侧点号字符串
        Dim hjjj_v As Double = 0
        Dim zhzh_E_v As Double = 0
        Dim hjdd_v, out_E, out_j, out_d As Double
        Dim mg As Integer
        hjdd_v = 0
        out_j = 0 : out_E = 0 : out_d = 0
        record_v = ComboBox11.Text
        If System.IO.File.Exists(FileSettingsData.PipelineFile) Then
            Dim mas As New System.IO.StreamReader(FileSettingsData.PipelineFile)

            Do While mas.Peek() <> -1
                srr = mas.ReadLine()
                szd = 0
                For mg = 1 To Len(srr)
                    If Mid(srr, mg, 1) = "," Then
                        szd = szd + 1 '当前逗点数量
                        lo(szd) = mg '当前逗点的序数
                    End If
                Next
                If szd = 4 Then
                    pame_i = Mid(srr, 1, lo(1) - 1)
                    zhzh_E_v = CDbl(Mid(srr, lo(2) + 1, lo(3) - lo(2) - 1))
                    hjjj_v = CDbl(Mid(srr, lo(3) + 1, lo(4) - lo(3) - 1))
                    hjdd_v = CDbl(Mid(srr, lo(4) + 1, Len(srr) - lo(4)))
                    szd = 0
                End If
                If pame_i = record_v Then
                    out_j = hjjj_v
                    out_E = zhzh_E_v
                    out_d = hjdd_v
                    Exit Do
                End If
            Loop
            mas.Close()
            Me.TextBox95.Text = Format(out_j, "##########0.000")
            Me.TextBox96.Text = Format(out_E, "##########0.000")
            Me.TextBox97.Text = Format(out_d, "##########0.000")
            Button27_Click(Nothing, Nothing)
        End If
    End Sub

#End Region



#Region "【放样驱动】断道里程:输入中桩里程、左边距、右边距、坡降、横断面方向(1.正常;-1.反向)"
    ''' <summary>
    ''' Draws a framed bar whose blue fill covers ProgressRatio percent of the width; for example, a
    ''' width of 230 at 40 gives 92 pixels.
    ''' </summary>
    Private Sub PictureBox9_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox9.Paint
        On Error Resume Next
        Dim mng As Graphics = e.Graphics '画测量进度条
        Dim uTil As New SolidBrush(Color.Blue)
        Dim rec As Rectangle '实心矩形 = 向右遮罩,实心矩形2 = 向左遮罩
        Dim framePen As Pen '矩形
        Dim rectObj As New Rectangle(0, 0, Me.PictureBox9.Width - 1, Me.PictureBox9.Height - 1)
        framePen = New Pen(Color.Black, 1)
        mng.DrawRectangle(framePen, rectObj) '画框

        rec = New Rectangle(0, 0, Me.PictureBox9.Width * ProgressRatio / 100, Me.PictureBox9.Height)
        mng.FillRectangle(uTil, rec) '向右遮罩
        ' The percentage text appears only above 1 and turns from blue to SpringGreen at 50. Its x
        ' position is (Width / 2) × (Width / 230), which is 115 at a width of 230, and it is drawn
        ' at the top edge.
        If ProgressRatio > 1 Then
            Dim tFont As New Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular)
            Dim x As Single = Me.PictureBox9.Width / 2 '数字位置X
            Dim y As Single = Me.PictureBox9.Height / 2 '数字位置Y
            Dim ruB As SolidBrush '数字画刷
            Dim width_xs, hight As Single 'width_xs宽比数,hight高(副屏+240为80,副屏+320为107)
            width_xs = Me.PictureBox9.Width / 230 : hight = Me.PictureBox9.Height / 10
            If ProgressRatio < 50 Then
                ruB = New SolidBrush(Color.Blue) '数字画刷
            Else
                ruB = New SolidBrush(Color.SpringGreen) '数字画刷
            End If
            e.Graphics.DrawString(Format(ProgressRatio, "##0") & "%", tFont, ruB, x * width_xs, 0 * hight) '在指定位置画画刷制定的文本
            tFont.Dispose() : ruB.Dispose()
        End If
        ' The brush and pen created here are disposed at the end, while e.Graphics is left alone
        ' because the paint event supplies it.
        uTil.Dispose() : framePen.Dispose()
    End Sub

    ''' <summary>
    ''' Same drawing as PictureBox9_Paint, driven by ProgressRatioA and scaled with 239 and 11 as
    ''' the divisors.
    ''' </summary>
    Private Sub PictureBox10_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox10.Paint
        On Error Resume Next
        Dim mng As Graphics = e.Graphics '画测量进度条
        Dim uTil As New SolidBrush(Color.Blue)
        Dim rec As Rectangle '实心矩形 = 向右遮罩,实心矩形2 = 向左遮罩
        Dim framePen As Pen '矩形
        Dim rectObj As New Rectangle(0, 0, Me.PictureBox10.Width - 1, Me.PictureBox10.Height - 1)
        framePen = New Pen(Color.Black, 1)
        mng.DrawRectangle(framePen, rectObj) '画框

        rec = New Rectangle(0, 0, Me.PictureBox10.Width * ProgressRatioA / 100, Me.PictureBox10.Height)
        mng.FillRectangle(uTil, rec) '向右遮罩
        If ProgressRatioA > 1 Then
            Dim tFont As New Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular)
            Dim x As Single = Me.PictureBox10.Width / 2 '数字位置X
            Dim y As Single = Me.PictureBox10.Height / 2 '数字位置Y
            Dim ruB As SolidBrush '数字画刷
            Dim width_xs, hight As Single 'width_xs宽比数,hight高
            width_xs = Me.PictureBox10.Width / 239 : hight = Me.PictureBox10.Height / 11
            If ProgressRatioA < 50 Then
                ruB = New SolidBrush(Color.Blue) '数字画刷
            Else
                ruB = New SolidBrush(Color.SpringGreen) '数字画刷
            End If
            e.Graphics.DrawString(Format(ProgressRatioA, "##0") & "%", tFont, ruB, x * width_xs, 0 * hight) '在指定位置画画刷制定的文本
            tFont.Dispose() : ruB.Dispose()
        End If
        uTil.Dispose() : framePen.Dispose()
    End Sub

#End Region
End Class
