''' <summary>
''' Appends one UTF-8 line to the named file, creating the file when it is absent.
''' </summary>
Module Save_dat
    Public Sub Write_Dat(ByVal FileName As String, ByVal DATstr As String)
        Dim sttest As New System.IO.StreamWriter(FileName, True, System.Text.Encoding.UTF8)
        sttest.WriteLine(DATstr)
        sttest.Close()
    End Sub
End Module
