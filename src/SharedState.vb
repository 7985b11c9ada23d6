''' <summary>
''' Holds program-wide state as module-level fields and structures, plus functions that rebuild full
''' grid coordinates from shortened ones. Those functions read CurrentX or CurrentY, so a full
''' coordinate must be stored there first. They keep its leading digits, formatted to three
''' decimals, and append the short value zero-padded. The variants differ only in how many trailing
''' integer digits the short value carries: five, six or seven. When the current coordinate is no
''' longer than that tail, the short value is returned as given.
''' </summary>
Module SharedState

    Public Structure XYBulgeAd
        Public x() As Double
        Public y() As Double
        Public d() As Double
        Public Coord() As Double
        Public Center() As Double
        Public MCoord() As Double
        Public MCenter() As Double
        Public Radius As Double
        Public objname As String
        Public Cir_x As Double
        Public Cir_y As Double
        Public CircleH As Double
        Public Closed As Boolean
    End Structure
    Structure DmBounds
        Public up As Double
        Public down As Double
        Public Left As Double
        Public Right As Double
        Public My As Single
        Public Mh As Single
    End Structure
    Structure filesjdm
        Public Keyword As String
        Public Title As String
        Public ProjectArea As String
        Public CodeData As String
    End Structure
    Structure DlSegment
        Public come As Double
        Public go As Double
        Public cd As Double
    End Structure
    Structure file_set
        Public PlanElementFile As String
        Public ProfileFile As String
        Public MeasureCoordFile As String
        Public SectionCoordFile As String
        Public StakeoutCoordFile As String
        Public TunnelCoordFile As String
        Public Station As String
        Public Test As String
        Public Coord3DFile As String
        Public PipelineFile As String
        Public sd_txt As String
        Public cl_txt As String
        Public fy_txt As String
        Public bp_txt As String
        Public dm_txt As String
        Public LIC_txt As String

    End Structure
    '定义曲线计算文件结构
    Structure XysjPoint
        Public Qd As Double
        Public X As Double              '曲线计算文件X
        Public Y As Double              '曲线计算文件Y
        Public Fw As Double             '曲线切线指向
        Public Zd As Double
        Public Tz As Double
        Public R As Double             '曲线半径
        Public Ls As Double             '曲线缓和段长
        Public A As Double
    End Structure
    Structure ZpRecord
        Public Serial As String
        Public Chainage As Double       '转点桩号
        Public Elevation As Double
        Public Offset As Double
    End Structure
    Structure LzhInfo                   '路线计算总控结构
        Public Label As String          '路线名称
        Public App As String            '相对路径下项目文件夹名
        Public Count As Integer         '路线断链总数
        Public Run_m As Integer         '在计算程序中的运行位置
        Public ProjectFilePath As String
    End Structure
    ''' <summary>
    ''' Holds the same value as RegistryStore.MY_SQM; the two are separate constants, so a change to
    ''' one does not reach the other.
    ''' </summary>
    Public Const AreaFactor = 3656767012.0#
    Public SdMode As Integer
    Public ClMode As Integer
    Public FyMode As Integer
    Public BpMode As Integer
    Public DmMode As Integer
    Public SD_new_LXK As String
    Public SD_old_LXK As String
    Public Xm_name As String
    Public QExit As Boolean              '退出程序标识
    Public JxRadius As Double
    Public ProgressRatio As Double
    Public ProgressRatioA As Double
    Public ProgressRatioK As Double
    Public NK_online As Boolean
    Public Succ As Boolean
    Public Degrees As Integer
    Public LzhRecord As LzhInfo
    ''' <summary>
    ''' Arrays declared without bounds stay Nothing until a ReDim sizes them, so readers must not
    ''' index them before that.
    ''' </summary>
    Public DlList() As DlSegment
    Public XdlList() As DlSegment
    Public LeadingStation As Double
    Public DesignAzimuth As Double
    Public StartCoordX As Double
    Public EndCoordX As Double
    Public ZpMode As Integer
    Public XsjMode As Integer
    Public Const ZERO As Double = 0.00000001
    Public Const ZEROD As Double = 0.002
    Public FileSettingsData As file_set
    Public XysjList() As XysjPoint
    Public BjRadius As Double
    Public LeftLimit As Double = -100.0#
    Public RightLimit As Double = 100.0#
    Public LeftText As String = ""
    Public L_str As String = ""
    Public CurveTypeCode As String = ""
    ''' <summary>
    ''' Starts in the same form that FormatDmsDecimal and FormatRadiansDmsSymbols produce.
    ''' </summary>
    Public AzimuthText As String = "0°00′00″"
    ''' <summary>
    ''' Starts as the label CurveTypeName gives for an unknown code.
    ''' </summary>
    Public CurveTypeText As String = "还未定义"
    Public PanX As Double = 5000
    Public PanY As Double = 10000
    Public SurveyPx As Double
    Public SurveyPy As Double
    Public CurrentX As Double
    Public CurrentY As Double
    Public CurrentH As Double
    Public ddzz_zpYES As Boolean
    Public CurrentZpIndex As Double
    Public CurrentCurve As String
    Public CurrentZh As Double
    Public CurrentFyZh As Double
    Public CurrentPj As Double
    Public CurrentA1 As Double
    Public CurrentDmZh As Double
    Public CurrentText As String
    Public CurrentJz As Double
    Public CurrentZz As Double
    Public CurrentDx As Double
    Public CurrentDistance As Double
    Public CurrentCz As Double
    Public CurrentSp As Double
    Public CzJdY As Double
    Public CzJdH As Double
    Public SpJdY As Double
    Public BpY As Double
    Public LmH As Double
    Public CurrentF As String
    Public CurrentDfm As String
    Public CjMode As Integer
    Public GzwDistance As Double
    Public ZpList() As ZpRecord
    Public SjdmData As filesjdm
    Public DmBoundsData As DmBounds
    Public CoordM As Integer
    Public XyBulge As XYBulgeAd
