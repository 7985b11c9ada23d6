' Module with one string function, ANSI_Decode, returning a locally held string.
Option Strict Off
Option Explicit On
Module UTF_8_ANSI

    Function ANSI_Decode(ByVal STR_Name As String) As String
        Dim BTString As String = ""

        Return BTString
    End Function

End Module
