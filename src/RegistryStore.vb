' Defines shared format constants and a pair of helpers that keep strings under the current user's
' software\dmfx\<cc> registry key, in value ss.
Imports Microsoft.Win32

Module RegistryStore
    Public Const MyDate As Date = #7/1/2012#
    Public Const LateDate As Date = #5/1/2011#
    Public Const PI As Double = 3.1415926535897931
    Public Const MY_SQM = 3656767012.0#
    ''' <summary>
    ''' The restore functions in SharedState use this same pattern, and their character counts depend on
    ''' its three decimals.
    ''' </summary>
    Public Const CoordFormat As String = "##########0.000"                          '数据文件显示方式
    Public Const AngleFormat As String = "####0.000000"                            '方位角库数据显示方式
    Public Const HighPrecisionFormat As String = "###########0.0000000000000000"
    Public Const ThreeDecimalFormat As String = "###########0.000000"

    Public Function regsavestr(ByVal cc As String, ByVal ss As String, ByVal filepath As String) As String
        ' CreateSubKey creates any missing keys and opens the key for writing.
        Dim RegKey As Microsoft.Win32.RegistryKey = Registry.CurrentUser.CreateSubKey("software\dmfx\" & cc)
        If RegKey Is Nothing Then
            RegKey = Registry.CurrentUser.CreateSubKey("software\dmfx\" & cc)
        End If
        If Not RegKey Is Nothing Then
            RegKey.SetValue(ss, filepath)
        End If
        RegKey.Close()
        ' The return is always empty; the work is the side effect.
        regsavestr = ""
    End Function

    Public Function regreadstr(ByVal cc As String, ByVal ss As String, ByRef getstring As String) As String
        Dim Regkey As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey("software\dmfx\" & cc, True)
        ' The key must already exist, as regsavestr leaves it: OpenSubKey returns Nothing
        ' otherwise and this call throws, while a missing value gives the empty default.
        getstring = Regkey.GetValue(ss, "")
        Regkey.Close()
        regreadstr = ""
    End Function
End Module