#Region "函数"

    ''' <summary>
    ''' Restores a shortened X. shortX carries the last five integer digits and three decimals, and
    ''' the leading digits come from CurrentX. For example, CurrentX = 3456789.123 and shortX =
    ''' 56790.5 give 3456790.5. When CurrentX has at most nine characters, shortX is returned
    ''' unchanged.
    ''' </summary>
    Public Function Xlong(ByRef shortX As Double) As Double
        Dim Xstr As String
        Dim Qxd As String
        Dim tailText As String
        ' With three decimals, the last nine characters are exactly five integer digits, the point
        ' and three decimals, which the tail replaces.
        Xstr = Trim(Format(CurrentX, "##########0.000"))
        ' shortX must be non-negative and below 100000 for the tail to fill exactly nine
        ' characters; padding turns 790.5 into 00790.500.
        tailText = Trim(Format(shortX, "00000.000"))
        If Xstr.Length > 9 Then
            ' Qxd keeps only the digits above the last five.
            Qxd = Mid(Xstr, 1, Xstr.Length - 9)
            Xstr = Qxd + tailText
            Xlong = Format(Val(Xstr), "")
        Else
            Xlong = shortX
        End If
    End Function
    ''' <summary>
    ''' Same as Xlong, but the leading digits come from CurrentY.
    ''' </summary>
    Public Function Ylong(ByRef shortY As Double) As Double
        Dim Ystr As String
        Dim Qxd As String
        Dim tailText As String
        Ystr = Trim(Format(CurrentY, "##########0.000"))
        tailText = Trim(Format(shortY, "00000.000"))
        If Ystr.Length > 9 Then
            Qxd = Mid(Ystr, 1, Ystr.Length - 9)
            Ystr = Qxd + tailText
            Ylong = Format(Val(Ystr), "")
        Else
            Ylong = shortY
        End If
    End Function
    ''' <summary>
    ''' Keeps six trailing integer digits: CurrentX = 3456789.123 and shortX = 456790.5 give
    ''' 3456790.5, and a CurrentX of ten characters or fewer returns shortX.
    ''' </summary>
    Public Function BXlong(ByRef shortX As Double) As Double
        Dim Xstr As String
        Dim Qxd As String
        Dim tailText As String
        Xstr = Trim(Format(CurrentX, "##########0.000"))
        tailText = Trim(Format(shortX, "000000.000"))
        If Xstr.Length > 10 Then
            Qxd = Mid(Xstr, 1, Xstr.Length - 10)
            Xstr = Qxd + tailText
            BXlong = Format(Val(Xstr), "")
        Else
            BXlong = shortX
        End If
    End Function
    ''' <summary>
    ''' Six-digit variant that takes the leading digits from CurrentY.
    ''' </summary>
    Public Function BYlong(ByRef shortY As Double) As Double
        Dim Ystr As String
        Dim Qxd As String
        Dim tailText As String
        Ystr = Trim(Format(CurrentY, "##########0.000"))
        tailText = Trim(Format(shortY, "000000.000"))
        If Ystr.Length > 10 Then
            Qxd = Mid(Ystr, 1, Ystr.Length - 10)
            Ystr = Qxd + tailText
            BYlong = Format(Val(Ystr), "")
        Else
            BYlong = shortY
        End If
    End Function
    ''' <summary>
    ''' Keeps seven trailing integer digits: CurrentX = 23456789.123 (twelve characters) and shortX
    ''' = 3456790.5 give 23456790.5.
    ''' </summary>
    Public Function NXlong(ByRef shortX As Double) As Double
        Dim Xstr As String
        Dim Qxd As String
        Dim tailText As String
        Xstr = Trim(Format(CurrentX, "##########0.000"))
        tailText = Trim(Format(shortX, "0000000.000"))
        If Xstr.Length > 11 Then
            Qxd = Mid(Xstr, 1, Xstr.Length - 11)
            Xstr = Qxd + tailText
            NXlong = Format(Val(Xstr), "")
        Else
            NXlong = shortX
        End If
    End Function
#End Region
End Module
