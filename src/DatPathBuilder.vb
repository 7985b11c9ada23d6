''' <summary>
''' Builds a file path inside a dat folder next to the project file in LzhRecord.ProjectFilePath,
''' and creates that folder if it is missing. Both routines overwrite their ByRef argument with the
''' result. Ndat also adds the month and day, and NNdat does not. Both set the argument to an empty
''' string when the project file does not exist.
''' </summary>
Module DatPathBuilder
    Sub Ndat(ByRef strname As String)
        On Error Resume Next
        Dim mmc, dirOld, fileName As String
        mmc = LzhRecord.ProjectFilePath
        If Not System.IO.File.Exists(mmc) Then   '检查文件如果不存在 
            strname = ""
            Exit Sub
        End If
        Dim timenw As Date = DateTime.Now
        Dim mon As String = Format(timenw.Month, "00")
        Dim day As String = Format(timenw.Day, "00")
        dirOld = System.IO.Path.GetDirectoryName(mmc)
        fileName = System.IO.Path.GetFileName(mmc)
        If (Microsoft.VisualBasic.Right(dirOld, 1) <> "\") Then    'Is it "\"?
            dirOld = dirOld & "\"
        End If
        If Not System.IO.Directory.Exists(dirOld + "dat") Then
            System.IO.Directory.CreateDirectory(dirOld + "dat")
        End If
        ' With project file C:\p\a.prj, input x.txt and a date of 5 March, the result is
        ' C:\p\dat\a_0305_x.txt, because the last four characters of the file name are dropped.
        strname = dirOld & "dat\" & Microsoft.VisualBasic.Left(fileName, Microsoft.VisualBasic.Len(fileName) - 4) & "_" & mon & day & "_" & strname

    End Sub
    Sub NNdat(ByRef strname As String)
        On Error Resume Next
        Dim mmc, dirOld, fileName As String
        mmc = LzhRecord.ProjectFilePath
        If Not System.IO.File.Exists(mmc) Then   '检查文件如果不存在 
            strname = ""
            Exit Sub
        End If
        dirOld = System.IO.Path.GetDirectoryName(mmc)
        fileName = System.IO.Path.GetFileName(mmc)
        If (Microsoft.VisualBasic.Right(dirOld, 1) <> "\") Then    'Is it "\"?
            dirOld = dirOld & "\"
        End If
        If Not System.IO.Directory.Exists(dirOld + "dat") Then
            System.IO.Directory.CreateDirectory(dirOld + "dat")
        End If
        ' Same pattern without the date, so C:\p\a.prj and x.txt give C:\p\dat\a_x.txt.
        strname = dirOld & "dat\" & Microsoft.VisualBasic.Left(fileName, Microsoft.VisualBasic.Len(fileName) - 4) & "_" & strname

    End Sub
End Module
