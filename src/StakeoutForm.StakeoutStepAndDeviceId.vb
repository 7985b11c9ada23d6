' Handles three parts of the stakeout form: a check box that either unlocks two entry boxes or
' reprojects the current point and resets them, a scroll bar used as a pair of step buttons that
' moves the chainage in TextBox21 back or forward, and a device identifier read through
' GetDeviceUniqueID. The first two write their results into text boxes and then call
' Button6_Click, so that handler recomputes from the updated boxes. The stepping code reads the
' shared element list XysjList, the element count XsjMode and the step width chosen in ComboBox13.
#Region "添加命名空间"
Imports System.Runtime.InteropServices   '添加引用
Imports System.Text
Imports System.DateTime
#End Region
Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When checked, TextBox147 and TextBox148 become editable and turn red. When cleared, they are
    ''' locked in blue and their values are rebuilt from a fresh projection of the current point.
    ''' </summary>
    Private Sub CheckBox5_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckStateChanged
        ' Any failing statement is skipped and the next one runs, so Button6_Click is still
        ' reached even if the projection or a format step fails.
        On Error Resume Next
        If CheckBox5.Checked = True Then
            TextBox148.ReadOnly = False
            TextBox147.ReadOnly = False
            CheckBox5.ForeColor = Color.Red
            TextBox147.ForeColor = Color.Red
            TextBox148.ForeColor = Color.Red
        Else
            TextBox148.ReadOnly = True
            TextBox147.ReadOnly = True
            CheckBox5.ForeColor = Color.Blue
            TextBox147.ForeColor = Color.Blue
            TextBox148.ForeColor = Color.Blue
            ' Fills TextBox21 and TextBox22 from whatever CurrentZh and CurrentJz hold after the
            ' projection call.
            ProjectPointToAlignment(CurrentX, CurrentY, CurrentZh, CurrentJz, Succ)
            ' Both values are zeroed, so the point is put back on the computed chainage with no
            ' manual adjustment.
            CurrentPj = Format(0, "##########0.000")
            CurrentA1 = Format(0, "##########0.000")
            TextBox21.Text = Format(CurrentZh, "##########0.000")
            TextBox22.Text = Format(CurrentJz, "##########0.000")
            TextBox148.Text = Format(CurrentPj, "####0.000000")
            TextBox147.Text = Format(CurrentA1, "##########0.000")
            Call Button6_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Each click on an arrow moves the value from 50 to 49 or 51. The handler turns that into one
    ''' chainage step and then resets the value to 50.
    ''' </summary>
    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        On Error Resume Next
        Dim k As Double
        Dim targetZh, firstZh As Double
        Dim Dl1 As Double
        Dim Dl2 As Double
        Dim I, N, ZB, q As Integer
        Dim DLWZ As Double
        q = HScrollBar1.Value

        ' The step width. Every chainage move below starts from a multiple of it.
        N = CDbl(ComboBox13.Text)

        DLWZ = TextBox21.Text
        Dl1 = DLWZ
        targetZh = DLWZ
        ' Only elements 1 to XsjMode are searched, and the last of them sets the upper limit for
        ' forward steps.
        ZB = XsjMode
        I = 0
        LeftText = ""
        ' The lower of the first element's two end chainages is the start of the line.
        If XysjList(1).Qd > XysjList(1).Zd Then
            firstZh = XysjList(1).Zd
        Else
            firstZh = XysjList(1).Qd
        End If
        ' The dl+ mode is used only when the chainage lies both before the line start and below
        ' zero.
        If DLWZ < firstZh Then
            If DLWZ < 0 Then

                LeftText = "dl+"
            End If
        End If

        If LeftText = "" Then
            If DLWZ >= 0 Then
                ' Snaps to the interval grid. For 123.4 with N = 20, Int(6.17) = 6 gives 120. For
                ' negatives Fix moves toward zero: -13 gives 0, and -40 stays -40.
                DLWZ = Int(DLWZ / N) * N
            Else
                DLWZ = Fix(DLWZ / N) * N
            End If
        Else
            ' In the dl+ region Int rounds down, so -13 with N = 20 gives -20 rather than the 0
            ' that Fix would give.
            DLWZ = Int(DLWZ / N) * N
        End If


        Select Case q
            ' This case is a backward step. If the chainage is already on the grid it drops a full
            ' N, so 120 with N = 20 becomes 100. If it is off the grid and positive it drops to
            ' the grid value below, so 123.4 becomes 120.
            Case 49
                If targetZh <> DLWZ Then
                    If targetZh >= 0 Then
                        targetZh = DLWZ
                    Else
                        targetZh = DLWZ - N
                    End If
                Else
                    targetZh = DLWZ - N
                End If

                ' Only the first element whose range contains the current chainage is used,
                ' because every branch ends with Exit For.
                For I = 1 To ZB
                    ' The product of the two distances is zero or negative only when Dl1 lies
                    ' between Qd and Zd, whichever way the element runs.
                    If (XysjList(I).Qd - Dl1) * (XysjList(I).Zd - Dl1) <= 0 Then
                        If XysjList(I).Qd > XysjList(I).Zd Then
                            q = -1
                        Else
                            q = 1
                        End If
                        If XysjList(I).Tz <> 0 Then
                            If q = 1 Then
                                If XysjList(I).A <> 0 Then
                                    ' Gives the chainage at distance Ls from the element start,
                                    ' converted through the broken-chainage functions. If it lies
                                    ' between the target and the current point, the step stops
                                    ' there instead.
                                    Dl2 = ApplyBrokenChainage(RemoveBrokenChainage(ApplyBrokenChainage(XysjList(I).Qd) + XysjList(I).Ls))
                                    If Dl2 < Dl1 And Dl2 > targetZh Then targetZh = Dl2
                                End If
                                ' A step down is clamped to the element start unless the current
                                ' chainage is already within 0.002 of it.
                                If targetZh < XysjList(I).Qd And Math.Abs(XysjList(I).Qd - Dl1) > ZEROD Then
                                    targetZh = XysjList(I).Qd
                                End If


                            End If
                            If q = -1 Then
                                If XysjList(I).A <> 0 Then
                                    Dl2 = ApplyBrokenChainage(RemoveBrokenChainage(ApplyBrokenChainage(XysjList(I).Qd) - XysjList(I).Ls))
                                    If Dl2 < Dl1 And Dl2 > targetZh Then targetZh = Dl2
                                End If
                                If targetZh < XysjList(I).Zd And Math.Abs(XysjList(I).Zd - Dl1) > ZEROD Then
                                    targetZh = XysjList(I).Zd
                                End If


                                Exit For
                            End If
                        Else
                            If q = 1 Then
                                If targetZh < XysjList(I).Qd And Math.Abs(XysjList(I).Qd - Dl1) > ZEROD Then
                                    targetZh = XysjList(I).Qd
                                End If
                            Else
                                If targetZh < XysjList(I).Zd And Math.Abs(XysjList(I).Zd - Dl1) > ZEROD Then
                                    targetZh = XysjList(I).Zd
                                End If
                            End If
                            Exit For
                        End If
                        Exit For
                    End If


                Next
                ' Steps never go back past the line start, except in the dl+ region, where
                ' chainages before it are allowed.
                If targetZh < firstZh Then
                    If LeftText <> "dl+" Then
                        targetZh = firstZh
                    End If

                End If
                TextBox21.Text = Format(targetZh, "##########0.000")
                Call Button6_Click(Nothing, Nothing)
            ' This case is a forward step and mirrors case 49. An on-grid chainage gains N. An
            ' off-grid positive one rises to the next grid value, so 123.4 with N = 20 becomes
            ' 140. Any Ls point or element end that lies ahead of the current chainage but before
            ' the target is used instead.
            Case 51
                If targetZh <> DLWZ Then
                    If targetZh >= 0 Then
                        targetZh = DLWZ + N
                    Else
                        targetZh = DLWZ
                    End If
                Else
                    targetZh = DLWZ + N
                End If
                For I = 1 To ZB
                    If (XysjList(I).Qd - Dl1) * (XysjList(I).Zd - Dl1) <= 0 Then '找到了要求的段落
                        If XysjList(I).Qd > XysjList(I).Zd Then
                            q = -1
                        Else
                            q = 1
                        End If
                        If XysjList(I).Tz <> 0 Then
                            If q = 1 Then
                                If XysjList(I).A <> 0 Then
                                    Dl2 = ApplyBrokenChainage(RemoveBrokenChainage(ApplyBrokenChainage(XysjList(I).Qd) + XysjList(I).Ls))
                                    If Dl2 > Dl1 And Dl2 < targetZh Then targetZh = Dl2
                                End If
                                If targetZh > XysjList(I).Zd And Math.Abs(XysjList(I).Zd - Dl1) > ZEROD Then targetZh = XysjList(I).Zd
                            End If
                            If q = -1 Then
                                If XysjList(I).A <> 0 Then
                                    Dl2 = ApplyBrokenChainage(RemoveBrokenChainage(ApplyBrokenChainage(XysjList(I).Qd) - XysjList(I).Ls))
                                    If Dl2 > Dl1 And Dl2 < targetZh Then targetZh = Dl2
                                End If

                                If targetZh > XysjList(I).Qd And Math.Abs(XysjList(I).Qd - Dl1) > ZEROD Then targetZh = XysjList(I).Qd

                                Exit For
                            End If
                        Else
                            If q = 1 Then
                                If targetZh > XysjList(I).Zd And Math.Abs(XysjList(I).Zd - Dl1) > ZEROD Then targetZh = XysjList(I).Zd
                            Else
                                If targetZh > XysjList(I).Qd And Math.Abs(XysjList(I).Qd - Dl1) > ZEROD Then targetZh = XysjList(I).Qd
                            End If
                            Exit For
                        End If


                        Exit For
                    End If
                Next
                ' The larger end chainage of element XsjMode caps forward steps, so the value
                ' never passes the end of the line.
                If XysjList(XsjMode).Qd > XysjList(XsjMode).Zd Then
                    k = XysjList(XsjMode).Qd
                Else : k = XysjList(XsjMode).Zd
                End If
                If targetZh > k Then targetZh = k
                TextBox21.Text = Format(targetZh, "##########0.000")
                Call Button6_Click(Nothing, Nothing)
        End Select
        ' Putting the thumb back in the centre means the next click again gives 49 or 51. The
        ' change this makes raises ValueChanged once more with 50, which matches neither case.
        HScrollBar1.Value = 50
    End Sub


