Option Strict Off
Option Explicit On
Module DmsjStorage
''编码面段数据结构
    Structure SddmName
        Dim dmName As String
    End Structure
    Structure DmRecord
        Dim KwFile As String
        Dim PmFile As String
        Dim GcqFile As String
    End Structure
    Public CurrentRecord As DmRecord
    Public KwEntries() As SddmName
    Public PmEntries() As SddmName
    Public GcqEntries() As SddmName
    Public CurrtDM_sjx, CurrtString, CurrtDM As String
    ''' <summary>
    ''' strname comes in as a bare file name and goes out as a full path inside the dmsj folder
    ''' beside the project file. It becomes an empty string when the project file does not exist.
    ''' </summary>
    Sub ResolveDmsjPath(ByRef strname As String)
        On Error Resume Next
        Dim fname, dname As String
        Dim FilePM As String = ""
        FilePM = LzhRecord.ProjectFilePath
        If Not System.IO.File.Exists(FilePM) Then
            strname = ""
            Exit Sub
        End If
        dname = System.IO.Path.GetDirectoryName(FilePM)
        fname = System.IO.Path.GetFileName(FilePM)
        ' A separator is added only when missing, so no doubled backslash appears.
        If Right(dname, 1) <> "\" Then
            dname = dname & "\"
        End If

        If Not System.IO.Directory.Exists(dname & "dmsj") Then
            System.IO.Directory.CreateDirectory(dname & "dmsj")
        End If
        strname = dname & "dmsj\" & strname
    End Sub
    ''' <summary>
    ''' Loads into XyBulge, CoordM and DmBoundsData the design section that applies at chainage zh
    ''' in the stage (开挖, 支护, 二衬). The stage file (_kw.dmk, _pm.dmk, _gcq.dmk) holds lines
    ''' "start,end,section file"; the section file in the dmsj folder holds "objname,closed", then
    ''' "up,down,Left,Right,My,Mh", then "Cir_x,Cir_y,Radius" for a circle or one "x,y,bulge"
    ''' line per vertex, x from the centre line and y from the design height. A section already
    ''' loaded is not read again until SD_old_LXK is cleared.
    ''' </summary>
    Sub LoadDesignSection(ByVal stage As String, ByVal zh As Double)
        On Error Resume Next
        Dim f() As String
        CurrtString = CurrentRecord.KwFile
        If stage = "支护" Then CurrtString = CurrentRecord.PmFile
        If stage = "二衬" Then CurrtString = CurrentRecord.GcqFile
        CurrtDM = ""
        If System.IO.File.Exists(CurrtString) Then
            Dim dmkReader As New System.IO.StreamReader(CurrtString)
            While dmkReader.Peek <> -1
                f = Split(dmkReader.ReadLine(), ",")
                If UBound(f) = 2 Then
                    If zh >= CDbl(f(0)) And zh <= CDbl(f(1)) Then CurrtDM = Trim(f(2))
                End If
            End While
            dmkReader.Close()
        End If
        SD_new_LXK = CurrtString & "," & CurrtDM
        If SD_new_LXK = SD_old_LXK Then Exit Sub
        SD_old_LXK = SD_new_LXK
        XyBulge.objname = ""
        CoordM = 0
        CurrtDM_sjx = CurrtDM
        ResolveDmsjPath(CurrtDM_sjx)
        If CurrtDM = "" Or Not System.IO.File.Exists(CurrtDM_sjx) Then Exit Sub
        Dim dmReader As New System.IO.StreamReader(CurrtDM_sjx)
        f = Split(dmReader.ReadLine(), ",")
        XyBulge.objname = f(0)
        XyBulge.Closed = (Val(f(1)) <> 0)
        f = Split(dmReader.ReadLine(), ",")
        DmBoundsData.up = CDbl(f(0))
        DmBoundsData.down = CDbl(f(1))
        DmBoundsData.Left = CDbl(f(2))
        DmBoundsData.Right = CDbl(f(3))
        DmBoundsData.My = CDbl(f(4))
        DmBoundsData.Mh = CDbl(f(5))
        While dmReader.Peek <> -1
            f = Split(dmReader.ReadLine(), ",")
            If UBound(f) = 2 Then
                If XyBulge.objname = "AcDbCircle" Then
                    XyBulge.Cir_x = CDbl(f(0))
                    XyBulge.Cir_y = CDbl(f(1))
                    XyBulge.Radius = CDbl(f(2))
                Else
                    CoordM = CoordM + 1
                    ReDim Preserve XyBulge.x(CoordM)
                    ReDim Preserve XyBulge.y(CoordM)
                    ReDim Preserve XyBulge.d(CoordM)
                    XyBulge.x(CoordM) = CDbl(f(0))
                    XyBulge.y(CoordM) = CDbl(f(1))
                    XyBulge.d(CoordM) = CDbl(f(2))
                End If
            End If
        End While
        dmReader.Close()
    End Sub
End Module
