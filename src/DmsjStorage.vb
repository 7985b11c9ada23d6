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
End Module