#Region "给32位设备添加DeviceID的计算方法，提供如下函数"


    ' Windows CE's coredll; stubs/coredll stands in for it on this machine.
    <DllImport("coredll.dll")> _
    Private Shared Function GetDeviceUniqueID(ByVal appData As Byte(), ByVal cbApplicationData As Integer, ByVal dwDeviceIDVersion As Integer, ByVal deviceIDOutput As Byte(), ByRef pcbDeviceIDOutput As UInteger) As Integer
    End Function

    ''' <summary>
    ''' The application string is encoded with code page 936 and passed with ID version 1. The
    ''' result is a fixed 20-byte buffer whose length is passed by reference.
    ''' </summary>
    Private Function GetDeviceID(ByVal AppString As String) As Byte()
        Dim appData As Byte() = System.Text.Encoding.GetEncoding(936).GetBytes(AppString)
        Dim cbAppData As Integer = appData.Length
        Dim DeviceOutPutLen As UInteger = 20
        Dim DeviceOutPut As Byte() = New Byte(19) {}

        GetDeviceUniqueID(appData, cbAppData, 1, DeviceOutPut, DeviceOutPutLen)



        Return DeviceOutPut
    End Function
    ''' <summary>
    ''' Formats each of the 20 bytes as two upper-case hex digits followed by a space, so a byte of
    ''' 10 gives "0A " and the whole string is 60 characters long with a trailing space.
    ''' </summary>
    Public Function Dev_ID() As String
        Dim DeviceID_Byte As Byte
        Dim DevID_S As String = ""
        Dim DevID_SB As New System.Text.StringBuilder
        ' Because the application string is fixed, the bytes depend only on the device, so every
        ' call gives the same text on a given unit.
        Dim DeviceID As Byte() = GetDeviceID("myAppName") '此函数需要一个支持汉字的编码，默认的部行，使用936编码，
        For Each DeviceID_Byte In DeviceID
            DevID_SB.Append(DeviceID_Byte.ToString("X2") & " ")
        Next
        DevID_S = DevID_SB.ToString()
        Return DevID_S
    End Function


#End Region

End Class
