Imports System.IO

Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads every table of the project named by SharedState.LzhRecord.ProjectFilePath, fills the
    ''' text boxes of each screen from one start point, and appends new station and pipeline names
    ''' to their files. The tables are read in a fixed order: chain breaks (.dl), then plan elements
    ''' (.xsj), then profile points (.zp), then the cross-section files. The order matters because
    ''' the profile load converts chainages with the chain-break table, and the start point needs
    ''' XysjList(1) and ZpList. Each stage raises ProgressRatioK and repaints banben while Run_m is
    ''' 0.
    ''' </summary>
    Public Sub BeginForm()
        ' With On Error Resume Next, a failing statement is skipped and the next one runs. A field
        ' whose CDbl conversion fails keeps its previous value, and a missing or unreadable file
        ' leaves its table at the defaults set below.
        On Error Resume Next

        ' The locals are only declared here. VB starts numeric locals at 0, Booleans at False and
        ' strings at Nothing, so each reader below sets its own counters and window values before
        ' it uses them.
        Dim ppcpath As String
        Dim obj As String
        Dim txt As String
        Dim i As Integer
        Dim j As Integer
        Dim x As Integer
        Dim str_buf() As Integer
        Dim rstr As String
        Dim n As Integer
        Dim KH As Integer
        Dim D0 As Double
        Dim PMWJ As String
        Dim TestTM As String
        Dim TestUM As String
        Dim FYpre As String
        Dim dis As Double
        Dim tmp1 As Double
        Dim tmp2 As Double
        Dim tmp3 As Double
        Dim tmp4 As Double
        Dim tmp5 As Double
        Dim tmp6 As Double
        Dim tmp7 As Double
        Dim tmp8 As Double

        ' These values belong to the station file: the two-row window filled while reading it, and
        ' the station and backsight numbers computed from it further down.
        Dim stationCount As Integer
        Dim rowName As String
        Dim bsHeight As Double
        Dim stationH As Double
        Dim hdh_dj As String
        Dim prevName As String
        Dim Station As String
        Dim Houshi As String
        Dim instHeight As Double
        Dim targetHeight As Double
        Dim roi As Double
        Dim idx As Integer
        Dim stationItems As Integer
        Dim KLcheck As Boolean
        Dim Pretag As Boolean
        Dim str_obj As String

        ' These values belong to the pipeline file. The OBJ values make up the first record
        ' written back and the SLJ values the second, and both also act as the two-row window
        ' while the file is read.
        Dim SLJJS As Double
        Dim X2 As Double
        Dim Y2 As Double
        Dim SD2 As Double
        Dim SLJSDCL As Double
        Dim SMA As Double
        Dim SYKC As Double
        Dim SY As Double
        Dim BLdiff As Double
        Dim pipeCount As Integer
        Dim OBJstr As String
        Dim OBJD As Double
        Dim OBJX As Double
        Dim OBJY As Double
        Dim OBJdfm As Double
        Dim SLJstr As String
        Dim SLJ_X As Double
        Dim SLJ_Y As Double
        Dim SLJ_D As Double
        Dim SLJ_F As Double
        Dim rowZh As Double
        Dim rowX As Double
        Dim rowY As Double
        Dim rowH As Double
        Dim names As String
        Dim perlan As String
        Dim pipeItems As Integer
        Dim namesFound As Boolean
        Dim perlanFound As Boolean
        Dim pipeStr As String

        ' The FY_ values, together with TMgd1, TMgd2, XHgd1, NXsc1, HGD and XGD, carry the numbers
        ' for the screens filled near the end of this routine.
        Dim FY_D As Double
        Dim FY_F As Double
        Dim FY_ZH As Double
        Dim FY_A90 As Double
        Dim FY_jd As Double
        Dim FY_gc As Double
        Dim FY_bj As Double
        Dim FyA As Double
        Dim FyB As Double
        Dim Fy_Len As Double
        Dim Devisor As String
        Dim FyDist As Double
        Dim FY_H1 As Double
        Dim FY_H2 As Double
        Dim FY_H3 As Double
        Dim FY_H4 As Double
        Dim FY_H5 As Double
        Dim FY_H6 As Double
        Dim FY_H7 As Double
        Dim FY_BDS As Double
        Dim FY_EDS As Double
        Dim TMgd1 As Double
        Dim TMgd2 As Double
        Dim ZH0 As Double
        Dim Sbg As Double
        Dim Ec As Double
        Dim FY_TM As Double
        Dim XHgd1 As Double
        Dim NXsc1 As Double
        Dim FY_Design As Double
        Dim HGD As Double
        Dim XGD As Double

        ' The shbdd_ and shbh_ values are the inputs and results of the last screen. They receive
        ' their defaults just before that screen is filled.
        Dim shbdd_D As Double
        Dim shbdd_H As Double
        Dim shbdd_XGD As Double
        Dim shbdd_X As Double
        Dim shbdd_Y As Double
        Dim shbh_bdd_H As Double
        Dim shbh_bdd_D As Double
        Dim shbh_bdd_HGD As Double
        Dim shbh_bdh_h1 As Double
        Dim shbh_bdh_HGD1 As Double

        ppcpath = "" '程序路径
        ' ppcpath starts as the path stored in the shared record, which replaces the empty string
        ' assigned just above.
        ppcpath = SharedState.LzhRecord.ProjectFilePath
        ' An existing project path of four or more characters is kept. Otherwise the demo project
        ' beside the executable is tried, then the one under the current directory. The registry
        ' is updated only when one of those exists.
        If File.Exists(ppcpath) = False Or Len(ppcpath) < 4 Then
            ' Reflection's executing-assembly location gives the folder of the running program, so
            ' the first fallback is demo\lzh.obj next to the executable.
            ppcpath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + "\demo\lzh.obj"
            ' If both fallbacks are missing, ppcpath ends as the current-directory candidate. The
            ' later File.Exists tests then fail, the placeholder texts are shown, and the plan,
            ' profile and cross-section tables fall back to their built-in defaults.
            If File.Exists(ppcpath) = False Then ppcpath = Directory.GetCurrentDirectory() + "\demo\lzh.obj"
            If File.Exists(ppcpath) = True Then RegistryStore.regsavestr("obj", "ppcpath", ppcpath)
        End If

        Dim workingRectangle As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' The form is centred in the primary screen's working area. For a 1920 × 1040 area and an
        ' 800 × 600 form the location is (560, 220). The Double results are converted to Integer
        ' for Point.
        Location = New Point((workingRectangle.Width - Size.Width) / 2, (workingRectangle.Height - Size.Height) / 2)

        ' The chosen path is written back because the station and pipeline writers near the end
        ' test File.Exists on this same field. A project found only through a fallback therefore
        ' still gets its records appended.
        SharedState.LzhRecord.ProjectFilePath = ppcpath

        ' SetupPath.mmc is set before LoadProjectSetup is called, so these two lines must stay in
        ' this order.
        ChainageConverter.SetupPath.mmc = ppcpath
        ChainageConverter.LoadProjectSetup()

        ' The two status boxes show the folder and the file name only when the project file
        ' exists. Otherwise each shows a fixed message.
        If File.Exists(ppcpath) = True Then
            TextBox64.Text = Path.GetDirectoryName(ppcpath)
        Else
            TextBox64.Text = "目前没有打开项目"
        End If

        If File.Exists(ppcpath) = True Then
            TextBox65.Text = Path.GetFileName(ppcpath)
            ' 使用Path.GetFileName方法获取文件名  
            Dim fileName As String = Path.GetFileName(ppcpath)
            ' The project name is the file name without its last four characters, so lzh.obj gives
            ' lzh.
            SharedState.Xm_name = Microsoft.VisualBasic.Left(fileName, Len(fileName) - 4)
        Else
            ' Xm_name is emptied so that no name from an earlier project stays behind.
            TextBox65.Text = "没有发现项目"
            SharedState.Xm_name = ""
        End If

        TextBox64.ReadOnly = True
        TextBox65.ReadOnly = True

        rstr = ""

        ' One comma buffer serves every reader. It is not cleared between lines, so slots past the
        ' current comma count may still hold positions from an earlier line. Each reader reads
        ' only slots 1 to j, and the current line has just written those.
        ReDim str_buf(10)
        j = 0
        ' This is the progress step. While Run_m is 0, ProgressRatioK is raised, banben's
        ' PictureBox2 is invalidated and banben is refreshed, so the new value is painted at once
        ' even though this routine does not return to the message loop. The same block repeats
        ' between the later loads with 20 up to 95, and the last one uses 100.
        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 15
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        ' Every project file name is built by cutting the last four characters (the ".obj"
        ' extension) from the project path and adding a suffix. For example, C:\p\road.obj becomes
        ' C:\p\road.dl. This is why a path shorter than four characters is rejected above.
        txt = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) & ".dl"

        If File.Exists(txt) = True Then
            ' TextBox68 shows the chain-break file path when the file exists, or a fixed message
            ' otherwise.
            TextBox68.Text = txt
        Else
            TextBox68.Text = "断链文件未建立"
        End If

        TextBox68.ReadOnly = True
        ' The chain-break count starts at 0 on every call, so a reload rebuilds the table instead
        ' of appending to it.
        SharedState.Degrees = 0
        Dim ddlReader As StreamReader

        If File.Exists(txt) = True Then

            ' Peek returns -1 only at the end of the stream, so the loop reads every line,
            ' including a last line with no trailing newline.
            ddlReader = New StreamReader(txt)
            While ddlReader.Peek <> -1
                rstr = ddlReader.ReadLine()
                j = 0
                ' Each reader below uses the same parser. str_buf(k) holds the 1-based position of
                ' the k-th comma and j counts the commas. For "12.5,300", str_buf(1)=5, so field 1
                ' is Mid(1, 4) = "12.5" and field 2 is Mid(6, 8-5) = "300".
                For i = 1 To Len(rstr)
                    ' Mid(rstr, i, 1) looks at one character at a time using 1-based positions,
                    ' the same positions that are stored in str_buf.
                    If Mid(rstr, i, 1) = "," Then
                        j = j + 1
                        str_buf(j) = i
                    End If
                Next i

                ' A line is taken only when its comma count matches the record format (one comma
                ' here). j starts again at 0 on each line. str_buf has slots 0 to 10, so at most
                ' ten comma positions fit.
                If j = 1 Then
                    SharedState.Degrees = SharedState.Degrees + 1
                    ReDim Preserve SharedState.XdlList(SharedState.Degrees)
                    SharedState.XdlList(SharedState.Degrees).come = CDbl(Mid(rstr, 1, str_buf(1) - 1))
                    ' The last field runs from just after the comma to the end of the line,
                    ' Len(rstr) - str_buf(1) characters long. For "12.5,300" that is 8 - 5 = 3
                    ' characters.
                    SharedState.XdlList(SharedState.Degrees).go = CDbl(Mid(rstr, str_buf(1) + 1, Len(rstr) - str_buf(1)))
                    ' SegmentLength is the running total of (departure - come) over all breaks so
                    ' far. Breaks (100,105) and (200,198) give 5 and then 5 + (-2) = 3. The list
                    ' is 1-based and slot 0 stays unused.
                    D0 = SharedState.XdlList(SharedState.Degrees).go - SharedState.XdlList(SharedState.Degrees).come
                    ' The first break has no predecessor, so its cd is just its own difference.
                    If SharedState.Degrees = 1 Then
                        SharedState.XdlList(SharedState.Degrees).cd = D0
                    Else
                        SharedState.XdlList(SharedState.Degrees).cd = D0 + SharedState.XdlList(SharedState.Degrees - 1).cd
                    End If
                    j = 0
                End If

            End While
            ddlReader.Close()

        End If

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 20
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        obj = ""
        ' The .xsj path is stored in FileSettingsData.PlanElementFile, and the reader below opens
        ' that field rather than obj.
        obj = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) & ".xsj"
        SharedState.FileSettingsData.PlanElementFile = obj
        If File.Exists(obj) = True Then
            TextBox66.Text = obj
        Else
            TextBox66.Text = "平面线元文件未建立"
        End If
        TextBox66.ReadOnly = True

        ' KH counts accepted plan elements starting from 0. Each accepted line grows XysjList with
        ' ReDim Preserve, so index KH is always the newest element and slot 0 is left unused.
        KH = 0

        If File.Exists(SharedState.FileSettingsData.PlanElementFile) = True Then
            Dim xsjReader As New StreamReader(SharedState.FileSettingsData.PlanElementFile)
            While xsjReader.Peek <> -1
                rstr = xsjReader.ReadLine()
                j = 0

                For i = 1 To Len(rstr)

                    If Mid(rstr, i, 1) = "," Then
                        j = j + 1
                        str_buf(j) = i
                    End If

                Next i

                ' A plan element line has exactly eight commas, which means nine fields. They are
                ' stored in order into Qd, X, Y, Fw, Tz, Zd, Ls, R and A. Field k (2 to 8) lies
                ' between str_buf(k-1)+1 and str_buf(k)-1, so its length is str_buf(k) -
                ' str_buf(k-1) - 1. A is the tail after the eighth comma.
                If j = 8 Then
                    KH = KH + 1

                    ReDim Preserve SharedState.XysjList(KH)
                    n = KH
                    SharedState.XysjList(n).Qd = CDbl(Mid(rstr, 1, str_buf(1) - 1))

                    SharedState.XysjList(n).X = CDbl(Mid(rstr, str_buf(1) + 1, (str_buf(2) - str_buf(1) - 1)))
                    SharedState.XysjList(n).Y = CDbl(Mid(rstr, str_buf(2) + 1, (str_buf(3) - str_buf(2) - 1)))
                    SharedState.XysjList(n).Fw = CDbl(Mid(rstr, str_buf(3) + 1, (str_buf(4) - str_buf(3) - 1)))
                    SharedState.XysjList(n).Tz = CDbl(Mid(rstr, str_buf(4) + 1, (str_buf(5) - str_buf(4) - 1)))
                    SharedState.XysjList(n).Zd = CDbl(Mid(rstr, str_buf(5) + 1, (str_buf(6) - str_buf(5) - 1)))
                    SharedState.XysjList(n).Ls = CDbl(Mid(rstr, str_buf(6) + 1, (str_buf(7) - str_buf(6) - 1)))
                    SharedState.XysjList(n).R = CDbl(Mid(rstr, str_buf(7) + 1, (str_buf(8) - str_buf(7) - 1)))

                    ' A curve element (non-zero CurveType) never keeps a radius of exactly 0; it
                    ' is stored as 0.001. Straight elements (type 0) keep 0.
                    If SharedState.XysjList(n).R = 0 And SharedState.XysjList(n).Tz <> 0 Then SharedState.XysjList(n).R = 0.001
                    SharedState.XysjList(n).A = CDbl(Mid(rstr, str_buf(8) + 1, Len(rstr) - str_buf(8)))
                    j = 0
                End If
            End While
            xsjReader.Close()
        End If
        ' Later code always reads XysjList(1), so when no element was loaded, one straight default
        ' element is added to keep index 1 valid.
        If KH <= 0 Then
            KH = KH + 1

            ReDim Preserve SharedState.XysjList(KH)
            n = KH
            ' The default element runs from 380 to 616.712 with Tz 0 and R 0. Because Tz is 0, the
            ' rule above that raises a zero radius to 0.001 does not apply to it.
            SharedState.XysjList(n).Qd = 380
            SharedState.XysjList(n).X = 5000
            SharedState.XysjList(n).Y = 10000
            SharedState.XysjList(n).Fw = 276.05452
            SharedState.XysjList(n).Tz = 0
            SharedState.XysjList(n).Zd = 616.712
            SharedState.XysjList(n).Ls = 0
            SharedState.XysjList(n).R = 0
            SharedState.XysjList(n).A = 0
        End If

        ' XsjMode holds the number of plan elements, counted from 1.
        SharedState.XsjMode = KH

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 25
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        PMWJ = ""
        ' The same suffix rule applies: the profile file is the project path with .zp in place of
        ' .obj, and the path is kept in FileSettingsData.ProfileFile.
        PMWJ = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) & ".zp"
        SharedState.FileSettingsData.ProfileFile = PMWJ
        If File.Exists(PMWJ) = True Then
            TextBox67.Text = PMWJ
        Else
            TextBox67.Text = "纵坡文件未建立"
        End If

        TextBox67.ReadOnly = True
        ' ZpMode restarts at 0, so a reload rebuilds the profile list from the file.
        SharedState.ZpMode = 0
        If File.Exists(SharedState.FileSettingsData.ProfileFile) = True Then
            Dim zpReader As New StreamReader(SharedState.FileSettingsData.ProfileFile)

            While zpReader.Peek <> -1
                rstr = zpReader.ReadLine()
                j = 0

                For i = 1 To Len(rstr)
                    If Mid(rstr, i, 1) = "," Then
                        j = j + 1
                        str_buf(j) = i
                    End If
                Next i

                ' A profile line has three commas. Serial is kept as text without conversion, so
                ' it cannot fail. Chainage, Elevation and Offset go through CDbl.
                If j = 3 Then

                    SharedState.ZpMode = SharedState.ZpMode + 1

                    ReDim Preserve SharedState.ZpList(SharedState.ZpMode)
                    n = SharedState.ZpMode
                    SharedState.ZpList(n).Serial = Mid(rstr, 1, str_buf(1) - 1)

                    SharedState.ZpList(n).Chainage = CDbl(Mid(rstr, str_buf(1) + 1, (str_buf(2) - str_buf(1) - 1)))
                    SharedState.ZpList(n).Elevation = CDbl(Mid(rstr, str_buf(2) + 1, (str_buf(3) - str_buf(2) - 1)))
                    SharedState.ZpList(n).Offset = CDbl(Mid(rstr, str_buf(3) + 1, Len(rstr) - str_buf(3)))
                    ' Profile chainages go through ApplyBrokenChainage, and this runs after the
                    ' chain-break table above is filled. Keep the .dl load ahead of this one.
                    SharedState.ZpList(n).Chainage = RoadAlignment.ApplyBrokenChainage(SharedState.ZpList(n).Chainage)
                    j = 0
                End If

            End While
            zpReader.Close()
        End If

        ' At least two profile points always exist after this block. With none loaded, the first
        ' branch adds point 1 and then the second branch also runs and adds point 2. With one
        ' loaded, only point 2 is added.
        If SharedState.ZpMode <= 1 Then
            If SharedState.ZpMode = 0 Then
                SharedState.ZpMode = SharedState.ZpMode + 1
                ReDim Preserve SharedState.ZpList(SharedState.ZpMode)
                n = SharedState.ZpMode
                ' The default points go through ApplyBrokenChainage just as file points do, so
                ' loaded and default points share one chainage basis. The second default point
                ' lies at 415 with elevation 333.5.
                SharedState.ZpList(n).Serial = "1"
                SharedState.ZpList(n).Chainage = 0
                SharedState.ZpList(n).Elevation = 357
                SharedState.ZpList(n).Offset = 0
                SharedState.ZpList(n).Chainage = RoadAlignment.ApplyBrokenChainage(SharedState.ZpList(n).Chainage)
            End If

            If SharedState.ZpMode = 1 Then
                SharedState.ZpMode = SharedState.ZpMode + 1
                ReDim Preserve SharedState.ZpList(SharedState.ZpMode)
                n = SharedState.ZpMode
                SharedState.ZpList(n).Serial = "2"
                SharedState.ZpList(n).Chainage = 415
                SharedState.ZpList(n).Elevation = 333.5
                SharedState.ZpList(n).Offset = 2000
                SharedState.ZpList(n).Chainage = RoadAlignment.ApplyBrokenChainage(SharedState.ZpList(n).Chainage)
            End If


        End If

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 30
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        ' Only the three .dmk paths are set here. For C:\p\road.obj they are C:\p\road_kw.dmk,
        ' C:\p\road_pm.dmk and C:\p\road_gcq.dmk.
        DmsjStorage.CurrentRecord.KwFile = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_kw.dmk"
        DmsjStorage.CurrentRecord.PmFile = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_pm.dmk"
        DmsjStorage.CurrentRecord.GcqFile = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_gcq.dmk"

        ' The combo is cleared first so repeated calls do not add the three stages again.
        ComboBox9.Items.Clear()

        ComboBox9.Items.Add("开挖")
        ComboBox9.Items.Add("支护")
        ComboBox9.Items.Add("二衬")
        ' The combo starts by showing the first of its three items.
        ComboBox9.Text = "开挖"
        TextBox69.ReadOnly = True

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 35
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        ' TestUM here names the _hdm.lj cross-section file. The same variable is given another
        ' suffix later.
        TestUM = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_hdm.lj"
        ' The three counts restart at 0, so the left and right arrays are rebuilt from the file on
        ' every call.
        LineJoinData.LeftMarkCount = 0
        LineJoinData.RightMarkCount = 0
        LineJoinData.HdmLjCount = 0
        If File.Exists(TestUM) = True Then
            Dim ljReader As New StreamReader(TestUM)

            While ljReader.Peek <> -1
                rstr = ljReader.ReadLine()
                j = 0

                For i = 1 To Len(rstr)
                    If Mid(rstr, i, 1) = "," Then
                        j = j + 1
                        str_buf(j) = i
                    End If
                Next i
                ' Cross-section lines come in two forms: four fields (distance, position, height,
                ' length) or three fields, where length is 0. A negative distance goes to the left
                ' arrays as its absolute value. Zero or positive goes to the right arrays.
                If j = 3 Then
                    LineJoinData.HdmLjCount = LineJoinData.HdmLjCount + 1

                    ' dis, tmp5, tmp1 and tmp2 are scratch values for this row. They are written
                    ' into the chosen side's four parallel arrays at the same index.
                    dis = CDbl(Mid(rstr, 1, str_buf(1) - 1))

                    tmp5 = CDbl(Mid(rstr, str_buf(1) + 1, (str_buf(2) - str_buf(1) - 1)))
                    tmp1 = CDbl(Mid(rstr, str_buf(2) + 1, (str_buf(3) - str_buf(2) - 1)))
                    tmp2 = CDbl(Mid(rstr, str_buf(3) + 1, Len(rstr) - str_buf(3)))

                    ' A distance of exactly 0 fails dis < 0 and goes to the right side. For
                    ' example, "-3.75,-2,0,0" adds left mark 3.75, and "3.75,-2,0,0" adds right
                    ' mark 3.75.
                    If dis < 0 Then
                        LineJoinData.LeftMarkCount = LineJoinData.LeftMarkCount + 1
                        ' The four arrays of a side are resized together. Index k of each
                        ' therefore describes the same mark, and the side's count is the highest
                        ' valid index.
                        ReDim Preserve LineJoinData.Dp.LeftDistances(LineJoinData.LeftMarkCount)
                        ReDim Preserve LineJoinData.Dp.LeftPositions(LineJoinData.LeftMarkCount)
                        ReDim Preserve LineJoinData.Dp.LeftHeights(LineJoinData.LeftMarkCount)
                        ReDim Preserve LineJoinData.Dp.LeftLengths(LineJoinData.LeftMarkCount)
                        LineJoinData.Dp.LeftDistances(LineJoinData.LeftMarkCount) = Math.Abs(dis)
                        LineJoinData.Dp.LeftPositions(LineJoinData.LeftMarkCount) = tmp5
                        LineJoinData.Dp.LeftHeights(LineJoinData.LeftMarkCount) = tmp1
                        LineJoinData.Dp.LeftLengths(LineJoinData.LeftMarkCount) = tmp2
                    Else
                        LineJoinData.RightMarkCount = LineJoinData.RightMarkCount + 1
                        ReDim Preserve LineJoinData.RightDp.RightDistances(LineJoinData.RightMarkCount)
                        ReDim Preserve LineJoinData.RightDp.RightPositions(LineJoinData.RightMarkCount)
                        ReDim Preserve LineJoinData.RightDp.RightHeights(LineJoinData.RightMarkCount)
                        ReDim Preserve LineJoinData.RightDp.RightLengths(LineJoinData.RightMarkCount)
                        ' Right-side distances pass through CSng, so they keep single precision.
                        ' The mark arrays of both sides hold Single.
                        LineJoinData.RightDp.RightDistances(LineJoinData.RightMarkCount) = CSng(dis)
                        LineJoinData.RightDp.RightPositions(LineJoinData.RightMarkCount) = tmp5
                        LineJoinData.RightDp.RightHeights(LineJoinData.RightMarkCount) = tmp1
                        LineJoinData.RightDp.RightLengths(LineJoinData.RightMarkCount) = tmp2
                    End If

                    j = 0
                End If

                If j = 2 Then
                    LineJoinData.HdmLjCount = LineJoinData.HdmLjCount + 1

                    dis = CDbl(Mid(rstr, 1, str_buf(1) - 1))

                    tmp5 = CDbl(Mid(rstr, str_buf(1) + 1, (str_buf(2) - str_buf(1) - 1)))
                    ' In the three-field form, the third field is the tail after the second comma,
                    ' and the length is set to 0.
                    tmp1 = CDbl(Mid(rstr, str_buf(2) + 1, (Len(rstr) - str_buf(2))))
                    tmp2 = CDbl(0)
                    If dis < 0 Then
                        LineJoinData.LeftMarkCount = LineJoinData.LeftMarkCount + 1
                        ReDim Preserve LineJoinData.Dp.LeftDistances(LineJoinData.LeftMarkCount)
                        ReDim Preserve LineJoinData.Dp.LeftPositions(LineJoinData.LeftMarkCount)
                        ReDim Preserve LineJoinData.Dp.LeftHeights(LineJoinData.LeftMarkCount)
                        ReDim Preserve LineJoinData.Dp.LeftLengths(LineJoinData.LeftMarkCount)
                        LineJoinData.Dp.LeftDistances(LineJoinData.LeftMarkCount) = Math.Abs(dis)
                        LineJoinData.Dp.LeftPositions(LineJoinData.LeftMarkCount) = tmp5
                        LineJoinData.Dp.LeftHeights(LineJoinData.LeftMarkCount) = tmp1
                        LineJoinData.Dp.LeftLengths(LineJoinData.LeftMarkCount) = tmp2
                    Else
                        LineJoinData.RightMarkCount = LineJoinData.RightMarkCount + 1
                        ReDim Preserve LineJoinData.RightDp.RightDistances(LineJoinData.RightMarkCount)
                        ReDim Preserve LineJoinData.RightDp.RightPositions(LineJoinData.RightMarkCount)
                        ReDim Preserve LineJoinData.RightDp.RightHeights(LineJoinData.RightMarkCount)
                        ReDim Preserve LineJoinData.RightDp.RightLengths(LineJoinData.RightMarkCount)
                        LineJoinData.RightDp.RightDistances(LineJoinData.RightMarkCount) = CSng(dis)
                        LineJoinData.RightDp.RightPositions(LineJoinData.RightMarkCount) = tmp5
                        LineJoinData.RightDp.RightHeights(LineJoinData.RightMarkCount) = tmp1
                        LineJoinData.RightDp.RightLengths(LineJoinData.RightMarkCount) = tmp2
                    End If

                    j = 0
                End If

            End While
            ljReader.Close()
        End If

        ' With no cross-section rows, three default marks are created on each side. HdmLjCount is
        ' then 6, the sum of both sides, matching how the reader counts one per row.
        If LineJoinData.HdmLjCount = 0 Then
            ' Both sides get the same three marks: distances 3.75, 1.5 and 0.75, positions -2, -2
            ' and -3, heights and lengths 0. The arrays are sized to 3, so slots 1 to 3 are filled
            ' and slot 0 is unused.
            LineJoinData.LeftMarkCount = 3
            ReDim Preserve LineJoinData.Dp.LeftDistances(3)
            ReDim Preserve LineJoinData.Dp.LeftPositions(3)
            ReDim Preserve LineJoinData.Dp.LeftHeights(3)
            ReDim Preserve LineJoinData.Dp.LeftLengths(3)
            LineJoinData.Dp.LeftDistances(1) = 3.75
            LineJoinData.Dp.LeftPositions(1) = -2
            LineJoinData.Dp.LeftHeights(1) = 0
            LineJoinData.Dp.LeftLengths(1) = 0

            LineJoinData.Dp.LeftDistances(2) = 1.5
            LineJoinData.Dp.LeftPositions(2) = -2
            LineJoinData.Dp.LeftHeights(2) = 0
            LineJoinData.Dp.LeftLengths(2) = 0

            LineJoinData.Dp.LeftDistances(3) = 0.75
            LineJoinData.Dp.LeftPositions(3) = -3
            LineJoinData.Dp.LeftHeights(3) = 0
            LineJoinData.Dp.LeftLengths(3) = 0

            LineJoinData.RightMarkCount = 3

            ReDim Preserve LineJoinData.RightDp.RightDistances(3)
            ReDim Preserve LineJoinData.RightDp.RightPositions(3)
            ReDim Preserve LineJoinData.RightDp.RightHeights(3)
            ReDim Preserve LineJoinData.RightDp.RightLengths(3)

            LineJoinData.RightDp.RightDistances(1) = 3.75
            LineJoinData.RightDp.RightPositions(1) = -2
            LineJoinData.RightDp.RightHeights(1) = 0
            LineJoinData.RightDp.RightLengths(1) = 0

            LineJoinData.RightDp.RightDistances(2) = 1.5
            LineJoinData.RightDp.RightPositions(2) = -2
            LineJoinData.RightDp.RightHeights(2) = 0
            LineJoinData.RightDp.RightLengths(2) = 0

            LineJoinData.RightDp.RightDistances(3) = 0.75
            LineJoinData.RightDp.RightPositions(3) = -3
            LineJoinData.RightDp.RightHeights(3) = 0
            LineJoinData.RightDp.RightLengths(3) = 0

            LineJoinData.HdmLjCount = 6
        End If

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 40
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        TestTM = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_hdm.cgk"
        ' Unlike the .lj table, this table gets no defaults. With no file, or no row of six
        ' fields, HdmCjkCount stays 0.
        LineJoinData.HdmCjkCount = 0

        If File.Exists(TestTM) = True Then
            Dim lssReader As New StreamReader(TestTM)
            While lssReader.Peek <> -1
                rstr = lssReader.ReadLine()
                j = 0
                For i = 1 To Len(rstr)
                    If Mid(rstr, i, 1) = "," Then
                        j = j + 1
                        str_buf(j) = i
                    End If
                Next i


                ' A row needs five commas, which means six fields. They are stored in order as zh,
                ' TzValue, Lcg, Ljk, Rcg and Rjk.
                If j = 5 Then
                    LineJoinData.HdmCjkCount = LineJoinData.HdmCjkCount + 1
                    ReDim Preserve LineJoinData.CgjkDataArray(LineJoinData.HdmCjkCount)

                    n = LineJoinData.HdmCjkCount
                    LineJoinData.CgjkDataArray(n).zh = CDbl(Mid(rstr, 1, str_buf(1) - 1))
                    LineJoinData.CgjkDataArray(n).TzValue = CDbl(Mid(rstr, str_buf(1) + 1, (str_buf(2) - str_buf(1) - 1)))
                    LineJoinData.CgjkDataArray(n).Lcg = CDbl(Mid(rstr, str_buf(2) + 1, (str_buf(3) - str_buf(2) - 1)))
                    LineJoinData.CgjkDataArray(n).Ljk = CDbl(Mid(rstr, str_buf(3) + 1, (str_buf(4) - str_buf(3) - 1)))
                    LineJoinData.CgjkDataArray(n).Rcg = CDbl(Mid(rstr, str_buf(4) + 1, (str_buf(5) - str_buf(4) - 1)))
                    LineJoinData.CgjkDataArray(n).Rjk = CDbl(Mid(rstr, str_buf(5) + 1, Len(rstr) - str_buf(5)))

                    j = 0

                End If

            End While
            lssReader.Close()

        End If

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 45
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        ' TestTM is reused for each of the six two-field files: .lbp, .rbp, .ltf, .rtf, .lbg and
        ' .rbg. In that order they fill LeftBp, RightBp, LeftTfBp, RightTfBp, LeftBg and RightBg.
        TestTM = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_hdm.lbp"

        ' The slope, fill and boundary tables are each reset to 0 before reading. Every row holds
        ' exactly two fields, start and end.
        LineJoinData.HdmLeftBpCount = 0

        If File.Exists(TestTM) = True Then
            Dim lbpReader As New StreamReader(TestTM)

            While lbpReader.Peek <> -1
                rstr = lbpReader.ReadLine()
                j = 0

                For i = 1 To Len(rstr)
                    If Mid(rstr, i, 1) = "," Then
                        j = j + 1
                        str_buf(j) = i
                    End If
                Next i
                ' For "12.5,30" the row becomes LjStart 12.5 and LjEND 30. None of these six
                ' tables gets defaults, so each count can stay 0 after its reader.
                If j = 1 Then
                    LineJoinData.HdmLeftBpCount = LineJoinData.HdmLeftBpCount + 1
                    ReDim Preserve LineJoinData.LeftBp(LineJoinData.HdmLeftBpCount)

                    x = LineJoinData.HdmLeftBpCount

                    LineJoinData.LeftBp(x).LjStart = CDbl(Mid(rstr, 1, str_buf(1) - 1))
                    LineJoinData.LeftBp(x).LjEND = CDbl(Mid(rstr, str_buf(1) + 1, Len(rstr) - str_buf(1)))

                    j = 0
                End If

            End While
            lbpReader.Close()
        End If

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 50
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        TestTM = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_hdm.rbp"

        ' The .rbp rows are read the same way into RightBp, with their own count.
        LineJoinData.HdmRightBpCount = 0

        If File.Exists(TestTM) = True Then

            Dim rbpReader As New StreamReader(TestTM)
            While rbpReader.Peek <> -1
                rstr = rbpReader.ReadLine()
                j = 0

                For i = 1 To Len(rstr)
                    If Mid(rstr, i, 1) = "," Then
                        j = j + 1
                        str_buf(j) = i
                    End If
                Next i

                If j = 1 Then

                    LineJoinData.HdmRightBpCount = LineJoinData.HdmRightBpCount + 1
                    ReDim Preserve LineJoinData.RightBp(LineJoinData.HdmRightBpCount)

                    x = LineJoinData.HdmRightBpCount

                    LineJoinData.RightBp(x).LjStart = CDbl(Mid(rstr, 1, str_buf(1) - 1))
                    LineJoinData.RightBp(x).LjEND = CDbl(Mid(rstr, str_buf(1) + 1, Len(rstr) - str_buf(1)))

                    j = 0

                End If

            End While
            rbpReader.Close()

        End If

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 55
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If


        TestTM = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_hdm.ltf"

        ' The .ltf rows go to LeftTfBp, reset and parsed exactly like the two tables above.
        LineJoinData.HdmLeftTfCount = 0

        If File.Exists(TestTM) = True Then
            Dim ltfReader As New StreamReader(TestTM)

            While ltfReader.Peek <> -1
                rstr = ltfReader.ReadLine()
                j = 0

                For i = 1 To Len(rstr)
                    If Mid(rstr, i, 1) = "," Then
                        j = j + 1
                        str_buf(j) = i
                    End If
                Next i

                If j = 1 Then
                    LineJoinData.HdmLeftTfCount = LineJoinData.HdmLeftTfCount + 1
                    ReDim Preserve LineJoinData.LeftTfBp(LineJoinData.HdmLeftTfCount)
                    x = LineJoinData.HdmLeftTfCount
                    LineJoinData.LeftTfBp(x).LjStart = CDbl(Mid(rstr, 1, str_buf(1) - 1))
                    LineJoinData.LeftTfBp(x).LjEND = CDbl(Mid(rstr, str_buf(1) + 1, Len(rstr) - str_buf(1)))

                    j = 0

                End If

            End While
            ltfReader.Close()
        End If

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 60
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        TestTM = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_hdm.rtf"

        LineJoinData.HdmRightTfCount = 0

        If File.Exists(TestTM) = True Then
            Dim rtfReader As New StreamReader(TestTM)

            While rtfReader.Peek <> -1
                rstr = rtfReader.ReadLine()
                j = 0

                For i = 1 To Len(rstr)
                    If Mid(rstr, i, 1) = "," Then
                        j = j + 1
                        str_buf(j) = i
                    End If
                Next i

                If j = 1 Then
                    LineJoinData.HdmRightTfCount = LineJoinData.HdmRightTfCount + 1
                    ReDim Preserve LineJoinData.RightTfBp(LineJoinData.HdmRightTfCount)
                    x = LineJoinData.HdmRightTfCount
                    LineJoinData.RightTfBp(x).LjStart = CDbl(Mid(rstr, 1, str_buf(1) - 1))
                    LineJoinData.RightTfBp(x).LjEND = CDbl(Mid(rstr, str_buf(1) + 1, Len(rstr) - str_buf(1)))

                    j = 0
                End If

            End While
            rtfReader.Close()
        End If

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 65
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        TestTM = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_hdm.lbg"

        ' The .lbg rows fill LeftBg with the same two-field parse.
        LineJoinData.HdmLeftBgCount = 0

        If File.Exists(TestTM) = True Then
            Dim lbgReader As New StreamReader(TestTM)

            While lbgReader.Peek <> -1

                rstr = lbgReader.ReadLine
                j = 0

                For i = 1 To Len(rstr)
                    If Mid(rstr, i, 1) = "," Then
                        j = j + 1
                        str_buf(j) = i
                    End If
                Next i

                If j = 1 Then
                    LineJoinData.HdmLeftBgCount = LineJoinData.HdmLeftBgCount + 1
                    ReDim Preserve LineJoinData.LeftBg(LineJoinData.HdmLeftBgCount)
                    x = LineJoinData.HdmLeftBgCount
                    LineJoinData.LeftBg(x).LjStart = CDbl(Mid(rstr, 1, str_buf(1) - 1))
                    LineJoinData.LeftBg(x).LjEND = CDbl(Mid(rstr, str_buf(1) + 1, Len(rstr) - str_buf(1)))

                    j = 0
                End If

            End While
            lbgReader.Close()
        End If

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 70
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        TestTM = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_hdm.rbg"

        ' The .rbg rows fill RightBg. It is the last cross-section table loaded here.
        LineJoinData.HdmRightBgCount = 0

        If File.Exists(TestTM) = True Then
            Dim rbgReader As New StreamReader(TestTM)
            While rbgReader.Peek <> -1
                rstr = rbgReader.ReadLine
                j = 0

                For i = 1 To Len(rstr)
                    If Mid(rstr, i, 1) = "," Then
                        j = j + 1
                        str_buf(j) = i
                    End If
                Next i
                If j = 1 Then
                    LineJoinData.HdmRightBgCount = LineJoinData.HdmRightBgCount + 1
                    ReDim Preserve LineJoinData.RightBg(LineJoinData.HdmRightBgCount)
                    x = LineJoinData.HdmRightBgCount
                    LineJoinData.RightBg(x).LjStart = CDbl(Mid(rstr, 1, str_buf(1) - 1))
                    LineJoinData.RightBg(x).LjEND = CDbl(Mid(rstr, str_buf(1) + 1, Len(rstr) - str_buf(1)))
                    j = 0
                End If
            End While
            rbgReader.Close()
        End If

        TestTM = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_hdm.ldq"
        TestUM = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_hdm.rdq"
        FYpre = Microsoft.VisualBasic.Left(ppcpath, Len(ppcpath) - 4) + "_hdm.pjx"

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 75
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If


        ' Each file setting first receives a bare file name and is then passed to Ndat, or to
        ' NNdat for Station and PipelineFile. For Station and PipelineFile, the readers and
        ' writers at the end of this routine open whatever the field holds after that call.
        SharedState.FileSettingsData.MeasureCoordFile = "测量坐标采集.dat"
        DatPathBuilder.Ndat(SharedState.FileSettingsData.MeasureCoordFile)
        SharedState.FileSettingsData.StakeoutCoordFile = "放样坐标采集.dat"
        DatPathBuilder.Ndat(SharedState.FileSettingsData.StakeoutCoordFile)
        SharedState.FileSettingsData.SectionCoordFile = "断面坐标采集.dat"
        DatPathBuilder.Ndat(SharedState.FileSettingsData.SectionCoordFile)
        SharedState.FileSettingsData.TunnelCoordFile = "隧道坐标采集.dat"
        DatPathBuilder.Ndat(SharedState.FileSettingsData.TunnelCoordFile)
        SharedState.FileSettingsData.Test = "联机测试.txt"
        DatPathBuilder.Ndat(SharedState.FileSettingsData.Test)
        SharedState.FileSettingsData.Coord3DFile = "三维坐标采集.dat"
        DatPathBuilder.Ndat(SharedState.FileSettingsData.Coord3DFile)
        SharedState.FileSettingsData.Station = "测站文件.dat"
        ' Station and PipelineFile are opened later in this routine, so these assignments must
        ' stay ahead of those reads.
        DatPathBuilder.NNdat(SharedState.FileSettingsData.Station)
        SharedState.FileSettingsData.PipelineFile = "管线文件.dat"
        DatPathBuilder.NNdat(SharedState.FileSettingsData.PipelineFile)

        SharedState.FileSettingsData.cl_txt = "反算.txt"
        DatPathBuilder.Ndat(SharedState.FileSettingsData.cl_txt)
        SharedState.FileSettingsData.fy_txt = "正算.txt"
        DatPathBuilder.Ndat(SharedState.FileSettingsData.fy_txt)
        SharedState.FileSettingsData.dm_txt = "断面.txt"
        DatPathBuilder.Ndat(SharedState.FileSettingsData.dm_txt)
        SharedState.FileSettingsData.sd_txt = "隧道.txt"
        DatPathBuilder.Ndat(SharedState.FileSettingsData.sd_txt)
        SharedState.FileSettingsData.bp_txt = "边坡.txt"
        DatPathBuilder.Ndat(SharedState.FileSettingsData.bp_txt)

        ' The five mode values are set to 1, and SD_old_LXK is emptied, on every call.
        SharedState.ClMode = 1
        SharedState.FyMode = 1
        SharedState.DmMode = 1
        SharedState.SdMode = 1
        SharedState.BpMode = 1
        SharedState.SD_old_LXK = ""

        '**********************   测量反算置初值         **************************
        SharedState.CurrentZh = CDbl(Format((SharedState.XysjList(1).Qd + SharedState.XysjList(1).Zd) / 2, "##########0.000"))
        ' StartCoordX and EndCoordX always hold the smaller and the larger station of the first
        ' element, whichever direction the element runs.
        If SharedState.XysjList(1).Qd > SharedState.XysjList(1).Zd Then
            SharedState.StartCoordX = SharedState.XysjList(1).Zd
            SharedState.EndCoordX = SharedState.XysjList(1).Qd
        Else
            SharedState.StartCoordX = SharedState.XysjList(1).Qd
            SharedState.EndCoordX = SharedState.XysjList(1).Zd
        End If
        ' CurrentZh, set just above, is the middle of the first plan element, rounded to three
        ' decimals by going through Format and back through CDbl. With the default element it is
        ' (380 + 616.712) / 2 = 498.356. CurrentText, shown later in TextBox4, TextBox44 and
        ' TextBox75, is what it holds after ComputeDesignStake runs on that chainage.
        ChainageConverter.ComputeDesignStake(SharedState.CurrentZh, SharedState.CurrentText)
        ' The start point lies on offset 0.
        SharedState.CurrentJz = 0

        ' Succ, as it stands after this call, is the plan range flag that every status box below
        ' tests first.
        RoadAlignment.ComputeOffsetCoordinates(SharedState.CurrentZh, SharedState.CurrentJz, SharedState.CurrentX, SharedState.CurrentY, SharedState.Succ)

        CoordinateMath.FormatRadiansDmsSymbols(SharedState.DesignAzimuth, SharedState.AzimuthText)
        CoordinateMath.CurveTypeName(SharedState.CurveTypeCode, SharedState.CurveTypeText)

        ' The profile chainages were converted by ApplyBrokenChainage when they were loaded, so
        ' the lookup key is converted the same way before TryInterpolate. Its Boolean result
        ' becomes the profile range flag, and CurrentZpIndex, as read after the call, is the
        ' profile value shown on each screen.
        SharedState.LeadingStation = RoadAlignment.ApplyBrokenChainage(SharedState.CurrentZh)
        SharedState.ddzz_zpYES = CurveInterpolator.TryInterpolate(SharedState.ZpList, SharedState.LeadingStation, SharedState.CurrentZpIndex)
        ' CurrentH is set 2 above the profile value. With a profile value of 350.2, CurrentH is
        ' 352.2, TextBox7 shows 2.000, and TextBox38 and TextBox47 show -2.000.
        SharedState.CurrentH = SharedState.CurrentZpIndex + 2

        ' The pattern "##########0.000" gives exactly three decimals and at least one integer
        ' digit, with no group separators. For example, 0.5 becomes "0.500" and -2 becomes
        ' "-2.000".
        TextBox1.Text = Format(SharedState.CurrentX, "##########0.000")
        TextBox2.Text = Format(SharedState.CurrentY, "##########0.000")
        TextBox3.Text = Format(SharedState.CurrentH, "##########0.000")
        TextBox4.Text = SharedState.CurrentText
        TextBox5.Text = Format(SharedState.CurrentJz, "##########0.000")
        TextBox6.Text = Format(SharedState.CurrentZpIndex, "##########0.000")
        TextBox7.Text = Format(SharedState.CurrentH - SharedState.CurrentZpIndex, "##########0.000")
        TextBox7.ForeColor = Color.Red
        TextBox90.ForeColor = Color.Red
        TextBox8.Text = SharedState.AzimuthText
        ' The status text has a fixed precedence: a plan range message first, then a profile range
        ' message, and only then the curve type name. The same order is repeated for every screen
        ' below.
        If SharedState.Succ = False Then
            TextBox9.Text = "平面桩号超限！"
        Else
            If SharedState.ddzz_zpYES = False Then
                TextBox9.Text = "纵坡桩号超限！"
            Else
                TextBox9.Text = SharedState.CurveTypeText
            End If
        End If
        TextBox4.ReadOnly = True
        TextBox5.ReadOnly = True
        TextBox6.ReadOnly = True
        TextBox7.ReadOnly = True
        TextBox8.ReadOnly = True
        TextBox9.ReadOnly = True

        ' No line of this routine before this point assigns PanX or PanY. They are assigned from
        ' the station file and from TextBox19 and TextBox20 further down. For (0, 0) and a current
        ' point at (30, 40), this distance is 50.
        SharedState.CurrentDistance = Math.Sqrt((SharedState.PanX - SharedState.CurrentX) ^ 2 + (SharedState.PanY - SharedState.CurrentY) ^ 2)
        ' LeadingStation is used here to hold an angle. The chainage stored in it above is
        ' overwritten.
        SharedState.LeadingStation = GeometryAngles.ComputeAngle(SharedState.PanX, SharedState.PanY, SharedState.CurrentX, SharedState.CurrentY)

        CoordinateMath.FormatRadiansDmsSymbols(SharedState.LeadingStation, SharedState.CurrentF)

        '******************            放样正算置初值          ***********************

        TextBox21.Text = Format(SharedState.CurrentZh, "##########0.000")
        ' TextBox21 to TextBox30 take the same start point, including the angle and distance just
        ' computed.
        TextBox22.Text = Format(SharedState.CurrentJz, "##########0.000")
        TextBox23.Text = SharedState.CurrentF
        TextBox24.Text = Format(SharedState.CurrentDistance, "##########0.000")

        TextBox23.ForeColor = Color.Red
        TextBox24.ForeColor = Color.Red

        TextBox25.Text = Format(SharedState.CurrentX, "##########0.000")
        TextBox26.Text = Format(SharedState.CurrentY, "##########0.000")
        TextBox27.Text = SharedState.AzimuthText
        TextBox28.Text = Format(SharedState.CurrentH, "##########0.000")
        If SharedState.Succ = False Then
            TextBox29.Text = "平面桩号超限！"
        Else
            If SharedState.ddzz_zpYES = False Then
                TextBox29.Text = "纵坡桩号超限！"
            Else
                TextBox29.Text = SharedState.CurveTypeText
            End If
        End If

        ' The value from GetDesignHeight is kept in _fyDesignHeight and shown with the
        ' three-decimal pattern.
        _fyDesignHeight = GetDesignHeight()
        TextBox30.Text = Format(_fyDesignHeight, "##########0.000")

        TextBox23.ReadOnly = True
        TextBox24.ReadOnly = True
        TextBox25.ReadOnly = True
        TextBox26.ReadOnly = True
        TextBox27.ReadOnly = True
        TextBox29.ReadOnly = True
        TextBox30.ReadOnly = True

        '**********   断面置初值          ****************
        TextBox31.Text = Format(SharedState.CurrentZh, "##########0.000")
        ' TextBox31 to TextBox40 take the same point. TextBox35 starts at 0, and TextBox38 shows
        ' CurrentZpIndex - CurrentH, which has the opposite sign of TextBox7.
        TextBox32.Text = Format(SharedState.CurrentX, "##########0.000")
        TextBox33.Text = Format(SharedState.CurrentY, "##########0.000")

        TextBox34.Text = Format(SharedState.CurrentH, "##########0.000")
        TextBox35.Text = Format(0, "##########0.000")
        TextBox36.Text = Format(SharedState.CurrentJz, "##########0.000")

        TextBox35.ForeColor = Color.Red
        TextBox36.ForeColor = Color.Red

        TextBox37.Text = Format(SharedState.CurrentZpIndex, "##########0.000")
        TextBox38.Text = Format(SharedState.CurrentZpIndex - SharedState.CurrentH, "##########0.000")
        TextBox39.Text = SharedState.AzimuthText
        If SharedState.Succ = False Then
            TextBox40.Text = "平面桩号超限！"
        Else
            If SharedState.ddzz_zpYES = False Then
                TextBox40.Text = "纵坡桩号超限！"
            Else
                TextBox40.Text = SharedState.CurveTypeText
            End If
        End If

        TextBox35.ReadOnly = True
        TextBox36.ReadOnly = True
        TextBox37.ReadOnly = True
        TextBox38.ReadOnly = True
        TextBox39.ReadOnly = True
        TextBox40.ReadOnly = True


        TextBox44.ReadOnly = True
        TextBox45.ReadOnly = True
        TextBox46.ReadOnly = True
        TextBox47.ReadOnly = True


        TextBox70.ReadOnly = True
        TextBox71.ReadOnly = True
        TextBox72.ReadOnly = True


        TextBox71.ForeColor = Color.Red
        TextBox72.ForeColor = Color.Red

        TextBox41.Text = Format(SharedState.CurrentX, "##########0.000")
        TextBox42.Text = Format(SharedState.CurrentY, "##########0.000")
        TextBox43.Text = Format(SharedState.CurrentH, "##########0.000")
        TextBox44.Text = SharedState.CurrentText
        TextBox45.Text = Format(SharedState.CurrentJz, "##########0.000")
        TextBox46.Text = Format(SharedState.CurrentZpIndex, "##########0.000")
        ' TextBox145 starts at 0, and TextBox47 adds 0 to the same difference, so it equals
        ' TextBox38.
        TextBox145.Text = Format(0, "##########0.000")
        TextBox47.Text = Format(SharedState.CurrentZpIndex + 0 - SharedState.CurrentH, "##########0.000")

        If SharedState.Succ = False Then
            TextBox70.Text = "平面桩号超限！"
        Else
            If SharedState.ddzz_zpYES = False Then
                TextBox70.Text = "纵坡桩号超限！"
            Else
                ' On this screen a point in range shows 0.000 instead of the curve type name. The
                ' plan and profile messages keep their order of precedence.
                TextBox70.Text = Format(0, "##########0.000")
            End If
        End If

        TextBox71.Text = Format(0, "##########0.000")
        TextBox72.Text = Format(0, "##########0.000")

        ' RunExcavationAnalysis is called only after TextBox41 to TextBox47 and TextBox70 to
        ' TextBox72 have been filled.
        RunExcavationAnalysis()

        TextBox75.ReadOnly = True
        TextBox76.ReadOnly = True
        TextBox78.ReadOnly = True

        TextBox78.ForeColor = Color.Red

        '**********************   边坡置初值          ****************

        TextBox77.Text = Format(SharedState.CurrentX, "##########0.000")
        TextBox79.Text = Format(SharedState.CurrentY, "##########0.000")
        TextBox80.Text = Format(SharedState.CurrentH, "##########0.000")
        TextBox75.Text = SharedState.CurrentText
        TextBox76.Text = Format(SharedState.CurrentJz, "##########0.000")
        If SharedState.Succ = False Then
            ' This screen uses shorter out-of-range messages than the others, and a point in range
            ' shows 0.000.
            TextBox78.Text = "平面超限！"
        Else
            If SharedState.ddzz_zpYES = False Then
                TextBox78.Text = "纵坡超限！"
            Else
                TextBox78.Text = Format(0, "##########0.000")
            End If
        End If

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 80
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        ' TextBox10 and TextBox11 show the pair held in PanX and PanY. TextBox12 and TextBox13
        ' show the start point.
        TextBox10.Text = Format(SharedState.PanX, "##########0.000")
        TextBox11.Text = Format(SharedState.PanY, "##########0.000")
        TextBox12.Text = Format(SharedState.CurrentX, "##########0.000")
        TextBox13.Text = Format(SharedState.CurrentY, "##########0.000")

        ' With RadioButton1 checked, the labels are set and the angle and distance are recomputed
        ' into TextBox14 to TextBox16. Otherwise the routine only checks RadioButton1 and does not
        ' fill those three boxes.
        If RadioButton1.Checked = True Then
            Label43.Text = "后视点X坐标="
            Label44.Text = "后视点Y坐标="
            Label45.Text = "计算方位角="
            Label46.Text = "计算距离="
            SharedState.CurrentDistance = Math.Sqrt((SharedState.PanX - SharedState.CurrentX) ^ 2 + (SharedState.PanY - SharedState.CurrentY) ^ 2)
            SharedState.LeadingStation = GeometryAngles.ComputeAngle(SharedState.PanX, SharedState.PanY, SharedState.CurrentX, SharedState.CurrentY)
            CoordinateMath.FormatRadiansDmsSymbols(SharedState.LeadingStation, SharedState.CurrentF)
            TextBox14.Text = SharedState.CurrentF
            TextBox15.Text = Format(SharedState.CurrentDistance, "##########0.000")
            TextBox16.Text = SharedState.CurrentF
        Else
            RadioButton1.Checked = True
        End If
        TextBox14.ReadOnly = True
        TextBox15.ReadOnly = True
        TextBox16.ReadOnly = True

        '******************                坐标准换里程          ****************************
        TextBox54.Text = Format(SharedState.XysjList(1).X, "##########0.000")
        TextBox53.Text = Format(SharedState.XysjList(1).Y, "##########0.000")
        TextBox55.Text = Format(SharedState.XysjList(1).Qd, "##########0.000")
        ' Fw is shown with six decimals ("####0.000000"), unlike the three decimals used for the
        ' coordinates and chainages.
        TextBox52.Text = Format(SharedState.XysjList(1).Fw, "####0.000000")
        TextBox51.Text = Format(SharedState.CurrentX, "##########0.000")
        TextBox17.Text = Format(SharedState.CurrentY, "##########0.000")

        ' The inputs are rounded to the precision shown in the text boxes, so the conversion works
        ' on exactly the numbers the user sees.
        X0 = CDbl(Format(SharedState.XysjList(1).X, "##########0.000"))
        Y0 = CDbl(Format(SharedState.XysjList(1).Y, "##########0.000"))
        _chainage = CDbl(Format(SharedState.XysjList(1).Qd, "##########0.000"))
        PmF = CDbl(Format(SharedState.XysjList(1).Fw, "####0.000000"))
        X1 = CDbl(Format(SharedState.CurrentX, "##########0.000"))
        Y1 = CDbl(Format(SharedState.CurrentY, "##########0.000"))

        ' With RadioButton3 checked, XyToAbDms runs on the rounded values, and every box of this
        ' screen is refilled from the variables as they stand after the call. Otherwise the radio
        ' button is checked and the boxes keep the values set just above.
        If RadioButton3.Checked = True Then
            Label51.Text = "大地X坐标="
            Label48.Text = "大地Y坐标="
            Label50.Text = "施工坐标a="
            Label49.Text = "施工坐标b="
            Call CoordinateMath.XyToAbDms(X0, Y0, _chainage, PmF, X1, Y1, A1, B1)
            TextBox54.Text = Format(X0, "##########0.000")
            TextBox53.Text = Format(Y0, "##########0.000")
            TextBox55.Text = Format(_chainage, "##########0.000")
            TextBox52.Text = Format(PmF, "####0.000000")
            TextBox51.Text = Format(X1, "##########0.000")
            TextBox17.Text = Format(Y1, "##########0.000")
            TextBox50.Text = Format(A1, "##########0.000")
            TextBox18.Text = Format(B1, "##########0.000")
        Else
            RadioButton3.Checked = True
        End If
        TextBox50.ReadOnly = True
        TextBox18.ReadOnly = True
        ' These are the inputs for the next screen: the first element's point with its start
        ' chainage and offset 0, and the current point with CurrentZh and CurrentJz.
        TextBox63.Text = Format(SharedState.XysjList(1).X, "##########0.000")
        TextBox62.Text = Format(SharedState.XysjList(1).Y, "##########0.000")
        TextBox56.Text = Format(SharedState.XysjList(1).Qd, "##########0.000")
        TextBox61.Text = Format(0, "##########0.000")
        TextBox48.Text = Format(SharedState.CurrentX, "##########0.000")
        TextBox49.Text = Format(SharedState.CurrentY, "##########0.000")
        TextBox73.Text = Format(SharedState.CurrentZh, "##########0.000")
        TextBox74.Text = Format(SharedState.CurrentJz, "##########0.000")
        ' The values are read back from the text boxes so the solve uses the three-decimal figures
        ' on screen, not the full-precision values.
        Sx = CDbl(TextBox63.Text)
        Sy = CDbl(TextBox62.Text)
        Ex = CDbl(TextBox48.Text)
        Ey = CDbl(TextBox49.Text)
        Sa = CDbl(TextBox56.Text)
        Sb = CDbl(TextBox61.Text)
        Ea = CDbl(TextBox73.Text)
        Eb = CDbl(TextBox74.Text)

        ' The boxes below show X0, Y0, FwA and Ds as they stand after SolveOriginAndAngle, so X0
        ' and Y0 no longer hold the values assigned for the conversion above.
        Call CoordinateMath.SolveOriginAndAngle(Sx, Sy, Sa, Sb, Ex, Ey, Ea, Eb, X0, Y0, FwA, Ds)
        Call CoordinateMath.FormatDmsDecimal(FwA, SharedState.LeftText)
        TextBox60.Text = Format(X0, "##########0.000")
        TextBox57.Text = Format(Y0, "##########0.000")
        TextBox59.Text = Format(FwA, "####0.000000")
        TextBox58.Text = SharedState.LeftText
        TextBox60.ReadOnly = True
        TextBox57.ReadOnly = True
        TextBox59.ReadOnly = True
        TextBox58.ReadOnly = True

        ' Ds is shown with three decimals and followed by m in the result label.
        Label92.Text = "计算成功！坐标系点位残差:" + Format(Ds, "##########0.000") + "m"

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 85
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        ' The window values start at 0 and "" on every call, so a file with fewer than two rows
        ' leaves known values in the slots that were not filled.
        stationCount = 0
        rowName = ""
        tmp8 = 0 '测站X
        tmp3 = 0 '测站Y
        tmp7 = 0 '测站高程
        tmp4 = 0 '后视X
        tmp6 = 0 '后视Y
        bsHeight = 0
        stationH = 0
        hdh_dj = ""
        prevName = ""
        Station = ""
        Houshi = ""
        ' The names typed in the combos are captured before their lists are cleared and rebuilt
        ' from the file. They are the candidates saved as new records further down.
        Station = ComboBox7.Text.ToString
        Houshi = ComboBox8.Text.ToString
        ' The combos are cleared only when the station file exists. Otherwise they keep their
        ' current items.
        If File.Exists(SharedState.FileSettingsData.Station) = True Then
            ComboBox7.Items.Clear()
            ComboBox8.Items.Clear()
            Dim cllxReader0 As New StreamReader(SharedState.FileSettingsData.Station)

            While cllxReader0.Peek <> -1

                rstr = cllxReader0.ReadLine
                j = 0

                For i = 1 To Len(rstr)
                    If Mid(rstr, i, 1) = "," Then
                        j = j + 1
                        str_buf(j) = i
                    End If
                Next i

                ' A station row is name, an unused field, Y, X, height. Y comes before X, and the
                ' writer below keeps that same order.
                If j = 4 Then
                    stationCount = stationCount + 1
                    rowName = Mid(rstr, 1, str_buf(1) - 1)
                    ' Field 2 is skipped. tmp3 takes field 3, tmp8 field 4 and tmp7 field 5.
                    tmp3 = CDbl(Mid(rstr, str_buf(2) + 1, (str_buf(3) - str_buf(2) - 1)))
                    tmp8 = CDbl(Mid(rstr, str_buf(3) + 1, (str_buf(4) - str_buf(3) - 1)))
                    tmp7 = CDbl(Mid(rstr, str_buf(4) + 1, Len(rstr) - str_buf(4)))

                    j = 0
                End If

                ' Each pass shifts a two-row window. After the loop, PanX, PanY, stationH and
                ' prevName hold the second-to-last row, while tmp4, tmp6, bsHeight and hdh_dj hold
                ' the last row. These become the default station and backsight.
                ComboBox7.Items.Add(rowName)
                ComboBox8.Items.Add(rowName)
                If stationCount = 1 Then

                    tmp4 = tmp8
                    tmp6 = tmp3
                    bsHeight = tmp7
                    hdh_dj = rowName
                End If

                ' For rows A, B and C, the second pass moves A into the PanX group and B into the
                ' tmp4 group, and the third pass moves B and C. That leaves B as the station and C
                ' as the backsight. With only one row, PanX and PanY are not set from the file.
                If stationCount >= 2 Then
                    prevName = hdh_dj
                    SharedState.PanX = tmp4
                    SharedState.PanY = tmp6
                    stationH = bsHeight
                    tmp4 = tmp8
                    tmp6 = tmp3
                    bsHeight = tmp7
                    hdh_dj = rowName
                End If

            End While

            cllxReader0.Close()
        End If

        ' Instrument height (1.5) and target height (0) are reset on every call. The coordinate
        ' fields only receive defaults when they are empty, so values typed earlier survive a
        ' repeated call.
        TextBox82.Text = Format(1.5, "##########0.000")
        TextBox83.Text = Format(0, "##########0.000")
        If stationCount >= 2 Then
            ' Only empty fields are filled, so values typed earlier are kept.
            If TextBox19.Text = "" Then TextBox19.Text = Format(SharedState.PanX, "##########0.000")
            If TextBox20.Text = "" Then TextBox20.Text = Format(SharedState.PanY, "##########0.000")
            If TextBox81.Text = "" Then TextBox81.Text = Format(stationH, "##########0.000")
            If TextBox84.Text = "" Then TextBox84.Text = Format(tmp4, "##########0.000")
            If TextBox85.Text = "" Then TextBox85.Text = Format(tmp6, "##########0.000")
            If TextBox86.Text = "" Then TextBox86.Text = Format(bsHeight, "##########0.000")

            ' The combo texts are set only when the names captured before the reload were empty,
            ' so a typed name stays.
            If Station = "" Then ComboBox7.Text = prevName
            If Houshi = "" Then ComboBox8.Text = hdh_dj
        Else
            ' With fewer than two rows, the empty station fields default to PanX, PanY and
            ' CurrentH, and the backsight fields to the start point at height 0.
            If TextBox19.Text = "" Then TextBox19.Text = Format(SharedState.PanX, "##########0.000")
            If TextBox20.Text = "" Then TextBox20.Text = Format(SharedState.PanY, "##########0.000")
            If TextBox81.Text = "" Then TextBox81.Text = Format(SharedState.CurrentH, "##########0.000")
            If TextBox84.Text = "" Then TextBox84.Text = Format(SharedState.CurrentX, "##########0.000")
            If TextBox85.Text = "" Then TextBox85.Text = Format(SharedState.CurrentY, "##########0.000")
            If TextBox86.Text = "" Then TextBox86.Text = Format(0, "##########0.000")
            ' With no accepted row, rowName stayed "", so each item added per line is empty, and
            ' these calls remove them.
            If stationCount = 0 Then
                ComboBox7.Items.Clear()
                ComboBox8.Items.Clear()
            End If
            ' With one row, only the backsight combo gets that row's name. The station combo is
            ' left as it was.
            If stationCount = 1 Then
                If Houshi = "" Then ComboBox8.Text = hdh_dj
            End If
        End If

        TextBox87.ReadOnly = True
        TextBox88.ReadOnly = True
        TextBox89.ReadOnly = True

        instHeight = 0
        targetHeight = 0

        ' From here the text boxes are the source of the values. Whatever the user entered, or the
        ' defaults just filled, replaces the values read from the file.
        SharedState.PanX = CDbl(TextBox19.Text)
        SharedState.PanY = CDbl(TextBox20.Text)
        ' stationH, instHeight, targetHeight and bsHeight are the inputs of the angle roi computed
        ' below.
        stationH = CDbl(TextBox81.Text)

        instHeight = CDbl(TextBox82.Text)
        targetHeight = CDbl(TextBox83.Text)

        tmp4 = CDbl(TextBox84.Text)
        tmp6 = CDbl(TextBox85.Text)
        bsHeight = CDbl(TextBox86.Text)

        ' This is the distance from station to backsight. For (0, 0) and (30, 40) it is 50.
        ' LeadingStation is then reused again, now for the direction from the station to the
        ' backsight.
        SharedState.CurrentDistance = Math.Sqrt((SharedState.PanX - tmp4) ^ 2 + (SharedState.PanY - tmp6) ^ 2)
        SharedState.LeadingStation = GeometryAngles.ComputeAngle(SharedState.PanX, SharedState.PanY, tmp4, tmp6)

        CoordinateMath.FormatRadiansDmsSymbols(SharedState.LeadingStation, SharedState.CurrentF)
        ' Writing the values back shows any typed number with three decimals.
        TextBox19.Text = Format(SharedState.PanX, "##########0.000")
        TextBox20.Text = Format(SharedState.PanY, "##########0.000")

        TextBox84.Text = Format(tmp4, "##########0.000")
        TextBox85.Text = Format(tmp6, "##########0.000")
        TextBox87.Text = SharedState.CurrentF
        TextBox88.Text = Format(SharedState.CurrentDistance, "##########0.000")

        roi = 0

        ' A zero horizontal distance would divide by zero, so the angle is fixed at π/2.
        If SharedState.CurrentDistance = 0 Then
            roi = Math.PI / 2
        Else
            ' The angle is π/2 plus the arctangent of the height difference over the distance. The
            ' height difference is (station height + instrument height) - (backsight height +
            ' target height). For example, 100 + 1.5 - 98 - 0 = 3.5 over 35 m gives π/2 +
            ' atan(0.1), about 1.6705 rad.
            roi = Math.PI / 2 + Math.Atan((stationH + instHeight - bsHeight - targetHeight) / SharedState.CurrentDistance)
        End If

        ' Devisor4 receives the formatted angle roi, which is then shown in TextBox89.
        Dim Devisor4 As String
        Devisor4 = ""
        CoordinateMath.FormatRadiansDmsSymbols(roi, Devisor4)

        TextBox89.Text = Devisor4

        idx = 0
        ' The count includes the names just loaded from the file. The typed names were captured
        ' before the reload, so they are compared against the file's names.
        stationItems = ComboBox7.Items.Count

        KLcheck = False
        Pretag = False

        If stationItems > 0 Then
            ' One index walks both combos. This relies on ComboBox7 and ComboBox8 always receiving
            ' the same items in the same order.
            For idx = 0 To stationItems - 1
                If Station = ComboBox7.Items.Item(idx).ToString Then '该测站已记录不再记录
                    Pretag = True
                End If

                If Houshi = ComboBox8.Items.Item(idx).ToString Then ' 该后视已记录不再记录
                    KLcheck = True
                End If
            Next

        End If

        ' New station and backsight records are appended to the station file only when the project
        ' file exists. A name already in the list is not written again, and a backsight with the
        ' same name as the station is never written.
        If File.Exists(SharedState.LzhRecord.ProjectFilePath) = True Then

            ' Opening the writer in append mode creates the station file when it is missing, even
            ' when neither record is written below.
            Dim pcllxwriter0 As New StreamWriter(SharedState.FileSettingsData.Station, True)

            str_obj = ""
            If Pretag = False And Station <> "" Then
                ComboBox7.Items.Add(Station)
                ComboBox8.Items.Add(Station)
                ' The record follows the reader's order: name, empty field, Y, X, height. For
                ' station S1 with PanX 100, PanY 200 and height 50, the line is
                ' "S1,,200.000,100.000,50.000". Adding the name to both combos keeps their item
                ' lists equal.
                str_obj = Station + ",," _
                + CStr(Format(SharedState.PanY, "##########0.000")) + "," _
                + CStr(Format(SharedState.PanX, "##########0.000")) + "," _
                + CStr(Format(stationH, "##########0.000"))
                pcllxwriter0.WriteLine(str_obj)
            End If

            ' The backsight record uses tmp6 as Y and tmp4 as X, the values read from TextBox85
            ' and TextBox84.
            If KLcheck = False And Houshi <> "" And Houshi <> Station Then
                ComboBox7.Items.Add(Houshi)
                ComboBox8.Items.Add(Houshi)
                str_obj = Houshi + ",," _
                    + CStr(Format(tmp6, "##########0.000")) + "," _
                    + CStr(Format(tmp4, "##########0.000")) + "," _
                    + CStr(Format(bsHeight, "##########0.000"))
                pcllxwriter0.WriteLine(str_obj)
            End If
            pcllxwriter0.Close()
            ' A combo that is still empty shows the typed name, which may itself be empty.
            If ComboBox7.Text = "" Then ComboBox7.Text = Station
            If ComboBox8.Text = "" Then ComboBox8.Text = Houshi

        End If

        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 90
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        ' All pipeline values start at 0 or "" on every call.
        SLJJS = 0
        X2 = 0
        Y2 = 0
        SD2 = 0
        SLJSDCL = 0
        SMA = 0
        SYKC = 0
        SY = 0
        BLdiff = 0
        pipeCount = 0
        OBJstr = ""
        OBJD = 0
        OBJX = 0
        OBJY = 0
        OBJdfm = 0
        SLJstr = ""
        SLJ_X = 0
        SLJ_Y = 0
        SLJ_D = 0
        SLJ_F = 0
        rowZh = 0
        rowX = 0
        rowY = 0
        rowH = 0
        names = ""
        perlan = ""

        names = ComboBox10.Text.ToString
        perlan = ComboBox11.Text.ToString
        ' As with the station file, the pipeline combos are cleared only when the file exists.
        If File.Exists(SharedState.FileSettingsData.PipelineFile) = True Then
            ComboBox10.Items.Clear()
            ComboBox11.Items.Clear()
            Dim zxyReader0 As New StreamReader(SharedState.FileSettingsData.PipelineFile)

            j = 0

            While zxyReader0.Peek <> -1

                rstr = zxyReader0.ReadLine
                j = 0


                For i = 1 To Len(rstr)
                    If Mid(rstr, i, 1) = "," Then
                        j = j + 1
                        str_buf(j) = i
                    End If
                Next i

                ' A pipeline row is name, chainage, Y, X, height. The writer below uses the same
                ' order.
                If j = 4 Then
                    pipeCount = pipeCount + 1
                    rowName = Mid(rstr, 1, str_buf(1) - 1)

                    ' Field 2 is the chainage, field 3 goes to rowY and field 4 to rowX.
                    rowZh = CDbl(Mid(rstr, str_buf(1) + 1, (str_buf(2) - str_buf(1) - 1)))
                    rowY = CDbl(Mid(rstr, str_buf(2) + 1, (str_buf(3) - str_buf(2) - 1)))
                    rowX = CDbl(Mid(rstr, str_buf(3) + 1, (str_buf(4) - str_buf(3) - 1)))
                    rowH = CDbl(Mid(rstr, str_buf(4) + 1, Len(rstr) - str_buf(4)))
                    j = 0
                End If

                ' This uses the same two-row window as the station file. The OBJ values hold the
                ' second-to-last row and the SLJ values hold the last row. SLJ_Y takes rowX and
                ' SLJ_D takes rowY, and the write-back below depends on that pairing.
                ComboBox10.Items.Add(rowName)
                ComboBox11.Items.Add(rowName)
                If pipeCount = 1 Then

                    SLJ_X = rowZh
                    SLJstr = rowName

                    SLJ_Y = rowX
                    SLJ_D = rowY

                    SLJ_F = rowH
                End If

                If pipeCount >= 2 Then
                    OBJstr = SLJstr
                    OBJD = SLJ_X
                    OBJX = SLJ_Y
                    OBJY = SLJ_D
                    OBJdfm = SLJ_F

                    SLJ_X = rowZh
                    SLJstr = rowName

                    SLJ_Y = rowX
                    SLJ_D = rowY

                    SLJ_F = rowH
                End If


            End While
            zxyReader0.Close()

        End If
        ' With at least two pipeline rows, the empty fields default to the last two rows.
        ' Otherwise they default to the first plan element and the current point, with heights 100
        ' and 102.
        If pipeCount >= 2 Then

            ' TextBox91 and TextBox92 take OBJX and OBJY, the X and Y of the second-to-last row.
            ' TextBox94 takes its chainage and TextBox93 its height. TextBox95 to TextBox97 take
            ' the last row's X, Y and height.
            If TextBox91.Text = "" Then TextBox91.Text = Format(OBJX, "##########0.000")
            If TextBox92.Text = "" Then TextBox92.Text = Format(OBJY, "##########0.000")
            If TextBox93.Text = "" Then TextBox93.Text = Format(OBJdfm, "##########0.000")
            If TextBox94.Text = "" Then TextBox94.Text = Format(OBJD, "##########0.000")
            If TextBox95.Text = "" Then TextBox95.Text = Format(SLJ_Y, "##########0.000")
            If TextBox96.Text = "" Then TextBox96.Text = Format(SLJ_D, "##########0.000")
            If TextBox97.Text = "" Then TextBox97.Text = Format(SLJ_F, "##########0.000")

            If names = "" Then ComboBox10.Text = OBJstr

            If perlan = "" Then ComboBox11.Text = SLJstr
        Else
            If TextBox91.Text = "" Then TextBox91.Text = Format(SharedState.XysjList(1).X, "##########0.000")
            If TextBox92.Text = "" Then TextBox92.Text = Format(SharedState.XysjList(1).Y, "##########0.000")
            If TextBox93.Text = "" Then TextBox93.Text = Format(100, "##########0.000")
            If TextBox94.Text = "" Then TextBox94.Text = Format(SharedState.XysjList(1).Qd, "##########0.000")
            If TextBox95.Text = "" Then TextBox95.Text = Format(SharedState.CurrentX, "##########0.000")
            If TextBox96.Text = "" Then TextBox96.Text = Format(SharedState.CurrentY, "##########0.000")
            If TextBox97.Text = "" Then TextBox97.Text = Format(102, "##########0.000")

            ' With no accepted row, the empty items added per line are removed, as for the station
            ' combos.
            If pipeCount = 0 Then
                ComboBox10.Items.Clear()
                ComboBox11.Items.Clear()

            End If

            If pipeCount = 1 Then
                If perlan = "" Then ComboBox11.Text = SLJstr
            End If

        End If

        ' The handler is called directly, with Nothing as sender and arguments. Every value read
        ' back below, TextBox98 included, is what the text boxes hold once it returns.
        Call Button27_Click(Nothing, Nothing)
        SLJJS = CDbl(TextBox94.Text)
        X2 = CDbl(TextBox95.Text)
        Y2 = CDbl(TextBox96.Text)
        A1 = CDbl(TextBox98.Text)
        SLJSDCL = CDbl(TextBox93.Text)
        SMA = CDbl(TextBox97.Text)

        ' The first record takes its chainage and height from TextBox94 and TextBox93, and its
        ' coordinates from X0 and Y0 as they stand after the handler.
        OBJD = SLJJS
        OBJX = X0
        OBJY = Y0
        OBJdfm = SLJSDCL
        ' The result for the end point is kept as its chainage, and it is written as field 2 of
        ' the end point's record.
        SLJ_X = A1

        SLJ_Y = X2
        SLJ_D = Y2

        SLJ_F = SMA

        '**********************结果入库****************

        pipeItems = ComboBox10.Items.Count

        perlanFound = False
        namesFound = False

        ' The same index walks ComboBox10 and ComboBox11, which always receive the same items in
        ' the same order.
        If pipeItems > 0 Then
            For idx = 0 To pipeItems - 1
                If names = ComboBox10.Items.Item(idx).ToString Then '该测站已记录不再记录
                    namesFound = True
                End If

                If perlan = ComboBox11.Items.Item(idx).ToString Then ' 该后视已记录不再记录
                    perlanFound = True
                End If
            Next

        End If

        ' New pipeline records are appended only when the project file exists. Known names are
        ' skipped, and the end point is not written when its name equals the start point's.
        If File.Exists(SharedState.LzhRecord.ProjectFilePath) = True Then

            Dim pzxywriter0 As New StreamWriter(SharedState.FileSettingsData.PipelineFile, True)

            pipeStr = ""
            If namesFound = False And names <> "" Then
                ComboBox10.Items.Add(names)
                ComboBox11.Items.Add(names)
                ' The first record follows the reader's order of name, chainage, Y, X, height, so
                ' OBJY is written before OBJX.
                pipeStr = names + "," _
                    + CStr(Format(OBJD, "##########0.000")) + "," _
                    + CStr(Format(OBJY, "##########0.000")) + "," _
                    + CStr(Format(OBJX, "##########0.000")) + "," _
                    + CStr(Format(OBJdfm, "##########0.000"))
                pzxywriter0.WriteLine(pipeStr)
            End If

            If perlanFound = False And perlan <> "" And perlan <> names Then
                ComboBox10.Items.Add(perlan)
                ComboBox11.Items.Add(perlan)

                ' The second record is the name, then A1 as chainage, then the values from
                ' TextBox96, TextBox95 and TextBox97. With A1 = 520, X2 = 5000, Y2 = 10000 and SMA
                ' = 102, a name P2 gives "P2,520.000,10000.000,5000.000,102.000".
                pipeStr = perlan + "," _
                + CStr(Format(SLJ_X, "##########0.000")) + "," _
                + CStr(Format(SLJ_D, "##########0.000")) + "," _
                + CStr(Format(SLJ_Y, "##########0.000")) + "," _
                + CStr(Format(SLJ_F, "##########0.000"))

                pzxywriter0.WriteLine(pipeStr)
            End If

            ' The writer is closed before the combo texts are set, and it is opened and closed on
            ' every call in which the project file exists.
            pzxywriter0.Close()
            If ComboBox10.Text = "" Then ComboBox10.Text = names
            If ComboBox11.Text = "" Then ComboBox11.Text = perlan
        End If


        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 95
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
        End If

        ' FY_D and FY_F start as the start point's X and Y, and both are passed to AbToXyRad
        ' below.
        FY_D = SharedState.CurrentX
        FY_F = SharedState.CurrentY
        FY_ZH = SharedState.CurrentJz
        FY_A90 = 0
        FY_jd = 0
        FY_gc = 0
        FY_bj = 0
        FyA = 0
        FyB = 0
        Fy_Len = 0
        Devisor = CStr(0)
        FyDist = 0

        ' With CheckBox4 checked, the chainage, offset and coordinates follow the start point, and
        ' the coordinate and azimuth boxes are locked.
        If CheckBox4.Checked = True Then
            TextBox133.Text = Format(SharedState.CurrentZh, "##########0.000")
            TextBox146.Text = Format(SharedState.CurrentJz, "##########0.000")
            TextBox134.Text = Format(SharedState.CurrentX, "##########0.000")
            TextBox135.Text = Format(SharedState.CurrentY, "##########0.000")
            TextBox134.ReadOnly = True
            TextBox135.ReadOnly = True
            TextBox136.ReadOnly = True
            If SharedState.Succ = True Then
                TextBox136.Text = SharedState.AzimuthText
            Else
                TextBox142.Text = "平面桩号超限！"
            End If
        Else
            ' With CheckBox4 unchecked, an empty box becomes 0.000 and a non-empty one is replaced
            ' with the current value. The three boxes become editable, and the azimuth box shows
            ' 0.000000.
            If TextBox133.Text = "" Then
                TextBox133.Text = Format(0, "##########0.000")
            Else
                TextBox133.Text = Format(SharedState.CurrentZh, "##########0.000")
            End If
            If TextBox134.Text = "" Then
                TextBox134.Text = Format(0, "##########0.000")
            Else
                TextBox134.Text = Format(SharedState.CurrentX, "##########0.000")
            End If
            If TextBox135.Text = "" Then
                TextBox135.Text = Format(0, "##########0.000")
            Else
                TextBox135.Text = Format(SharedState.CurrentY, "##########0.000")
            End If
            TextBox136.Text = Format(0, "####0.000000")
            TextBox134.ReadOnly = False
            TextBox135.ReadOnly = False
            TextBox136.ReadOnly = False
        End If
        ' TextBox137 starts at 90, and TextBox138 and TextBox139 start at 0.
        TextBox137.Text = Format(90, "####0.000000")
        TextBox138.Text = Format(FY_gc, "##########0.000")
        TextBox139.Text = Format(FY_bj, "##########0.000")
        TextBox140.ReadOnly = True
        TextBox141.ReadOnly = True
        SharedState.GzwDistance = SharedState.DesignAzimuth
        ' The 90 in TextBox137 is converted from degrees to radians and added to the design
        ' azimuth.
        CoordinateMath.DmsToRadians((CDbl(TextBox137.Text)), FY_jd)
        ' FY_A90 is the design azimuth plus the converted 90. Because TextBox137 is reset to 90 on
        ' every call, the added angle is the same each time.
        FY_A90 = SharedState.DesignAzimuth + FY_jd

        ' FyA and FyB, as they stand after AbToXyRad, are shown in TextBox140 and TextBox141 and
        ' used as the target of the next angle and distance.
        Call CoordinateMath.AbToXyRad(FY_D, FY_F, 0, FY_A90, FY_gc, FY_bj, FyA, FyB)

        TextBox140.Text = Format(FyA, "##########0.000")
        TextBox141.Text = Format(FyB, "##########0.000")

        ' PanX and PanY are read again from TextBox19 and TextBox20, so the next call uses the
        ' station as shown, whatever ran in between.
        SharedState.PanX = CDbl(TextBox19.Text)
        SharedState.PanY = CDbl(TextBox20.Text)

        ' AngleAndLength returns the direction, so Fy_Len holds an angle. The distance comes back
        ' through FyDist.
        Fy_Len = GeometryAngles.AngleAndLength(SharedState.PanX, SharedState.PanY, FyA, FyB, FyDist)
        TextBox142.ReadOnly = True
        TextBox143.ReadOnly = True

        ' Devisor, set to "0" above, is replaced by the formatted angle Fy_Len.
        CoordinateMath.FormatRadiansDmsSymbols(Fy_Len, Devisor)

        TextBox142.Text = Devisor
        TextBox143.Text = Format(FyDist, "##########0.000")

        If CheckBox3.Checked = True Then
            TextBox129.Text = Format(SharedState.CurrentX, "##########0.000")
            TextBox130.Text = Format(SharedState.CurrentY, "##########0.000")
            ' The two slope sections default to 10 before and 10 after the current chainage, with
            ' the test chainage halfway between them.
            TextBox117.Text = Format(SharedState.CurrentZh - 10, "##########0.000")
            TextBox118.Text = Format(SharedState.CurrentJz, "##########0.000")
            TextBox125.ReadOnly = True
            TextBox126.ReadOnly = True
        Else
            TextBox117.Text = Format(SharedState.CurrentZh - 10, "##########0.000")
            TextBox118.Text = Format(SharedState.CurrentJz, "##########0.000")
            TextBox125.ReadOnly = False
            TextBox126.ReadOnly = False
        End If


        ' The defaults are: section 1 at CurrentZh - 10 with height CurrentZpIndex and ratio 0.5;
        ' section 2 at CurrentZh + 10 with the same height and ratio 0.75; the test point at
        ' CurrentZh with height CurrentZpIndex + 2. All three are at offset CurrentJz.
        TextBox119.Text = Format(SharedState.CurrentZpIndex, "##########0.000")
        TextBox120.Text = Format(0.5, "##########0.000")
        TextBox121.Text = Format(SharedState.CurrentZh + 10, "##########0.000")
        TextBox122.Text = Format(SharedState.CurrentJz, "##########0.000")
        TextBox123.Text = Format(SharedState.CurrentZpIndex, "##########0.000")

        TextBox124.Text = Format(0.75, "##########0.000")
        TextBox125.Text = Format(SharedState.CurrentZh, "##########0.000")
        TextBox126.Text = Format(SharedState.CurrentJz, "##########0.000")
        TextBox127.Text = Format(SharedState.CurrentZpIndex + 2, "##########0.000")

        ' The inputs are read back from the boxes, so the computation works on the three-decimal
        ' figures shown.
        FY_H1 = CDbl(TextBox117.Text)
        FY_H2 = CDbl(TextBox118.Text)

        FY_BDS = CDbl(TextBox119.Text)
        TMgd1 = CDbl(TextBox120.Text)

        FY_H3 = CDbl(TextBox121.Text)
        FY_H4 = CDbl(TextBox122.Text)

        FY_EDS = CDbl(TextBox123.Text)
        TMgd2 = CDbl(TextBox124.Text)

        FY_H5 = CDbl(TextBox125.Text)
        FY_H6 = CDbl(TextBox126.Text)
        FY_H7 = CDbl(TextBox127.Text)
        ZH0 = 0
        Sbg = 0
        Ec = 0
        ' Sbg and Ec are the larger and smaller section chainages, so the range check works
        ' whichever section is entered first.
        If FY_H1 > FY_H3 Then
            Sbg = FY_H1
            Ec = FY_H3
        Else
            Sbg = FY_H3
            Ec = FY_H1
        End If
        ' With the defaults, FY_H5 = CurrentZh lies between CurrentZh - 10 and CurrentZh + 10, so
        ' no range message is written here.
        If FY_H5 > Sbg Or FY_H5 < Ec Then
            TextBox131.Text = ("桩号范围超限！")
        End If
        FY_TM = 0
        ' When both section chainages are equal, the first section's values are used, so there is
        ' no division by zero. With the defaults, the interpolation fraction is (Zh - (Zh-10)) /
        ' 20 = 0.5, so the ratio is 0.5 + (0.75 - 0.5) × 0.5 = 0.625.
        If FY_H3 - FY_H1 = 0 Then
            FY_TM = TMgd1
        Else
            FY_TM = TMgd1 + (TMgd2 - TMgd1) * (FY_H5 - FY_H1) / (FY_H3 - FY_H1)
        End If

        TextBox128.Text = Format(FY_TM, "##########0.000")

        TextBox128.ReadOnly = True

        ' XHgd1 interpolates the offset between the two sections with the same fraction. With the
        ' defaults both offsets are CurrentJz, so it equals CurrentJz.
        XHgd1 = 0
        If FY_H3 - FY_H1 = 0 Then
            XHgd1 = FY_H2
        Else
            XHgd1 = FY_H2 + (FY_H4 - FY_H2) * (FY_H5 - FY_H1) / (FY_H3 - FY_H1)
        End If


        ' NXsc1 interpolates the section heights in the same way. With the defaults it equals
        ' CurrentZpIndex.
        NXsc1 = 0
        If FY_H3 - FY_H1 = 0 Then
            NXsc1 = FY_BDS
        Else
            NXsc1 = FY_BDS + (FY_EDS - FY_BDS) * (FY_H5 - FY_H1) / (FY_H3 - FY_H1)
        End If

        FY_Design = 0
        ' With the defaults, the heights at both sections equal CurrentZpIndex and the test height
        ' is 2 above it. The design offset is therefore the interpolated offset plus 2 × 0.625 =
        ' 1.25.
        FY_Design = XHgd1 + (FY_H7 - NXsc1) * FY_TM

        TextBox131.Text = Format(FY_Design, "##########0.000")
        TextBox131.ReadOnly = True

        HGD = 0
        HGD = FY_Design - FY_H6
        ' The sign is flipped whenever the slope ratio is non-zero. A positive result then shows
        ' 内, and zero or negative shows 外.
        If FY_TM <> 0 Then HGD = -HGD

        ' With the defaults, HGD = (CurrentJz + 1.25) - CurrentJz = 1.25. It is flipped to -1.25
        ' because FY_TM is 0.625, so TextBox132 shows 外1.250m.
        If HGD > 0 Then
            TextBox132.Text = "内" + Format(HGD, "##########0.000") + "m"
        Else
            TextBox132.Text = "外" + Format(-HGD, "##########0.000") + "m"
        End If

        TextBox132.ReadOnly = True

        XGD = 0
        ' A positive result shows 上 and zero or negative shows 下, both with the magnitude.
        XGD = NXsc1 + (FY_H6 - XHgd1) * FY_TM - FY_H7
        ' With the defaults, XGD = CurrentZpIndex + 0 × 0.625 - (CurrentZpIndex + 2) = -2, which
        ' shows 下2.000m.
        If XGD > 0 Then
            TextBox144.Text = "上" + Format(XGD, "##########0.000") + "m"
        Else
            TextBox144.Text = "下" + Format(-XGD, "##########0.000") + "m"
        End If
        TextBox144.ReadOnly = True

        ' The defaults for the last screen are: both chainages at CurrentZh, heights
        ' CurrentZpIndex and CurrentZpIndex + 2, ratio -0.1, and the start point's coordinates.
        shbdd_D = SharedState.CurrentZh
        shbdd_H = SharedState.CurrentZpIndex
        shbdd_XGD = -0.1
        shbdd_X = SharedState.CurrentX
        shbdd_Y = SharedState.CurrentY
        shbh_bdd_H = SharedState.CurrentZpIndex + 2
        shbh_bdd_D = SharedState.CurrentZh
        shbh_bdd_HGD = SharedState.CurrentJz
        shbh_bdh_h1 = 0
        shbh_bdh_HGD1 = 0

        TextBox107.Text = Format(shbdd_D, "##########0.000")
        TextBox108.Text = Format(shbdd_H, "##########0.000")
        TextBox109.Text = Format(shbdd_XGD, "##########0.000")

        ' With CheckBox2 checked, the second chainage and offset follow the start point and are
        ' locked. Unchecked, they get the same values but stay editable.
        If CheckBox2.Checked = True Then
            TextBox110.Text = Format(shbdd_X, "##########0.000")
            TextBox111.Text = Format(shbdd_Y, "##########0.000")
            TextBox116.Text = Format(shbh_bdd_D, "##########0.000")
            TextBox112.Text = Format(shbh_bdd_HGD, "##########0.000")
            TextBox116.ReadOnly = True
            TextBox112.ReadOnly = True
            If SharedState.Succ = False Then
                TextBox114.Text = ("平面桩号超限！")
                ' Leaving here skips the final progress block. Run_m stays 0, the form is not
                ' shown by this call and banben stays open, so anything added below this point is
                ' also skipped when CheckBox2 is checked and the plan chainage is out of range.
                Exit Sub
            End If
        Else
            TextBox116.Text = Format(shbh_bdd_D, "##########0.000")
            TextBox112.Text = Format(shbh_bdd_HGD, "##########0.000")
            TextBox116.ReadOnly = False
            TextBox112.ReadOnly = False
        End If

        TextBox115.Text = Format(shbh_bdd_H, "##########0.000")

        ' Example with the defaults: a height difference of 2 times -0.1 gives h1 = Zh - 0.2, so
        ' HGD1 = -0.2. The negative ratio flips it to 0.2, which shows 外0.200m.
        shbh_bdh_h1 = shbdd_D + (shbh_bdd_H - shbdd_H) * shbdd_XGD

        shbh_bdh_HGD1 = shbh_bdh_h1 - shbh_bdd_D

        TextBox113.Text = Format(shbh_bdh_h1, "##########0.000")

        ' The sign is flipped only for a negative ratio. A negative result then shows 内 and zero
        ' or positive shows 外, each with the magnitude.
        If shbdd_XGD < 0 Then shbh_bdh_HGD1 = -shbh_bdh_HGD1
        If shbh_bdh_HGD1 < 0 Then
            TextBox114.Text = "内" + Format(-shbh_bdh_HGD1, "##########0.000") + "m"
        Else
            TextBox114.Text = "外" + Format(shbh_bdh_HGD1, "##########0.000") + "m"
        End If
        TextBox113.ReadOnly = True
        TextBox114.ReadOnly = True


        ' This block runs only on the first call. Setting Run_m to 1 turns off every progress
        ' update above on later calls, and the form is shown only after all screens have been
        ' filled.
        If SharedState.LzhRecord.Run_m = 0 Then
            SharedState.ProgressRatioK = 100
            Call banben.PictureBox2.Invalidate()
            Call banben.Refresh()
            ' Run_m is set to 1 before the form is shown and banben is closed, so later calls skip
            ' every progress block.
            SharedState.LzhRecord.Run_m = 1
            Me.Show()
            banben.Close()
        End If

    End Sub

End Class
