''' <summary>
''' The project's chainage settings and the stake text of a chainage.
''' </summary>
Module ChainageConverter
    Structure SetupInfo
        Dim mmc As String               '项目文件路径
        Dim Gm As String                '桩号冠号，如 K
    End Structure
    Public SetupPath As SetupInfo

    ''' <summary>
    ''' Reads the project's settings from the project file at SetupPath.mmc: the line "Gm=K" gives
    ''' the chainage prefix. Without the file or the line the prefix is K.
    ''' </summary>
    Public Sub LoadProjectSetup()
        On Error Resume Next
        Dim rstr As String
        SetupPath.Gm = "K"
        If Not System.IO.File.Exists(SetupPath.mmc) Then Exit Sub
        Dim objReader As New System.IO.StreamReader(SetupPath.mmc)
        While objReader.Peek <> -1
            rstr = objReader.ReadLine()
            If Microsoft.VisualBasic.Left(rstr, 3) = "Gm=" Then SetupPath.Gm = Trim(Mid(rstr, 4))
        End While
        objReader.Close()
    End Sub

    ''' <summary>
    ''' The stake text of chainage zh as Button1 builds it: prefix, whole kilometres, "+" and the
    ''' metres with three decimals, so 12345.678 gives K12+345.678. A chainage that the last chain
    ''' break lookup found in a repeated range (LeftText "dl+") is marked 长.
    ''' </summary>
    Public Sub ComputeDesignStake(ByVal zh As Double, ByRef text As String)
        Dim km As Integer
        Dim m As Double
        km = Fix(zh / 1000)
        m = Fix((zh - km * 1000) * 1000 + Math.Sign(zh) * 0.5) / 1000
        text = ""
        If LeftText = "dl+" Then text = "长"
        If zh >= 0 Then
            text = text & SetupPath.Gm & Trim(Str(km)) & "+" & Format(m, "000.000")
        Else
            text = text & SetupPath.Gm & Trim(Str(km)) & Format(m, "000.000")
        End If
    End Sub
End Module
