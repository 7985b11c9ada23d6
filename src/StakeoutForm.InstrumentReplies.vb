Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ONMLoadA turns the bytes in mRecvByte into text and appends them to the form-level buffer
    ''' Read_D. Once a framing test accepts the buffer, it parses it with the rules for the
    ''' instrument named by OnLine_TPS. Parsing ends in one of two places. CON3 logs the reply and,
    ''' when ier is True, copies OnLine_X, OnLine_Y and OnLine_H into the controls of the current
    ''' ConnectStep and runs that step's button handler. CON4 shows the status text mgb. Both clear
    ''' Read_D, while the early Exit Sub paths keep it so the next chunk extends the same reply.
    ''' </summary>
    Sub ONMLoadA(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' sdat receives only this call's bytes as a string, with one Char per byte. It is appended
        ' to Read_D and is never parsed on its own.
        Dim sdat As String
        Dim i As Integer
        ' dct holds the InStr position of a handshake marker (sd1 or Chr(3)). InStr returns 0 when
        ' the marker is absent, which is why every test on it uses > 0 or >= 1.
        Dim dct As Integer
        Dim sd2 As String
        Dim sd1 As String
        ' mg is a copy of the whole accepted buffer, taken at CON2. Every instrument branch parses
        ' mg, and the logs at CON3 and CON4 write it out raw together with its length.
        Dim mg As String
        ' ier is the success flag read at CON3: the coordinates reach the form only when it is
        ' True. CON4 sets it False unconditionally, and a few branches set it False themselves
        ' while still ending at CON3.
        Dim ier As Boolean
        ' mgb is the status text shown to the user. CON4 compares it with exact literals to decide
        ' whether to re-enable the step's button. Full-width versus half-width exclamation marks
        ' and the number of trailing dots therefore matter when a message is changed.
        Dim mgb As String
        ' mgA receives the position of SerialPort1.NewLine in the reply. Only the 索佳, 科力达 and 苏一光
        ' branches test it, and they act on the value 3.
        Dim mgA As Integer
        Dim yy As String
        ' bnd, zjd, ya, yb and yc hold InStr positions of field markers such as "U", "?", "/",
        ' "(", "<", "81..", "XXM" or "HHD". Each numeric field is then cut out with Mid at a fixed
        ' offset from such a position.
        Dim bnd As Integer
        Dim zjd As Integer
        ' hex_tmp is an intermediate string holding two hex digits per received byte. The first
        ' loop builds it and the second loop reads it back.
        Dim hex_tmp As String
        Dim ya As Integer
        Dim yb As Integer
        Dim yc As Integer
        Dim sd As String
        ' sdd and dsz are positions used by the framing test for 欧波 and 博飞2. sdd is reused for the
        ' "TR" and "SD:" searches in the 尼康 and 瑞得 branches.
        Dim sdd As Integer
        Dim dsz As Integer
        Dim yad As Integer
        ' ZHXu, yad and ZXTch record where CR LF, a bare LF and a bare CR first occur in the
        ' buffer. While all three are 0 the handler returns and waits for more data.
        Dim ZHXu As Integer
        Dim ZXTch As Integer
        ' ByteOut holds text to send to the instrument. Assigning a String converts it to a Char
        ' array, and each SerialPort1.Write(ByteOut, 0, ByteOut.Length) sends the whole array from
        ' index 0.
        Dim ByteOut() As Char = ""
        ' The xq_ variables carry one polar observation. _S_yi is a length multiplied by the sines
        ' and cosines below, and _V0_yi and _H_yi are two angles packed as DDD.MMSS numbers.
        ' _H1_yi to _H3_yi are three height terms taken from TextBox81 to TextBox83, and _du,
        ' _fen, _miao and _rad hold the stages of unpacking each angle into radians.
        Dim xq_S_yi As Double
        Dim xq_V0_yi As Double
        Dim xq_H_yi As Double
        Dim xq_H1_yi As Double
        Dim xq_H2_yi As Double
        Dim xq_H3_yi As Double
        Dim xq_V0_du As Double
        Dim xq_V0_fen As Double
        Dim xq_V0_miao As Double
        Dim xq_V0_rad As Double
        Dim xq_H_du As Double
        Dim xq_H_fen As Double
        Dim xq_H_miao As Double
        Dim xq_H_rad As Double
        ' Every local is reset on each call. Only form-level fields such as Read_D, Read_M,
        ' TickCount, NK_online, PanX, PanY and OnLine_X/Y/H carry state from one call to the next.
        sdat = ""
        mg = ""
        hex_tmp = ""
        mgb = ""
        mgA = 0
        ier = False
        ya = 0
        yb = 0
        yc = 0
        bnd = 0
        zjd = 0
        ' sd1 is control character 6 followed by the digits "003". Several branches search Read_D
        ' for it as a handshake marker, and the 科维 branch also writes it back to the port. The 尼康
        ' and 瑞得 branches replace it with their own marker before searching.
        sd1 = Chr(6) & Chr(48) & Chr(48) & Chr(51)
        ' sd2 is sd1 followed by CR LF. It is written back to the instrument after most successful
        ' readings. A buffer equal to it exactly skips the framing tests.
        sd2 = Chr(6) & Chr(48) & Chr(48) & Chr(51) & Chr(13) & Chr(10)
        dct = 0
        ' sd is control character 2 followed by "RD", and yy is a lone CR. Together they decide
        ' when a 欧波 or 博飞2 reply is complete.
        sd = Chr(2) & "RD"
        sdd = 0
        yy = Chr(13)
        dsz = 0
        yad = 0
        ZXTch = 0
        ZHXu = 0

        ' The first loop writes each byte as two hex digits and pads values 0 to 15 with a leading
        ' zero, so every byte takes exactly two characters. For example, bytes 10 and 65 give
        ' "0A41".
        For i = 0 To mRecvByte.Length - 1
            hex_tmp &= IIf(mRecvByte(i) > &HF, Hex(mRecvByte(i)), "0" & Hex(mRecvByte(i)))
        Next

        ' The second loop reads the string back two digits at a time: Val("&H0A") is 10 and
        ' Val("&H41") is 65, so "0A41" becomes Chr(10) & "A". The round trip leaves one Char per
        ' received byte, with the byte's value as its code.
        For i = 1 To Len(hex_tmp) Step 2
            Dim tmp_1 As Byte
            tmp_1 = Val("&H" & Mid(hex_tmp, i, 2))
            sdat = sdat & Chr(tmp_1)
        Next

        ' Read_D is a form-level buffer that survives between calls. Chunks are appended here
        ' until a framing test below lets the whole buffer through to parsing.
        Read_D = Read_D & sdat
        ' The first Select works on the entire buffer. An empty buffer ends the call, three exact
        ' short buffers go straight to parsing, and everything else meets the framing tests.
        Select Case Read_D
            Case ""
                Exit Sub
            ' A buffer that is exactly sd2, or exactly "i" or "j" followed by CR LF, matches one
            ' of these empty cases. Control then leaves the Select and reaches CON2 without any
            ' framing test.
            Case sd2
            Case "i" & vbCrLf
            Case "j" & vbCrLf
            ' Any other buffer goes through the tests below. A GoTo CON1 or GoTo CON2 accepts it,
            ' an Exit Sub keeps it and waits for the next chunk, and running past the last test
            ' also accepts it.
            Case Else
                ' For 科维 the buffer is accepted in two cases: it contains sd1 and has at most 10
                ' characters, or it contains Chr(3) and has at least 10 characters. For example,
                ' sd1 alone (4 characters) passes the first test, and a 30-character buffer
                ' containing Chr(3) passes the second.
                If OnLine_TPS = "科维" Then
                    Try
                        dct = InStr(1, Read_D, sd1)
                    Catch ex As Exception
                    End Try
                    If dct >= 1 And Read_D.Length <= 10 Then
                        GoTo CON1
                    Else
                        dct = -1
                        Try
                            dct = InStr(1, Read_D, Chr(3))
                        Catch ex As Exception
                        End Try
                        If dct >= 1 And Read_D.Length >= 10 Then
                            GoTo CON1
                        End If
                    End If
                End If

                Try
                    ' A single character is never parsed. Returning here without clearing Read_D
                    ' keeps that character so the next chunk is appended to it.
                    If Len(Read_D) = 1 Then
                        Exit Sub
                    ElseIf OnLine_TPS = "拓普康" Or OnLine_TPS = "科维" Then
                        ' For 拓普康 and 科维, a buffer containing sd1 anywhere is accepted at any
                        ' length. The handshake reply is therefore handled as soon as it appears.
                        dct = InStr(1, Read_D, sd1)
                        If dct > 0 Then
                            GoTo CON1
                        End If
                        ' When "U" is found at position zjd, at least 41 more characters are
                        ' required: a "U" at position 5 needs a length of 46 or more. Without "U",
                        ' zjd is 0 and the test becomes a length of at least 60. A buffer that is
                        ' still too short is not rejected here; it continues to the generic tests
                        ' below.
                        zjd = InStr(1, Read_D, "U")
                        If zjd > 0 Then
                            If Len(Read_D) < zjd + 41 Then
                            Else
                                GoTo CON1
                            End If
                        Else
                            If Len(Read_D) < zjd + 60 Then
                            Else
                                GoTo CON1
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' These five instruments are accepted as soon as 80 characters have collected.
                ' GoTo CON2 leaves the Select directly. Shorter buffers continue to the generic
                ' tests.
                If OnLine_TPS = "南方" Or OnLine_TPS = "南方2" Or OnLine_TPS = "拓普康2" Or OnLine_TPS = "苏一光" Or OnLine_TPS = "博飞" Then
                    If Len(Read_D) < 80 Then
                    Else
                        GoTo CON2
                    End If
                End If

                ' For 欧波 and 博飞2, a buffer is accepted only when both the Chr(2) "RD" header and a
                ' CR are present. The CR may appear anywhere, so dsz is not compared with sdd.
                If OnLine_TPS = "欧波" Or OnLine_TPS = "博飞2" Then
                    sdd = InStr(1, Read_D, sd)
                    If sdd > 0 Then
                        dsz = InStr(1, Read_D, yy)
                        If dsz > 0 Then
                            GoTo CON1
                        End If

                    End If
                End If


                ' A buffer of 300 characters or more is parsed at once, whatever terminators it
                ' holds, for every instrument.
                If Len(Read_D) < 300 Then
                Else
                    GoTo CON2
                End If
                Try
                    ' These searches find the first CR LF and the first bare LF. Both count as an
                    ' end of reply for every instrument.
                    ZHXu = InStr(1, Read_D, Chr(13) & Chr(10))
                    yad = InStr(1, Read_D, Chr(10))
                    ZXTch = 0

                    ' A bare CR counts as an end of reply only for instruments outside this list.
                    ' For 徕卡2, the three 拓普康 variants, 科维, 南方, 南方2 and 博飞, a CR alone leaves ZXTch
                    ' at 0.
                    If (OnLine_TPS <> "徕卡2") And (OnLine_TPS <> "拓普康") And (OnLine_TPS <> "拓普康3") And (OnLine_TPS <> "科维") And (OnLine_TPS <> "南方") And (OnLine_TPS <> "南方2") And (OnLine_TPS <> "拓普康2") And (OnLine_TPS <> "博飞") Then
                        ZXTch = InStr(1, Read_D, Chr(13))
                    End If

                    ' No accepted terminator has arrived. Returning keeps Read_D so that the next
                    ' chunk is appended and the tests run again on the longer buffer.
                    If ZHXu = 0 And ZXTch = 0 And yad = 0 Then
                        Exit Sub
                    End If
                Catch ex As Exception
                End Try
' CON1 is the target of the framing jumps. It sits at the end of Case Else, so a jump here leaves
' the Select and reaches CON2 as if every test had passed.
CON1:
        End Select


' CON2 is reached by falling out of the first Select and by the 80- and 300-character jumps, which
' leave it from inside.
CON2:
        ' From here the reply is parsed as mg. The handshake branches still search Read_D, which
        ' holds the same text at this point.
        mg = Read_D

        ' Each branch sets mgb and then either jumps to CON4 (failure or an intermediate step) or
        ' leaves the Select to reach CON3, with ier saying whether a point was read. OnLine_X/Y/H
        ' are not cleared before parsing. When a marker is missing, the all-zero tests below
        ' therefore see whatever values these fields already held.
        Select Case OnLine_TPS

            ' The 徕卡 reply is classified by its total length. Select Case takes the first matching
            ' clause, so the exact-length cases must stay ahead of the range cases below.
            Case "徕卡"

                Try
                    mgA = InStr(1, mg, SerialPort1.NewLine)
                Catch ex As Exception
                End Try

                Select Case Len(mg)

                    ' Three characters or fewer is a receive failure (接收失败). CON4 shows it and
                    ' re-enables the step's button.
                    Case Is <= 3
                        mgb = "接收失败！"
                        GoTo CON4

                    ' Of the six-character replies, only "W127" plus CR LF is a measuring error
                    ' (测量错误). Any other six-character reply is a receive failure.
                    Case 6
                        If mg = "W127" & vbCrLf Then
                            mgb = "测量错误！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    ' Of the seven-character replies, only these two exact codes plus CR LF count
                    ' as measuring errors.
                    Case 7
                        If mg = "@E139" & vbCrLf Or mg = "@W100" & vbCrLf Then
                            mgb = "测量错误！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    ' A 37-character reply equal to this command text is reported as 配置未连接. The
                    ' same length with any other content is a failure.
                    Case 37
                        If mg = "GET/M/WI21/WI22/WI32/WI81/WI82/WI83" & vbCrLf Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    ' Lengths 4, 5, 8 to 36 and 38 to 60 reach this clause and are reported as too
                    ' little output (输出过少).
                    Case Is <= 60
                        mgb = "输出过少！"
                        GoTo CON4

                    ' From 61 to 139 characters, the three values follow the markers "81..",
                    ' "82.." and "83..", each starting six characters after its marker. If "82.."
                    ' is exactly 24 positions after "81.." the fields are 17 characters wide,
                    ' otherwise 9. Example: "81.." at 1 and "82.." at 25 give 17-character fields
                    ' starting at 7 and 31.
                    Case Is < 140
                        Try
                            ya = InStr(1, mg, "81..")
                            yb = InStr(1, mg, "82..")
                            yc = InStr(1, mg, "83..")
                            If yb - ya = 24 Then
                                If ya > 0 Then
                                    ' The value after "81.." goes to OnLine_Y and the value after
                                    ' "82.." to OnLine_X. Val skips a leading sign and stops at
                                    ' the first character that is not a digit, then /1000 scales
                                    ' it: Val("+00123456") / 1000 = 123.456.
                                    OnLine_Y = Val(Mid(mg, ya + 6, 17)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 17)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 17)) / 1000
                                End If
                            Else
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 9)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 9)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 9)) / 1000
                                End If
                            End If

                            ' If all three values are still 0, the reply is reported as an empty
                            ' record (接收空记录) through CON4.
                            If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                        Catch ex As Exception
                        End Try
                        ' ier is set after End Try. A reply that raised an exception inside the
                        ' Try still counts as a success with whatever values were assigned before
                        ' the exception.
                        ier = True
                        mgb = "联机成功！"

                    ' From 140 to 255 characters the same markers are used, but the width test is
                    ' reversed. A spacing of exactly 16 between "81.." and "82.." means
                    ' 9-character fields, and any other spacing means 17-character fields.
                    Case Is <= 255
                        Try
                            ya = InStr(1, mg, "81..")
                            yb = InStr(1, mg, "82..")
                            yc = InStr(1, mg, "83..")
                            If yb - ya = 16 Then
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 9)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 9)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 9)) / 1000
                                End If
                            Else
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 17)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 17)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 17)) / 1000
                                End If
                            End If
                            If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                        Catch ex As Exception
                        End Try

                        ier = True
                        mgb = "联机成功！!"

                    ' Above 255 characters at least one marker must be present; otherwise the
                    ' reply is a failure. A successful read still sets ier True, but the status
                    ' becomes "数据超长！!".
                    Case Else
                        ya = InStr(1, mg, "81..")
                        yb = InStr(1, mg, "82..")
                        yc = InStr(1, mg, "83..")
                        If ya > 0 Or yb > 0 Or yc > 0 Then
                            If yb - ya = 16 Then
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 9)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 9)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 9)) / 1000
                                End If
                            Else
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 17)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 17)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 17)) / 1000
                                End If
                            End If
                            If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                        ier = True
                        mgb = "数据超长！!"
                End Select

            ' 徕卡2 drives a request/reply exchange from inside this handler. Some replies make the
            ' handler send the next request itself, and the answer comes back through ONMLoadA on
            ' a later call.
            Case "徕卡2"
                Try
                    ya = 0
                    ' A reply shorter than 18 characters that contains ",0,0:0" makes the handler
                    ' wait 2 seconds, send "%R1Q,2116:" plus CR LF and report that measuring is
                    ' under way. Thread.Sleep blocks the thread running this handler for the whole
                    ' wait.
                    ya = InStr(1, mg, ",0,0:0")
                    If ya > 0 And mg.Length < 18 Then
                        System.Threading.Thread.Sleep(2000)
                        ByteOut = "%R1Q,2116:" + Chr(13) + Chr(10)
                        SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        mgb = "正在测量.."
                        GoTo CON4
                    End If
                Catch ex As Exception
                End Try
                Try
                    ya = 0
                    ' A reply containing ",0,0:3,0,0,0" triggers a repeat of the same request
                    ' after 1 second. TickCount counts these repeats, and after the sixth the
                    ' reply drops through to the length checks. Within this handler TickCount goes
                    ' back to 0 only when a 21- to 199-character reply arrives.
                    ya = InStr(1, mg, ",0,0:3,0,0,0")
                    If ya > 0 Then
                        TickCount = TickCount + 1
                        If TickCount <= 6 Then
                            System.Threading.Thread.Sleep(1000)
                            ByteOut = "%R1Q,2116:" + Chr(13) + Chr(10)
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                            mgb = "正在测量..."
                            GoTo CON4
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' The 徕卡2 length classes use the same first-match ordering as the 徕卡 branch, so
                ' the exact lengths 6, 7, 12 and 13 must stay ahead of the ranges.
                Select Case Len(mg)

                    Case Is <= 3
                        mgb = "接收失败！"
                        GoTo CON4

                    Case 6
                        If mg = "W127" & vbCrLf Then
                            mgb = "测量错误！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    Case 7
                        If mg = "@E139" & vbCrLf Or mg = "@W100" & vbCrLf Then
                            mgb = "测量错误！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    ' A 12-character reply equal to the request text itself is reported as 配置未连接.
                    Case 12
                        If mg = "%R1Q,2116:" & vbCrLf Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    ' A 13-character reply equal to "%R1Q,2008:1" plus CR LF is also reported as
                    ' 配置未连接.
                    Case 13
                        If mg = "%R1Q,2008:1" & vbCrLf Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    ' Lengths 4, 5, 8 to 11 and 14 to 20 land here. Only an 18-character reply
                    ' containing ":3" gets another request, while TickCount stays at 6 or below.
                    ' Every other reply in this range is a failure.
                    Case Is <= 20
                        Try
                            ya = 0
                            ya = InStr(1, mg, ":3")
                            If ya > 0 And mg.Length = 18 Then
                                TickCount = TickCount + 1
                                If TickCount <= 6 Then
                                    System.Threading.Thread.Sleep(1000)
                                    ByteOut = "%R1Q,2116:" + Chr(13) + Chr(10)
                                    SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                                    mgb = "正在测量..."
                                    GoTo CON4
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        mgb = "接收失败！"
                        GoTo CON4

                    ' From 21 to 199 characters, Timer1 is disabled and TickCount cleared as soon
                    ' as a reply of this size arrives, whatever its content.
                    Case Is < 200
                        TickCount = 0
                        Timer1.Enabled = False
                        ' This exact reply plus CR LF is reported as 配置未连接 rather than parsed.
                        If mg = "%R1P,0,0:3,0,0,0" & vbCrLf Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            Try
                                ya = 0
                                ya = InStr(1, mg, ",0,0:0")
                                If ya > 0 Then

                                    ' myPosi records the 1-based position of each comma, using
                                    ' slots 1 to 10. An eleventh comma indexes past the array, and
                                    ' the Catch below swallows that exception.
                                    Dim myPosi(10) As Integer
                                    Dim myCurrentPosi As Integer = 0
                                    For i = 1 To Len(mg)
                                        If Mid(mg, i, 1) = "," Then
                                            myCurrentPosi += 1
                                            myPosi(myCurrentPosi) = i
                                        End If
                                    Next

                                    ' The values are read only when there are exactly five commas.
                                    ' Example: "%R1P,0,0:0,1.000,2.000,3.000" plus CR LF has
                                    ' commas at 5, 7, 11, 17 and 23. That gives OnLine_Y =
                                    ' "1.000", OnLine_X = "2.000", and OnLine_H = "3.000", which
                                    ' ends two characters before the end to drop CR LF.
                                    If myCurrentPosi = 5 Then
                                        ' Each field is assigned as a String to a Double field and
                                        ' converted implicitly. A non-numeric field raises an
                                        ' exception, which skips the rest of the Try.
                                        OnLine_Y = Mid(mg, myPosi(3) + 1, myPosi(4) - myPosi(3) - 1)
                                        OnLine_X = Mid(mg, myPosi(4) + 1, myPosi(5) - myPosi(4) - 1)
                                        OnLine_H = Mid(mg, myPosi(5) + 1, Len(mg) - myPosi(5) - 2)
                                    End If

                                    If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                        mgb = "接收空记录！"
                                        GoTo CON4
                                    End If
                                    ier = True
                                    mgb = "联机成功！"
                                    ' A good reading jumps straight to CON3 with ier True and
                                    ' status "联机成功！".
                                    GoTo CON3

                                Else
                                    ' Without ",0,0:0" the reply still sets ier True, with status
                                    ' "测量失败!". CON3 then copies whatever OnLine_X/Y/H held before
                                    ' this call.
                                    ier = True
                                    mgb = "测量失败!"
                                End If
                            Catch ex As Exception
                            End Try

                        End If
                    ' 200 characters or more are parsed with the same comma rules, but the status
                    ' is "数据超长！!". An all-zero result goes to CON4 under that same status.
                    Case Else
                        If mg = "%R1P,0,0:3,0,0,0" & vbCrLf Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            Try
                                ya = InStr(1, mg, ",0,0:0")
                                If ya > 0 Then
                                    Dim myPosi(10) As Integer
                                    Dim myCurrentPosi As Integer = 0
                                    For i = 1 To Len(mg)
                                        If Mid(mg, i, 1) = "," Then
                                            myCurrentPosi += 1
                                            myPosi(myCurrentPosi) = i
                                        End If
                                    Next

                                    If myCurrentPosi = 5 Then
                                        OnLine_Y = Mid(mg, myPosi(3) + 1, myPosi(4) - myPosi(3) - 1)
                                        OnLine_X = Mid(mg, myPosi(4) + 1, myPosi(5) - myPosi(4) - 1)
                                        OnLine_H = Mid(mg, myPosi(5) + 1, Len(mg) - myPosi(5) - 2)
                                    End If

                                    If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                        mgb = "数据超长！!"
                                        GoTo CON4
                                    End If
                                    ier = True
                                    mgb = "联机成功！"
                                    GoTo CON33
                                Else
                                    ier = True
                                    mgb = "数据超长！!"
                                End If
                            Catch ex As Exception
                            End Try
                        End If
' CON33 marks the end of the 徕卡2 length Select. The jump to it simply leaves the Select with ier
' True.
CON33:
                End Select


            ' 拓普康 works in two phases. Replies containing sd1 are handshake acknowledgements
            ' counted by Read_M, and longer replies carry the coordinates.
            Case "拓普康"
                Try
                    ' sd1 is searched in Read_D, which at this point holds the same text as mg.
                    dct = InStr(1, Read_D, sd1)
                Catch ex As Exception
                End Try

                ' Each acknowledgement disables Timer1, clears TickCount and adds 1 to Read_M. The
                ' first sends the measure request "C067" plus Chr(3) and CR LF, the second only
                ' reports that data is being received, and any later one reports too many replies.
                ' Read_M is not reset anywhere in this handler.
                If dct > 0 Then
                    Timer1.Enabled = False
                    TickCount = 0
                    Read_M += 1
                    Select Case Read_M
                        Case 1
                            Try
                                ByteOut = "C067" + Chr(3) + Chr(13) + Chr(10)
                                SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                                mgb = "正在测量.."
                            Catch ex As Exception
                                ' If the write fails, Exit Select leaves only the Read_M Select.
                                ' The reply then falls into the length checks below instead of
                                ' jumping to CON4.
                                Exit Select
                            End Try
                            GoTo CON4
                        Case 2
                            mgb = "正在接收.."
                            GoTo CON4
                        Case Else
                            mgb = "应答超出.."
                            GoTo CON4
                    End Select
                End If

                Select Case Len(mg)
                    Case Is <= 2
                        ' A reply that is only CR LF is discarded silently: the buffer is cleared
                        ' and nothing is shown or logged.
                        If mg = vbCrLf Then
                            mg = ""
                            Read_D = ""
                            Exit Sub
                        Else
                            ' A 1- or 2-character reply other than CR LF sets the failure text but
                            ' does not jump to CON4. It reaches CON3 with ier False, where it is
                            ' only logged.
                            mgb = "接收失败！"
                        End If
                    Case 7
                        ' A 7-character reply equal to the measure request just sent is reported
                        ' as 配置未连接.
                        If mg = "C067" + Chr(3) + Chr(13) + Chr(10) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case 9
                        ' A 9-character reply equal to this exact code is also reported as 配置未连接.
                        ' Any other 9-character reply is a failure.
                        If mg = "Z64088" + Chr(3) + Chr(13) + Chr(10) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case Is < 40
                        mgb = "接收失败！"
                        GoTo CON4

                    ' From 40 characters up, the three values follow "U" in 9-character fields,
                    ' scaled by 1/1000. With "U" at 5, X is read from 6 to 14, Y from 15 to 23 and
                    ' H from 24 to 32. Example: Val("001234567") / 1000 = 1234.567.
                    Case Is >= 40
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            zjd = 0
                            zjd = InStr(1, mg, "U")
                            If zjd > 0 Then
                                OnLine_X = Val(Mid(mg, zjd + 1, 9)) / 1000
                                OnLine_Y = Val(Mid(mg, zjd + 10, 9)) / 1000
                                OnLine_H = Val(Mid(mg, zjd + 19, 9)) / 1000
                                ' X and Y are passed through Xlong and Ylong before the zero test.
                                ' H is used as read.
                                OnLine_X = Xlong(OnLine_X)
                                OnLine_Y = Ylong(OnLine_Y)
                            End If
                        Catch ex As Exception
                        End Try

                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ' After a good reading sd2 is written back to the instrument. A write
                            ' failure is ignored and the reading still counts.
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                    Case Else
                        ier = True
                        mgb = "数据超长！!"
                End Select

            ' 拓普康2 uses the same handshake as 拓普康 but recognises more reply formats by length.
            ' Some carry coordinates directly, and others carry a length and two angles that are
            ' turned into coordinates here.
            Case "拓普康2"

                Try
                    dct = InStr(1, Read_D, sd1)
                Catch ex As Exception
                End Try

                If dct > 0 Then
                    Timer1.Enabled = False
                    TickCount = 0
                    Read_M += 1
                    Select Case Read_M
                        Case 1
                            Try
                                ByteOut = "C067" + Chr(3) + Chr(13) + Chr(10)
                                SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                                mgb = "正在测量.."
                            Catch ex As Exception
                                Exit Select
                            End Try
                            GoTo CON4
                        Case 2
                            mgb = "正在接收.."
                            GoTo CON4
                        Case Else
                            mgb = "应答超出.."
                            GoTo CON4
                    End Select
                End If
                Select Case Len(mg)
                    Case Is <= 2
                        If mg = vbCrLf Then
                            mg = ""
                            Read_D = ""
                            Exit Sub
                        Else
                            mgb = "接收失败！"
                        End If
                    ' Replies of 3 to 6 characters are failures. They must stay ahead of Case 7
                    ' and Case 9 in this ordering.
                    Case Is <= 6
                        mgb = "接收失败！"
                        GoTo CON4
                    Case 7
                        If mg = "C067" + Chr(3) + Chr(13) + Chr(10) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case 9
                        ' This 9-character code, different from the one in the 拓普康 branch, is the
                        ' 配置未连接 reply here.
                        If mg = "Z34093" + Chr(3) + Chr(13) + Chr(10) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    ' Lengths 8 and 10 to 32 hold a "<" record: one angle in 7 characters right
                    ' after "<" and a second in 7 characters starting 9 after it, both scaled by
                    ' 1/10000. Example: digits "1234530" give 123.4530.
                    Case Is <= 32
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            yb = InStr(1, mg, "<")
                            If yb > 0 Then
                                xq_V0_yi = Val(Mid(mg, yb + 1, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, yb + 9, 7)) / 10000
                                ya = InStr(1, mg, "d")
                                ' The length runs from just after the first "d" through character
                                ' 25. For example, a "d" at 18 yields the 7 characters from 19 to
                                ' 25, scaled by 1/1000.
                                xq_S_yi = Val(Mid(mg, ya + 1, 25 - ya)) / 1000
                                ' PanX and PanY come from TextBox19 and TextBox20, and the three
                                ' height terms from TextBox81 to TextBox83. All are read as text
                                ' and converted implicitly, so non-numeric entries raise an
                                ' exception that the Catch swallows.
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text
                                ' The angle is unpacked from DDD.MMSS: 123.4530 gives 123, then
                                ' Int(0.4530 × 100) = 45, then (0.4530 − 0.45) × 10000 = 30. The
                                ' result is 123 + 45/60 + 30/3600 = 123.7583 degrees, turned into
                                ' radians with π/180.
                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                ' The polar step uses the first angle for the sine and cosine that
                                ' split the length, and the second as the direction in the X/Y
                                ' plane. Example: length 100, first angle 90.0000, second 30.0000
                                ' gives X = PanX + 86.603, Y = PanY + 50.000, and height = H1 + H2
                                ' + 0 − H3.
                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi

                            End If
                        Catch ex As Exception
                        End Try

                        ' A "<" record never counts as a success. All zero gives 模式错误 through
                        ' CON4. Otherwise ier is False with the same text, and CON3 then only logs
                        ' it.
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "模式错误！"
                            GoTo CON4
                        Else
                            ier = False
                            mgb = "模式错误！"
                            Try
                                ' The acknowledgement sd2 is still written back, so the instrument
                                ' sees the reply as received even though no point is taken.
                                ByteOut = sd2
                                SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                            Catch ex As Exception
                            End Try
                            Try
                                ' Comparing the text with 0 converts it to a number. An empty or
                                ' non-numeric box raises an exception, which the Catch swallows,
                                ' so the prompt appears only for a value equal to 0.
                                If TextBox82.Text = 0 Then
                                    MessageBox.Show("请设置测站和仪器高!")
                                End If
                            Catch ex As Exception
                            End Try

                        End If

                    ' From 33 to 48 characters the "U" layout of the 拓普康 branch applies: three
                    ' 9-character fields after "U", scaled by 1/1000, with X and Y passed through
                    ' Xlong and Ylong.
                    Case Is <= 48
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 9)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 10, 9)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 19, 9)) / 1000
                                OnLine_X = Xlong(OnLine_X)
                                OnLine_Y = Ylong(OnLine_Y)
                            End If
                        Catch ex As Exception
                        End Try

                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                    ' From 49 to 51 characters a "?" record is read. Its fields are the length (8
                    ' characters from 2 after "?", /1000), the first angle (7 from 11 after,
                    ' /10000) and the second angle (7 from 19 after, /10000). With "?" at 1 these
                    ' are characters 3 to 10, 12 to 18 and 20 to 26.
                    Case Is <= 51
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "?")
                            If bnd > 0 Then
                                xq_S_yi = Val(Mid(mg, bnd + 2, 8)) / 1000
                                xq_V0_yi = Val(Mid(mg, bnd + 11, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, bnd + 19, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                ' Same polar step as the "<" record, but here a non-zero result is
                                ' a success: ier True, sd2 sent back, and a prompt if TextBox82 is
                                ' 0.
                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi

                            End If
                        Catch ex As Exception
                        End Try

                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                        Try
                            If TextBox82.Text = 0 Then
                                MessageBox.Show("请设置测站和仪器高!")
                            End If
                        Catch ex As Exception
                        End Try


                    ' From 52 to 53 characters, three 12-character fields follow "U", scaled by
                    ' 1/1000 and used without Xlong or Ylong. With "U" at 1 they are characters 2
                    ' to 13, 14 to 25 and 26 to 37.
                    Case Is <= 53
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 12)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 13, 12)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 25, 12)) / 1000
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                    ' From 54 to 57 characters, three 13-character fields follow "/", scaled by
                    ' 1/10000: digits "0000012345678" give 1234.5678. With "/" at 1 the fields are
                    ' characters 2 to 14, 15 to 27 and 28 to 40.
                    Case Is <= 57
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "/")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 13)) / 10000
                                OnLine_Y = Val(Mid(mg, bnd + 14, 13)) / 10000
                                OnLine_H = Val(Mid(mg, bnd + 27, 13)) / 10000
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                    ' From 58 to 60 characters a "(" record is read: the length in 9 characters
                    ' from 2 after "(" scaled by 1/10000, then two 7-character angles from 12 and
                    ' 20 after it. They are unpacked like the other angle records.
                    Case Is <= 60
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "(")
                            If bnd > 0 Then
                                xq_S_yi = Val(Mid(mg, bnd + 2, 9)) / 10000
                                xq_V0_yi = Val(Mid(mg, bnd + 12, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, bnd + 20, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                        Try
                            If TextBox82.Text = 0 Then
                                MessageBox.Show("请设置测站和仪器高!")
                            End If
                        Catch ex As Exception
                        End Try

                    ' Over 60 characters the "?" record layout is used. A non-zero result sets ier
                    ' True but the status "数据超长！！". That two-full-width-mark text is not in CON4's
                    ' re-enable list, which only affects the all-zero case sent there.
                    Case Else
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "?")
                            If bnd > 0 Then
                                xq_S_yi = Val(Mid(mg, bnd + 2, 8)) / 1000
                                xq_V0_yi = Val(Mid(mg, bnd + 11, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, bnd + 19, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "数据超长！！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "数据超长！！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                        Try
                            If TextBox82.Text = 0 Then
                                MessageBox.Show("请设置测站和仪器高!")
                            End If
                        Catch ex As Exception
                        End Try

                End Select

            ' 拓普康3 matches the 拓普康 branch except that its handshake leaves Timer1 and TickCount
            ' untouched, and it expects a different 9-character code.
            Case "拓普康3"
                Try
                    dct = InStr(1, Read_D, sd1)
                Catch ex As Exception
                End Try

                If dct > 0 Then
                    Read_M += 1
                    Select Case Read_M
                        Case 1
                            Try
                                ByteOut = "C067" + Chr(3) + Chr(13) + Chr(10)
                                SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                                mgb = "正在测量.."
                            Catch ex As Exception
                                Exit Select
                            End Try
                            GoTo CON4
                        Case 2
                            mgb = "正在接收.."
                            GoTo CON4
                        Case Else
                            mgb = "应答超出.."
                            GoTo CON4
                    End Select
                End If

                Select Case Len(mg)
                    Case Is <= 2
                        If mg = vbCrLf Then
                            mg = ""
                            Read_D = ""
                            Exit Sub
                        Else
                            mgb = "接收失败！"
                        End If
                    Case 7
                        If mg = "C067" + Chr(3) + Chr(13) + Chr(10) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case 9
                        If mg = "Z62094" + Chr(3) + Chr(13) + Chr(10) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case Is < 40
                        mgb = "接收失败！"
                        GoTo CON4

                    ' From 40 characters up, the same "U" layout as 拓普康 applies, with X and Y
                    ' through Xlong and Ylong and sd2 written back on success.
                    Case Is >= 40
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 9)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 10, 9)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 19, 9)) / 1000
                                OnLine_X = Xlong(OnLine_X)
                                OnLine_Y = Ylong(OnLine_Y)
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                    Case Else
                        ier = True
                        mgb = "数据超长！!"
                End Select

            ' 索佳 replies are comma-separated records. A NewLine found at position 3 means only a
            ' two-character reply before the line end, which is reported as 配置未连接 before any
            ' length check.
            Case "索佳"
                Try
                    mgA = InStr(1, mg, SerialPort1.NewLine)
                Catch ex As Exception
                End Try

                If mgA = 3 Then
                    mgb = "配置未连接！"
                    GoTo CON4
                End If

                Select Case Len(mg)
                    Case Is < 3
                        mgb = "接收失败！"
                        GoTo CON4

                    ' A 4-character reply equal to "Ed" plus CR LF is reported as 配置未连接.
                    Case 4
                        If mg = "Ed" & vbCrLf Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    ' Lengths 3 and 5 to 9 are reported as too little output.
                    Case Is <= 9
                        mgb = "输出过少！"
                        GoTo CON4
                    ' Above 10 characters the reply is split at commas into at most ten positions.
                    ' The values are the fields after commas 4, 5 and 6, read as X, Y and H.
                    Case Is > 10
                        Try
                            Dim myPosi(10) As Integer
                            Dim myCurrentPosi As Integer = 0
                            For i = 1 To Len(mg)
                                If Mid(mg, i, 1) = "," Then
                                    myCurrentPosi += 1
                                    myPosi(myCurrentPosi) = i
                                End If
                            Next

                            ' With six commas, H runs from after comma 6 to two characters before
                            ' the end, dropping the line end. Example: commas at 2, 4, 6, 8, 14
                            ' and 20 in a 28-character reply give X from 9 to 13, Y from 15 to 19
                            ' and H from 21 to 26.
                            If myCurrentPosi = 6 Then
                                OnLine_X = Mid(mg, myPosi(4) + 1, myPosi(5) - myPosi(4) - 1)
                                OnLine_Y = Mid(mg, myPosi(5) + 1, myPosi(6) - myPosi(5) - 1)
                                OnLine_H = Mid(mg, myPosi(6) + 1, Len(mg) - myPosi(6) - 2)
                            End If
                            ' With seven commas, H ends at comma 7 instead. Any other comma count
                            ' leaves OnLine_X/Y/H as they were.
                            If myCurrentPosi = 7 Then
                                OnLine_X = Mid(mg, myPosi(4) + 1, myPosi(5) - myPosi(4) - 1)
                                OnLine_Y = Mid(mg, myPosi(5) + 1, myPosi(6) - myPosi(5) - 1)
                                OnLine_H = Mid(mg, myPosi(6) + 1, myPosi(7) - myPosi(6) - 1)
                            End If

                        Catch ex As Exception
                        End Try

                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If

                        ier = True
                        mgb = "联机成功！"
                    ' Only a reply of exactly 10 characters reaches this clause. It sets ier True
                    ' and the 数据超长 text without parsing anything.
                    Case Else
                        ier = True
                        mgb = "数据超长！!"
                End Select

            ' 宾得 replies carry labelled coordinates. Short "i" and "j" acknowledgements are
            ' dropped before any classification.
            Case "宾得"
                Try
                    mgA = InStr(1, mg, SerialPort1.NewLine)
                Catch ex As Exception
                End Try

                ya = 0
                Try
                    ' A reply containing "i" or "j" followed by CR LF anywhere is discarded: the
                    ' buffer is cleared and the call returns with no status.
                    ya = InStr(1, mg, "i" & vbCrLf)
                Catch ex As Exception
                End Try

                If ya >= 1 Then
                    Read_D = ""
                    Exit Sub
                End If
                yb = 0
                Try
                    yb = InStr(1, mg, "j" & vbCrLf)
                Catch ex As Exception
                End Try

                If yb >= 1 Then
                    Read_D = ""
                    Exit Sub
                End If

                Select Case Len(mg)

                    Case Is <= 2
                        mgb = "接收失败！"
                        GoTo CON4
                    ' A 3-character reply equal to "d" plus CR LF is reported as 配置未连接.
                    Case 3
                        If mg = "d" & vbCrLf Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case Is <= 20
                        mgb = "输出过少！"
                        GoTo CON4
                    ' From 21 to 44 characters the record must begin with "XXM" at position 1.
                    ' Each value is the 10 characters starting 4 after its marker ("XXM", "YYM",
                    ' "ZZM"), used without scaling. With "XXM" at 1, X is characters 5 to 14.
                    Case Is <= 44
                        ya = 0
                        yb = 0
                        yc = 0
                        Try
                            ya = InStr(1, mg, "XXM")
                        Catch ex As Exception
                        End Try

                        If ya = 1 Then
                            Try
                                yb = InStr(1, mg, "YYM")
                                yc = InStr(1, mg, "ZZM")

                                OnLine_X = Val(Mid(mg, ya + 4, 10))
                                OnLine_Y = Val(Mid(mg, yb + 4, 10))
                                OnLine_H = Val(Mid(mg, yc + 4, 10))
                                ' X and Y then pass through BXlong and BYlong. H is used as read.
                                OnLine_X = BXlong(OnLine_X)
                                OnLine_Y = BYlong(OnLine_Y)
                            Catch ex As Exception
                            End Try

                            If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                            ier = True
                            mgb = "联机成功！"
                        Else
                            ier = True
                            mgb = "数据超长！!"
                        End If

                    ' From 45 to 50 characters the same labels are used with 11-character fields.
                    Case Is <= 50
                        ya = 0
                        yb = 0
                        yc = 0
                        Try
                            ya = InStr(1, mg, "XXM")
                        Catch ex As Exception
                        End Try

                        If ya = 1 Then
                            Try
                                yb = InStr(1, mg, "YYM")
                                yc = InStr(1, mg, "ZZM")

                                OnLine_X = Val(Mid(mg, ya + 4, 11))
                                OnLine_Y = Val(Mid(mg, yb + 4, 11))
                                OnLine_H = Val(Mid(mg, yc + 4, 11))
                                OnLine_X = BXlong(OnLine_X)
                                OnLine_Y = BYlong(OnLine_Y)
                            Catch ex As Exception
                            End Try

                            If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                            ier = True
                            mgb = "联机成功！"
                        Else
                            ier = True
                            mgb = "数据超长！!"
                        End If

                    ' Above 50 characters the 11-character layout is parsed, but the status always
                    ' reads 数据超长, whether or not the result is zero.
                    Case Else
                        ya = 0
                        yb = 0
                        yc = 0
                        Try
                            ya = InStr(1, mg, "XXM")
                        Catch ex As Exception
                        End Try
                        If ya = 1 Then
                            Try
                                yb = InStr(1, mg, "YYM")
                                yc = InStr(1, mg, "ZZM")

                                OnLine_X = Val(Mid(mg, ya + 4, 11))
                                OnLine_Y = Val(Mid(mg, yb + 4, 11))
                                OnLine_H = Val(Mid(mg, yc + 4, 11))
                                OnLine_X = BXlong(OnLine_X)
                                OnLine_Y = BYlong(OnLine_Y)
                            Catch ex As Exception
                            End Try

                            If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                                mgb = "数据超长！!"
                                GoTo CON4
                            End If
                            ier = True
                            mgb = "数据超长！!"
                        Else
                            ier = True
                            mgb = "数据超长！!"
                        End If

                End Select

            ' 宾得2 accepts the same "i"/"j" acknowledgements as 宾得. Its short records carry two
            ' angles and a length labelled "HHD", "VVD" and "SLM" instead of coordinates.
            Case "宾得2"
                Try
                    mgA = InStr(1, mg, SerialPort1.NewLine)
                Catch ex As Exception
                End Try

                ya = 0
                Try
                    ya = InStr(1, mg, "i" & vbCrLf)
                Catch ex As Exception
                End Try

                If ya >= 1 Then
                    Read_D = ""
                    Exit Sub
                End If
                yb = 0
                Try
                    yb = InStr(1, mg, "j" & vbCrLf)
                Catch ex As Exception
                End Try

                If yb >= 1 Then
                    Read_D = ""
                    Exit Sub
                End If

                Select Case Len(mg)
                    Case Is <= 2
                        mgb = "接收失败！"
                        GoTo CON4
                    Case 3
                        ' A 3-character reply equal to "a" plus CR LF is reported as 配置未连接.
                        If mg = "a" & vbCrLf Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case Is <= 20
                        mgb = "输出过少！"
                        GoTo CON4
                    ' From 21 to 43 characters the record must start with "HHD". Each angle is
                    ' built by joining 8 characters starting 3 after its label with 2 characters
                    ' starting 12 after it. With "HHD" at 1 that joins characters 4 to 11 with 13
                    ' to 14 and drops character 12.
                    Case Is <= 43
                        ya = 0
                        yb = 0
                        yc = 0
                        Try
                            ya = InStr(1, mg, "HHD")
                        Catch ex As Exception
                        End Try

                        Dim AA As Double = 0
                        Dim BB As Double = 0
                        Dim CC As Double = 0
                        If ya = 1 Then
                            Try
                                yb = InStr(1, mg, "VVD")
                                yc = InStr(1, mg, "SLM")

                                BB = Val(Mid(mg, ya + 3, 8) & Mid(mg, ya + 12, 2))
                                AA = Val(Mid(mg, yb + 3, 8) & Mid(mg, yb + 12, 2))
                                ' The length is the 9 characters starting 3 after "SLM", used
                                ' without scaling.
                                CC = Val(Mid(mg, yc + 3, 9))
                            Catch ex As Exception
                            End Try

                            ' These reads from the text boxes sit after the Try, and the angle
                            ' unpacking below runs even when the marker searches found nothing. AA
                            ' and BB then stay 0.
                            PanX = TextBox19.Text
                            PanY = TextBox20.Text
                            xq_H1_yi = TextBox81.Text
                            xq_H2_yi = TextBox82.Text
                            xq_H3_yi = TextBox83.Text

                            ' The "VVD" value (AA) is unpacked as the angle whose sine splits the
                            ' length, and the "HHD" value (BB) as the direction. Both use the
                            ' DDD.MMSS rule, where 123.4530 becomes 123.7583 degrees.
                            xq_V0_du = Int(AA)
                            xq_V0_fen = Int((AA - xq_V0_du) * 100)
                            xq_V0_miao = ((AA - xq_V0_du - xq_V0_fen / 100)) * 10000
                            xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                            xq_H_du = Int(BB)
                            xq_H_fen = Int((BB - xq_H_du) * 100)
                            xq_H_miao = ((BB - xq_H_du - xq_H_fen / 100)) * 10000
                            xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                            OnLine_X = PanX + CC * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                            OnLine_Y = PanY + CC * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                            OnLine_H = xq_H1_yi + xq_H2_yi + CC * Math.Cos(xq_V0_rad) - xq_H3_yi


                            If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                            ier = True
                            mgb = "联机成功！"
                        Else
                            ier = True
                            mgb = "数据超长！!"
                        End If

                    ' From 44 to 46 characters every offset moves one place right: angles from 4
                    ' and 13 after the label, and the length from 4 after "SLM".
                    Case Is <= 46
                        ya = 0
                        yb = 0
                        yc = 0
                        Try
                            ya = InStr(1, mg, "HHD")
                        Catch ex As Exception
                        End Try

                        Dim AA As Double = 0
                        Dim BB As Double = 0
                        Dim CC As Double = 0
                        If ya = 1 Then
                            Try
                                yb = InStr(1, mg, "VVD")
                                yc = InStr(1, mg, "SLM")

                                BB = Val(Mid(mg, ya + 4, 8) & Mid(mg, ya + 13, 2))
                                AA = Val(Mid(mg, yb + 4, 8) & Mid(mg, yb + 13, 2))
                                CC = Val(Mid(mg, yc + 4, 9))
                            Catch ex As Exception
                            End Try

                            PanX = TextBox19.Text
                            PanY = TextBox20.Text
                            xq_H1_yi = TextBox81.Text
                            xq_H2_yi = TextBox82.Text
                            xq_H3_yi = TextBox83.Text

                            xq_V0_du = Int(AA)
                            xq_V0_fen = Int((AA - xq_V0_du) * 100)
                            xq_V0_miao = ((AA - xq_V0_du - xq_V0_fen / 100)) * 10000
                            xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                            xq_H_du = Int(BB)
                            xq_H_fen = Int((BB - xq_H_du) * 100)
                            xq_H_miao = ((BB - xq_H_du - xq_H_fen / 100)) * 10000
                            xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                            OnLine_X = PanX + CC * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                            OnLine_Y = PanY + CC * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                            OnLine_H = xq_H1_yi + xq_H2_yi + CC * Math.Cos(xq_V0_rad) - xq_H3_yi

                            If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                            ier = True
                            mgb = "联机成功！"
                        Else
                            ier = True
                            mgb = "数据超长！!"
                        End If

                    ' Above 46 characters a record starting with "XXM" is read with the
                    ' 11-character coordinate layout and counts as a normal success. Otherwise an
                    ' "HHD" record is read with the 44-to-46 offsets under the 数据超长 text.
                    Case Else
                        ya = 0
                        yb = 0
                        yc = 0
                        Try
                            ya = InStr(1, mg, "XXM")
                        Catch ex As Exception
                        End Try
                        If ya = 1 Then
                            Try
                                yb = InStr(1, mg, "YYM")
                                yc = InStr(1, mg, "ZZM")

                                OnLine_X = Val(Mid(mg, ya + 4, 11))
                                OnLine_Y = Val(Mid(mg, yb + 4, 11))
                                OnLine_H = Val(Mid(mg, yc + 4, 11))
                                OnLine_X = BXlong(OnLine_X)
                                OnLine_Y = BYlong(OnLine_Y)
                            Catch ex As Exception
                            End Try

                            If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                            ier = True
                            mgb = "联机成功！"
                        Else
                            ya = 0
                            yb = 0
                            yc = 0
                            Try
                                ya = InStr(1, mg, "HHD")
                            Catch ex As Exception
                            End Try
                            Dim AA As Double = 0
                            Dim BB As Double = 0
                            Dim CC As Double = 0
                            If ya = 1 Then
                                Try
                                    yb = InStr(1, mg, "VVD")
                                    yc = InStr(1, mg, "SLM")

                                    BB = Val(Mid(mg, ya + 4, 8) & Mid(mg, ya + 13, 2))
                                    AA = Val(Mid(mg, yb + 4, 8) & Mid(mg, yb + 13, 2))
                                    CC = Val(Mid(mg, yc + 4, 9))
                                Catch ex As Exception
                                End Try

                                PanX = TextBox19.Text
                                PanY = TextBox20.Text
                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(AA)
                                xq_V0_fen = Int((AA - xq_V0_du) * 100)
                                xq_V0_miao = ((AA - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(BB)
                                xq_H_fen = Int((BB - xq_H_du) * 100)
                                xq_H_miao = ((BB - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + CC * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + CC * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + CC * Math.Cos(xq_V0_rad) - xq_H3_yi
                                If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                                    mgb = "数据超长！!"
                                    GoTo CON4
                                End If
                                ier = True
                                mgb = "数据超长！!"
                            Else
                                ier = True
                                mgb = "数据超长！!"
                            End If
                        End If

                End Select


            ' 南方 uses the handshake of the 拓普康 branch. It has no angle formats; short replies that
            ' are not exact codes are reported as a mode error.
            Case "南方"
                Try
                    dct = InStr(1, Read_D, sd1)
                Catch ex As Exception
                End Try

                If dct > 0 Then
                    Timer1.Enabled = False
                    TickCount = 0
                    Read_M += 1
                    Select Case Read_M
                        Case 1
                            Try
                                ByteOut = "C067" + Chr(3) + Chr(13) + Chr(10)
                                SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                                mgb = "正在测量.."
                            Catch ex As Exception
                                Exit Select
                            End Try
                            GoTo CON4
                        Case 2
                            mgb = "正在接收.."
                            GoTo CON4
                        Case Else
                            mgb = "应答超出.."
                            GoTo CON4
                    End Select
                End If

                Select Case Len(mg)
                    Case Is <= 2
                        If mg = vbCrLf Then
                            mg = ""
                            Read_D = ""
                            Exit Sub
                        Else
                            mgb = "接收失败！"
                        End If
                    ' A 3-character reply is a failure sent to CON4. The 1- and 2-character case
                    ' above instead only sets the text.
                    Case Is <= 3
                        mgb = "接收失败！"
                        GoTo CON4
                    Case 7
                        If mg = "C067" + Chr(3) + Chr(13) + Chr(10) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case 9
                        If mg = "Z64088" + Chr(3) + Chr(13) + Chr(10) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    ' Lengths 4 to 6, 8 and 10 to 32 are reported as a mode error (模式错误) through
                    ' CON4.
                    Case Is <= 32
                        mgb = "模式错误！"
                        GoTo CON4
                    ' From 33 to 46 characters, three 9-character fields after "U" are read,
                    ' scaled by 1/1000, with X and Y through Xlong and Ylong.
                    Case Is <= 46
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 9)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 10, 9)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 19, 9)) / 1000
                                OnLine_X = Xlong(OnLine_X)
                                OnLine_Y = Ylong(OnLine_Y)
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                    ' For 47 or 48 characters the fields after "U" are 11, 10 and 9 characters
                    ' wide. With "U" at 1, X is read from 2 to 12, Y from 13 to 22 and H from 23
                    ' to 31. X is passed through NXlong and Y through BYlong.
                    Case Is <= 48
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 11)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 12, 10)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 22, 9)) / 1000
                                OnLine_X = NXlong(OnLine_X)
                                OnLine_Y = BYlong(OnLine_Y)
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                    ' From 49 to 53 characters, three 12-character fields follow "U", scaled by
                    ' 1/1000 and used as read.
                    Case Is <= 53
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 12)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 13, 12)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 25, 12)) / 1000
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                    ' From 54 to 57 characters, three 13-character fields follow "/", scaled by
                    ' 1/10000.
                    Case Is <= 57
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "/")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 13)) / 10000
                                OnLine_Y = Val(Mid(mg, bnd + 14, 13)) / 10000
                                OnLine_H = Val(Mid(mg, bnd + 27, 13)) / 10000
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                    ' Above 57 characters the 9-character "U" layout is parsed, with a 数据超长 status
                    ' even when it succeeds.
                    Case Else
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 9)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 10, 9)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 19, 9)) / 1000
                                OnLine_X = Xlong(OnLine_X)
                                OnLine_Y = Ylong(OnLine_Y)
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "数据超长！！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "数据超长！！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                End Select

            ' 南方2 combines the 南方 handshake and codes with the angle records of the 拓普康2 branch,
            ' plus the 47- and 48-character "U" layout.
            Case "南方2"
                Try
                    dct = InStr(1, Read_D, sd1)
                Catch ex As Exception
                End Try

                If dct > 0 Then
                    Timer1.Enabled = False
                    TickCount = 0
                    Read_M += 1
                    Select Case Read_M
                        Case 1
                            Try
                                ByteOut = "C067" + Chr(3) + Chr(13) + Chr(10)
                                SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                                mgb = "正在测量.."
                            Catch ex As Exception
                                Exit Select
                            End Try
                            GoTo CON4
                        Case 2
                            mgb = "正在接收.."
                            GoTo CON4
                        Case Else
                            mgb = "应答超出.."
                            GoTo CON4
                    End Select
                End If
                Select Case Len(mg)
                    Case Is <= 2
                        If mg = vbCrLf Then
                            mg = ""
                            Read_D = ""
                            Exit Sub
                        Else
                            mgb = "接收失败！"
                        End If
                    Case Is <= 3
                        mgb = "接收失败！"
                        GoTo CON4
                    Case 7
                        If mg = "C067" + Chr(3) + Chr(13) + Chr(10) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case 9
                        If mg = "Z34093" + Chr(3) + Chr(13) + Chr(10) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    ' Lengths 4 to 6, 8 and 10 to 32 are read as a "<" angle record. As in 拓普康2, a
                    ' non-zero result is still not a success (ier False, 模式错误), though sd2 is
                    ' written back.
                    Case Is <= 32
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            yb = InStr(1, mg, "<")
                            If yb > 0 Then
                                xq_V0_yi = Val(Mid(mg, yb + 1, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, yb + 9, 7)) / 10000
                                ya = InStr(1, mg, "d")
                                xq_S_yi = Val(Mid(mg, ya + 1, 25 - ya)) / 1000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "模式错误！"
                            GoTo CON4
                        Else
                            ier = False
                            mgb = "模式错误！"
                            Try
                                ByteOut = sd2
                                SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                            Catch ex As Exception
                            End Try
                            Try
                                If TextBox82.Text = 0 Then
                                    MessageBox.Show("请设置测站和仪器高!")
                                End If
                            Catch ex As Exception
                            End Try
                        End If

                    ' From 33 to 46 characters the 9-character "U" layout applies.
                    Case Is <= 46
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 9)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 10, 9)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 19, 9)) / 1000
                                OnLine_X = Xlong(OnLine_X)
                                OnLine_Y = Ylong(OnLine_Y)
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                    ' For 47 or 48 characters the 11/10/9 "U" layout of the 南方 branch applies,
                    ' with NXlong for X and BYlong for Y.
                    Case Is <= 48
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 11)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 12, 10)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 22, 9)) / 1000
                                OnLine_X = NXlong(OnLine_X)
                                OnLine_Y = BYlong(OnLine_Y)
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                    ' From 49 to 51 characters a "?" record is read and turned into coordinates
                    ' with the station in TextBox19 and TextBox20.
                    Case Is <= 51
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "?")
                            If bnd > 0 Then
                                xq_S_yi = Val(Mid(mg, bnd + 2, 8)) / 1000
                                xq_V0_yi = Val(Mid(mg, bnd + 11, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, bnd + 19, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi

                            End If
                        Catch ex As Exception
                        End Try

                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                        Try
                            If TextBox82.Text = 0 Then
                                MessageBox.Show("请设置测站和仪器高!")
                            End If
                        Catch ex As Exception
                        End Try

                    ' From 52 to 53 characters the 12-character "U" layout applies.
                    Case Is <= 53
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 12)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 13, 12)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 25, 12)) / 1000
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                    ' From 54 to 57 characters the 13-character "/" layout applies, scaled by
                    ' 1/10000.
                    Case Is <= 57
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "/")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 13)) / 10000
                                OnLine_Y = Val(Mid(mg, bnd + 14, 13)) / 10000
                                OnLine_H = Val(Mid(mg, bnd + 27, 13)) / 10000
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                    ' From 58 to 60 characters a "(" record is read, with the length scaled by
                    ' 1/10000.
                    Case Is <= 60
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "(")
                            If bnd > 0 Then
                                xq_S_yi = Val(Mid(mg, bnd + 2, 9)) / 10000
                                xq_V0_yi = Val(Mid(mg, bnd + 12, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, bnd + 20, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                        Try
                            If TextBox82.Text = 0 Then
                                MessageBox.Show("请设置测站和仪器高!")
                            End If
                        Catch ex As Exception
                        End Try

                    ' Above 60 characters the "?" layout is parsed, with a 数据超长 status even on
                    ' success.
                    Case Else
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "?")
                            If bnd > 0 Then
                                xq_S_yi = Val(Mid(mg, bnd + 2, 8)) / 1000
                                xq_V0_yi = Val(Mid(mg, bnd + 11, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, bnd + 19, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "数据超长！！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "数据超长！！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                        Try
                            If TextBox82.Text = 0 Then
                                MessageBox.Show("请设置测站和仪器高!")
                            End If
                        Catch ex As Exception
                        End Try
                End Select

            ' 尼康 uses its own handshake marker and labelled fields "SD:", "HA#" and "VA#".
            ' NK_online records that a point has already been read in this session.
            Case "尼康"
                ' sd1 is a local, so replacing it here affects only this call. It is not used
                ' again for writing in this branch.
                sd1 = Chr(1) + "TR" + Chr(6)
                Try
                    dct = InStr(1, Read_D, sd1)
                Catch ex As Exception
                End Try

                ' On the first marker seen, the handler waits 2 seconds, writes ByteOut to the
                ' port and reports that measuring is under way. A later marker, once NK_online is
                ' True, returns without clearing Read_D, so the marker stays in the buffer and the
                ' next chunk is appended to it.
                If dct > 0 Then
                    Read_M += 1
                    If Read_M = 1 Then
                        System.Threading.Thread.Sleep(2000)
                        ByteOut = ""
                        Try
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                        mgb = "正在测量..."
                        GoTo CON4
                    Else
                        If NK_online = True Then
                            mg = ""
                            Exit Sub
                        End If
                    End If
                End If

                Select Case Len(mg)
                    Case Is <= 2
                        If mg = vbCrLf Then
                            mg = ""
                            Read_D = ""
                            Exit Sub
                        Else
                            mgb = "接收失败！"
                        End If
                    ' A 7- to 9-character reply containing "TR" means measuring is still in
                    ' progress. Other replies of these lengths are failures.
                    Case 7, 8, 9
                        sdd = 0
                        Try
                            sdd = InStr(1, mg, "TR")
                        Catch ex As Exception
                        End Try
                        If sdd > 0 Then
                            mgb = "正在测量..."
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    Case 13
                        If mg = "" Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    ' Any other reply of 13 characters or fewer, apart from 1, 2 and 7 to 9, is a
                    ' failure.
                    Case Is <= 13
                        mgb = "接收失败！"
                        GoTo CON4
                    ' Above 13 characters the length follows "SD:" as 9 characters scaled by
                    ' 1/10000: Val("001234567") / 10000 = 123.4567. Each angle is 9 characters
                    ' after its label scaled by 1/100000, so "003000000" gives 30.0000.
                    Case Is > 13
                        Try
                            sdd = 0
                            sdd = InStr(1, mg, "SD:")
                            If sdd > 0 Then
                                xq_S_yi = Val(Mid(mg, sdd + 3, 9)) / 10000
                            End If

                            yb = InStr(1, mg, "HA#")
                            If yb > 0 Then
                                ' The "HA#" value is stored in xq_V0_rad and the "VA#" value in
                                ' xq_H_rad. Both are still packed DDD.MMSS numbers until the
                                ' unpacking lines below convert them to radians.
                                xq_V0_rad = Val(Mid(mg, yb + 3, 9)) / 100000
                            End If

                            yc = InStr(1, mg, "VA#")
                            If yc > 0 Then
                                xq_H_rad = Val(Mid(mg, yc + 3, 9)) / 100000
                            End If
                            PanX = TextBox19.Text
                            PanY = TextBox20.Text

                            xq_H1_yi = TextBox81.Text
                            xq_H2_yi = TextBox82.Text
                            xq_H3_yi = TextBox83.Text

                            xq_H_du = Int(xq_H_rad)
                            xq_H_fen = Int((xq_H_rad - xq_H_du) * 100)
                            xq_H_miao = ((xq_H_rad - xq_H_du - xq_H_fen / 100)) * 10000
                            xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                            xq_V0_du = Int(xq_V0_rad)
                            xq_V0_fen = Int((xq_V0_rad - xq_V0_du) * 100)
                            xq_V0_miao = ((xq_V0_rad - xq_V0_du - xq_V0_fen / 100)) * 10000
                            xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                            ' Here the "VA#" angle supplies the sine that splits the length and
                            ' the cosine used for height. The "HA#" angle gives the direction in
                            ' the X/Y plane.
                            OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_H_rad)) * Math.Cos(xq_V0_rad)
                            OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_H_rad)) * Math.Sin(xq_V0_rad)
                            OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_H_rad) - xq_H3_yi
                        Catch ex As Exception
                        End Try

                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        ' Setting NK_online makes the handshake code above ignore later markers.
                        ' ByteOut is written once more after the reading.
                        NK_online = True
                        Try
                            ByteOut = ""
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                    Case Else
                        ier = True
                        mgb = "数据超长！!"
                End Select
            ' 中纬 uses the 徕卡 length classes and "81../82../83.." fields unchanged, except that for
            ' 61 to 255 characters ier is set inside the Try.
            Case "中纬"
                Try
                    mgA = InStr(1, mg, SerialPort1.NewLine)
                Catch ex As Exception
                End Try

                Select Case Len(mg)

                    Case Is <= 3
                        mgb = "接收失败！"
                        GoTo CON4

                    Case 6
                        If mg = "W127" & vbCrLf Then
                            mgb = "测量错误！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    Case 7
                        If mg = "@E139" & vbCrLf Or mg = "@W100" & vbCrLf Then
                            mgb = "测量错误！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    Case 37
                        If mg = "GET/M/WI21/WI22/WI32/WI81/WI82/WI83" & vbCrLf Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    Case Is <= 60
                        mgb = "输出过少！"
                        GoTo CON4

                    Case Is < 140
                        Try
                            ya = InStr(1, mg, "81..")
                            yb = InStr(1, mg, "82..")
                            yc = InStr(1, mg, "83..")
                            If yb - ya = 24 Then
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 17)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 17)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 17)) / 1000
                                End If
                            Else
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 9)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 9)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 9)) / 1000
                                End If
                            End If

                            If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                            ' Because ier is set inside the Try here, an exception while reading
                            ' the fields leaves it False and the reply goes to CON3 without
                            ' updating the form.
                            ier = True
                            mgb = "联机成功！"
                        Catch ex As Exception
                        End Try

                    ' From 140 to 255 characters, a spacing of 16 between "81.." and "82.."
                    ' selects 9-character fields; any other spacing selects 17-character fields.
                    Case Is <= 255
                        Try
                            ya = InStr(1, mg, "81..")
                            yb = InStr(1, mg, "82..")
                            yc = InStr(1, mg, "83..")
                            If yb - ya = 16 Then
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 9)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 9)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 9)) / 1000
                                End If
                            Else
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 17)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 17)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 17)) / 1000
                                End If
                            End If
                            If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                            ier = True
                            mgb = "联机成功！!"
                        Catch ex As Exception
                        End Try

                    ' Above 255 characters at least one marker is required, and success is
                    ' reported with the 数据超长 text.
                    Case Else
                        ya = InStr(1, mg, "81..")
                        yb = InStr(1, mg, "82..")
                        yc = InStr(1, mg, "83..")
                        If ya > 0 Or yb > 0 Or yc > 0 Then
                            If yb - ya = 16 Then
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 9)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 9)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 9)) / 1000
                                End If
                            Else
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 17)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 17)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 17)) / 1000
                                End If
                            End If
                            If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                        ier = True
                        mgb = "数据超长！!"
                End Select

            ' 三鼎 follows exactly the same rules as the 中纬 branch.
            Case "三鼎"
                Try
                    mgA = InStr(1, mg, SerialPort1.NewLine)
                Catch ex As Exception
                End Try

                Select Case Len(mg)

                    Case Is <= 3
                        mgb = "接收失败！"
                        GoTo CON4

                    Case 6
                        If mg = "W127" & vbCrLf Then
                            mgb = "测量错误！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    Case 7
                        If mg = "@E139" & vbCrLf Or mg = "@W100" & vbCrLf Then
                            mgb = "测量错误！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    Case 37
                        If mg = "GET/M/WI21/WI22/WI32/WI81/WI82/WI83" & vbCrLf Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    Case Is <= 60
                        mgb = "输出过少！"
                        GoTo CON4

                    ' 61 to 139 characters: 17-character fields when "82.." is 24 positions after
                    ' "81..", otherwise 9-character fields. "81.." feeds OnLine_Y and "82.." feeds
                    ' OnLine_X.
                    Case Is < 140
                        Try
                            ya = InStr(1, mg, "81..")
                            yb = InStr(1, mg, "82..")
                            yc = InStr(1, mg, "83..")
                            If yb - ya = 24 Then
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 17)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 17)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 17)) / 1000
                                End If
                            Else
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 9)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 9)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 9)) / 1000
                                End If
                            End If

                            If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                            ier = True
                            mgb = "联机成功！"
                        Catch ex As Exception
                        End Try

                    Case Is <= 255
                        Try
                            ya = InStr(1, mg, "81..")
                            yb = InStr(1, mg, "82..")
                            yc = InStr(1, mg, "83..")
                            If yb - ya = 16 Then
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 9)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 9)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 9)) / 1000
                                End If
                            Else
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 17)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 17)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 17)) / 1000
                                End If
                            End If
                            If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                            ier = True
                            mgb = "联机成功！!"
                        Catch ex As Exception
                        End Try

                    Case Else
                        ya = InStr(1, mg, "81..")
                        yb = InStr(1, mg, "82..")
                        yc = InStr(1, mg, "83..")
                        If ya > 0 Or yb > 0 Or yc > 0 Then
                            If yb - ya = 16 Then
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 9)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 9)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 9)) / 1000
                                End If
                            Else
                                If ya > 0 Then
                                    OnLine_Y = Val(Mid(mg, ya + 6, 17)) / 1000
                                End If
                                If yb > 0 Then
                                    OnLine_X = Val(Mid(mg, yb + 6, 17)) / 1000
                                End If
                                If yc > 0 Then
                                    OnLine_H = Val(Mid(mg, yc + 6, 17)) / 1000
                                End If
                            End If
                            If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                mgb = "接收空记录！"
                                GoTo CON4
                            End If
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                        ier = True
                        mgb = "数据超长！!"
                End Select

            ' 科维 uses the same handshake as 拓普康 but sends and expects its codes without a trailing
            ' CR LF. The framing test for it at the top accepts Chr(3)-terminated buffers.
            Case "科维"
                Try
                    dct = InStr(1, Read_D, sd1)
                Catch ex As Exception
                End Try


                If dct > 0 Then
                    Timer1.Enabled = False
                    TickCount = 0
                    Read_M += 1
                    Select Case Read_M
                        Case 1
                            Try
                                ' The measure request ends with Chr(3) only, so it is 5 characters
                                ' long.
                                ByteOut = "C067" + Chr(3)
                                SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                                mgb = "正在测量.."
                            Catch ex As Exception
                                Exit Select
                            End Try
                            GoTo CON4
                        Case 2
                            mgb = "正在接收.."
                            GoTo CON4
                        Case Else
                            mgb = "应答超出.."
                            GoTo CON4
                    End Select
                End If

                Select Case Len(mg)
                    Case Is <= 2
                        If mg = vbCrLf Then
                            mg = ""
                            Read_D = ""
                            Exit Sub
                        Else
                            mgb = "接收失败！"
                        End If
                    Case 7
                        ' The 7-character clause compares against the 5-character request text,
                        ' and the 9-character clause against a 7-character code. Neither string
                        ' has the length its clause selects.
                        If mg = "C067" + Chr(3) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case 9
                        If mg = "Z35092" + Chr(3) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    ' Lengths 3 to 6, 8 and 10 to 32 are read as a "<" angle record. All zero is
                    ' an empty record through CON4; otherwise ier is False with 模式错误 and sd2 is
                    ' written back.
                    Case Is <= 32
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            yb = InStr(1, mg, "<")
                            If yb > 0 Then
                                xq_V0_yi = Val(Mid(mg, yb + 1, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, yb + 9, 7)) / 10000
                                ya = InStr(1, mg, "d")
                                xq_S_yi = Val(Mid(mg, ya + 1, 25 - ya)) / 1000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text
                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi

                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        Else
                            ier = False
                            mgb = "模式错误！"
                            Try
                                ByteOut = sd2
                                SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                            Catch ex As Exception
                            End Try
                            Try
                                If TextBox82.Text = 0 Then
                                    MessageBox.Show("请设置测站和仪器高!")
                                End If
                            Catch ex As Exception
                            End Try
                        End If

                    ' From 33 to 48 characters the 9-character "U" layout applies, with X and Y
                    ' through Xlong and Ylong.
                    Case Is <= 48
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 9)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 10, 9)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 19, 9)) / 1000
                                OnLine_X = Xlong(OnLine_X)
                                OnLine_Y = Ylong(OnLine_Y)
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                    ' From 49 to 51 characters a "?" record is read. On success this branch writes
                    ' sd1, without CR LF, back to the port rather than sd2.
                    Case Is <= 51
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "?")
                            If bnd > 0 Then
                                xq_S_yi = Val(Mid(mg, bnd + 2, 8)) / 1000
                                xq_V0_yi = Val(Mid(mg, bnd + 11, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, bnd + 19, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi

                            End If
                        Catch ex As Exception
                        End Try

                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd1
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                        Try
                            If TextBox82.Text = 0 Then
                                MessageBox.Show("请设置测站和仪器高!")
                            End If
                        Catch ex As Exception
                        End Try

                    ' From 52 to 53 characters the 12-character "U" layout applies, and sd2 is
                    ' written back.
                    Case Is <= 53
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 12)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 13, 12)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 25, 12)) / 1000
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                    ' From 54 to 57 characters the 13-character "/" layout applies, scaled by
                    ' 1/10000.
                    Case Is <= 57
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "/")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 13)) / 10000
                                OnLine_Y = Val(Mid(mg, bnd + 14, 13)) / 10000
                                OnLine_H = Val(Mid(mg, bnd + 27, 13)) / 10000
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                    ' From 58 to 60 characters a "(" record is read, and sd2 is written back on
                    ' success.
                    Case Is <= 60
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "(")
                            If bnd > 0 Then
                                xq_S_yi = Val(Mid(mg, bnd + 2, 9)) / 10000
                                xq_V0_yi = Val(Mid(mg, bnd + 12, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, bnd + 20, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi
                            End If
                        Catch ex As Exception
                        End Try

                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                        Try
                            If TextBox82.Text = 0 Then
                                MessageBox.Show("请设置测站和仪器高!")
                            End If
                        Catch ex As Exception
                        End Try

                    ' Above 60 characters the "?" layout is parsed under the 数据超长 text, and sd1 is
                    ' written back as in the 49-to-51 case.
                    Case Else
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "?")
                            If bnd > 0 Then
                                xq_S_yi = Val(Mid(mg, bnd + 2, 8)) / 1000
                                xq_V0_yi = Val(Mid(mg, bnd + 11, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, bnd + 19, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "数据超长！！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "数据超长！！"
                        Try
                            ByteOut = sd1
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                        Try
                            If TextBox82.Text = 0 Then
                                MessageBox.Show("请设置测站和仪器高!")
                            End If
                        Catch ex As Exception
                        End Try
                End Select


            ' No reply format is handled for 蔡司 or 天宝. Every reply is reported as a receive
            ' failure and re-enables the step's button through CON4.
            Case "蔡司"
                mgb = "接收失败！"
                GoTo CON4

            Case "天宝"
                mgb = "接收失败！"
                GoTo CON4

            ' 苏一光 replies are comma-separated records holding a height term, a length and two
            ' angles. A NewLine at position 3 is reported as 配置未连接 first.
            Case "苏一光"
                Try
                    mgA = InStr(1, mg, SerialPort1.NewLine)
                Catch ex As Exception
                End Try

                If mgA = 3 Then
                    mgb = "配置未连接！"
                    GoTo CON4
                End If

                Select Case Len(mg)
                    Case Is < 3
                        mgb = "接收失败！"
                        GoTo CON4

                    Case 4
                        ' A 4-character reply equal to "Ea" plus CR LF is reported as 配置未连接.
                        If mg = "Ea" & vbCrLf Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case Is <= 9
                        mgb = "输出过少！"
                        GoTo CON4
                    Case Is > 10
                        Try
                            Dim myPosi(10) As Integer
                            Dim myCurrentPosi As Integer = 0
                            For i = 1 To Len(mg)
                                If Mid(mg, i, 1) = "," Then
                                    myCurrentPosi += 1
                                    myPosi(myCurrentPosi) = i
                                End If
                            Next

                            ' xq_H3_yi starts from TextBox83 and is replaced by the field after
                            ' comma 2 when the record has six or seven commas.
                            xq_H3_yi = TextBox83.Text

                            ' With six commas the fields are: after comma 2 the height term, after
                            ' comma 4 the length, after comma 5 the angle whose sine splits the
                            ' length, and after comma 6 the direction, running to two characters
                            ' before the end. The strings are converted to Double implicitly.
                            If myCurrentPosi = 6 Then
                                xq_H3_yi = Mid(mg, myPosi(2) + 1, myPosi(3) - myPosi(2) - 1)
                                xq_S_yi = Mid(mg, myPosi(4) + 1, myPosi(5) - myPosi(4) - 1)
                                xq_V0_yi = Mid(mg, myPosi(5) + 1, myPosi(6) - myPosi(5) - 1)
                                xq_H_yi = Mid(mg, myPosi(6) + 1, Len(mg) - myPosi(6) - 2)
                            End If

                            ' With seven commas the direction ends at comma 7. Any other comma
                            ' count leaves all four values as set before, so a record with a
                            ' different layout is computed from zeros and TextBox83.
                            If myCurrentPosi = 7 Then
                                xq_H3_yi = Mid(mg, myPosi(2) + 1, myPosi(3) - myPosi(2) - 1)
                                xq_S_yi = Mid(mg, myPosi(4) + 1, myPosi(5) - myPosi(4) - 1)
                                xq_V0_yi = Mid(mg, myPosi(5) + 1, myPosi(6) - myPosi(5) - 1)
                                xq_H_yi = Mid(mg, myPosi(6) + 1, myPosi(7) - myPosi(6) - 1)
                            End If


                            PanX = TextBox19.Text
                            PanY = TextBox20.Text
                            xq_H1_yi = TextBox81.Text
                            xq_H2_yi = TextBox82.Text

                            ' Both angles are unpacked from DDD.MMSS the same way as in the other
                            ' branches. A length of 0 yields X = PanX, Y = PanY, and a height from
                            ' the three height terms.
                            xq_V0_du = Int(xq_V0_yi)
                            xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                            xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                            xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                            xq_H_du = Int(xq_H_yi)
                            xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                            xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                            xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                            OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                            OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                            OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi

                        Catch ex As Exception
                        End Try

                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If

                        ier = True
                        mgb = "联机成功！"
                    ' Only a 10-character reply reaches this clause. It sets ier True under the
                    ' 数据超长 text without parsing.
                    Case Else
                        ier = True
                        mgb = "数据超长！!"
                End Select

            ' 博飞 matches the 拓普康2 branch except that the "(" record is accepted up to 62
            ' characters instead of 60.
            Case "博飞"
                Try
                    dct = InStr(1, Read_D, sd1)
                Catch ex As Exception
                End Try

                If dct > 0 Then
                    Timer1.Enabled = False
                    TickCount = 0
                    Read_M += 1
                    Select Case Read_M
                        Case 1
                            Try
                                ByteOut = "C067" + Chr(3) + Chr(13) + Chr(10)
                                SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                                mgb = "正在测量.."
                            Catch ex As Exception
                                Exit Select
                            End Try
                            GoTo CON4
                        Case 2
                            mgb = "正在接收.."
                            GoTo CON4
                        Case Else
                            mgb = "应答超出.."
                            GoTo CON4
                    End Select
                End If

                Select Case Len(mg)
                    Case Is <= 2
                        If mg = vbCrLf Then
                            mg = ""
                            Read_D = ""
                            Exit Sub
                        Else
                            mgb = "接收失败！"
                        End If
                    Case Is <= 3
                        mgb = "接收失败！"
                        GoTo CON4
                    Case 7
                        If mg = "C067" + Chr(3) + Chr(13) + Chr(10) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case 9
                        If mg = "Z34093" + Chr(3) + Chr(13) + Chr(10) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    ' Lengths 4 to 6, 8 and 10 to 32 hold a "<" record. It is never a success: ier
                    ' stays False even when coordinates are computed.
                    Case Is <= 32
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            yb = InStr(1, mg, "<")
                            If yb > 0 Then
                                xq_V0_yi = Val(Mid(mg, yb + 1, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, yb + 9, 7)) / 10000
                                ya = InStr(1, mg, "d")
                                xq_S_yi = Val(Mid(mg, ya + 1, 25 - ya)) / 1000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text
                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        Else
                            ier = False
                            mgb = "模式错误！"
                            Try
                                ByteOut = sd2
                                SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                            Catch ex As Exception
                            End Try
                            Try
                                If TextBox82.Text = 0 Then
                                    MessageBox.Show("请设置测站和仪器高!")
                                End If
                            Catch ex As Exception
                            End Try
                        End If

                    ' From 33 to 48 characters the 9-character "U" layout applies.
                    Case Is <= 48
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 9)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 10, 9)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 19, 9)) / 1000
                                OnLine_X = Xlong(OnLine_X)
                                OnLine_Y = Ylong(OnLine_Y)
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                    ' From 49 to 51 characters a "?" record is read and turned into coordinates.
                    Case Is <= 51
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "?")
                            If bnd > 0 Then
                                xq_S_yi = Val(Mid(mg, bnd + 2, 8)) / 1000
                                xq_V0_yi = Val(Mid(mg, bnd + 11, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, bnd + 19, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi

                            End If
                        Catch ex As Exception
                        End Try

                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                        Try
                            If TextBox82.Text = 0 Then
                                MessageBox.Show("请设置测站和仪器高!")
                            End If
                        Catch ex As Exception
                        End Try

                    ' From 52 to 53 characters the 12-character "U" layout applies.
                    Case Is <= 53
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "U")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 12)) / 1000
                                OnLine_Y = Val(Mid(mg, bnd + 13, 12)) / 1000
                                OnLine_H = Val(Mid(mg, bnd + 25, 12)) / 1000
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                    ' From 54 to 57 characters the 13-character "/" layout applies.
                    Case Is <= 57
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "/")
                            If bnd > 0 Then
                                OnLine_X = Val(Mid(mg, bnd + 1, 13)) / 10000
                                OnLine_Y = Val(Mid(mg, bnd + 14, 13)) / 10000
                                OnLine_H = Val(Mid(mg, bnd + 27, 13)) / 10000
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                    ' From 58 to 62 characters a "(" record is read, with the length scaled by
                    ' 1/10000.
                    Case Is <= 62
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "(")
                            If bnd > 0 Then
                                xq_S_yi = Val(Mid(mg, bnd + 2, 9)) / 10000
                                xq_V0_yi = Val(Mid(mg, bnd + 12, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, bnd + 20, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try

                        Try
                            If TextBox82.Text = 0 Then
                                MessageBox.Show("请设置测站和仪器高!")
                            End If
                        Catch ex As Exception
                        End Try
                    ' Above 62 characters the "?" layout is parsed under the 数据超长 text.
                    Case Else
                        Timer1.Enabled = False
                        TickCount = 0
                        Try
                            bnd = 0
                            bnd = InStr(1, mg, "?")
                            If bnd > 0 Then
                                xq_S_yi = Val(Mid(mg, bnd + 2, 8)) / 1000
                                xq_V0_yi = Val(Mid(mg, bnd + 11, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, bnd + 19, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_V0_du = Int(xq_V0_yi)
                                xq_V0_fen = Int((xq_V0_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_V0_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                xq_H_du = Int(xq_H_yi)
                                xq_H_fen = Int((xq_H_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_H_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Cos(xq_H_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_V0_rad)) * Math.Sin(xq_H_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_V0_rad) - xq_H3_yi
                            End If
                        Catch ex As Exception
                        End Try
                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "数据超长！！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "数据超长！！"
                        Try
                            ByteOut = sd2
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                        Try
                            If TextBox82.Text = 0 Then
                                MessageBox.Show("请设置测站和仪器高!")
                            End If
                        Catch ex As Exception
                        End Try

                End Select

            ' 博飞2 replies start with "RD" and carry a length and two angles. Completeness was
            ' already decided by the header-plus-CR framing test.
            Case "博飞2"
                Select Case Len(mg)
                    Case 4
                        ' A reply equal to Chr(2) "RD" CR is reported as 配置未连接. Case 4 must stay
                        ' ahead of the "< 20" clause, which would otherwise take it.
                        If mg = Chr(2) + "RD" + Chr(13) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case Is < 20
                        mgb = "输出过少！"
                        GoTo CON4
                    ' From 20 to 39 characters, the fields after "RD" are a 7-character length
                    ' scaled by 1/1000, then two 7-character angles scaled by 1/10000. With "RD"
                    ' at 2 the fields are characters 4 to 10, 11 to 17 and 18 to 24, and "0100000"
                    ' gives a length of 100.
                    Case Is < 40
                        Try
                            ya = 0
                            ya = InStr(1, mg, "RD")
                            If ya > 0 Then
                                xq_S_yi = Val(Mid(mg, ya + 2, 7)) / 1000
                                xq_V0_yi = Val(Mid(mg, ya + 9, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, ya + 16, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                ' The first angle (read into xq_V0_yi) is unpacked into xq_H_rad
                                ' and the second into xq_V0_rad. In the formulas below the first
                                ' therefore gives the sine that splits the length and the height
                                ' cosine, and the second the direction.
                                xq_H_du = Int(xq_V0_yi)
                                xq_H_fen = Int((xq_V0_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_V0_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                xq_V0_du = Int(xq_H_yi)
                                xq_V0_fen = Int((xq_H_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_H_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_H_rad)) * Math.Cos(xq_V0_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_H_rad)) * Math.Sin(xq_V0_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_H_rad) - xq_H3_yi
                                ' An all-zero result is reported as a distance failure (测距失败)
                                ' through CON4. If "RD" is missing, nothing is set and the reply
                                ' reaches CON3 with ier False.
                                If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                    mgb = "测距失败！"
                                    GoTo CON4
                                End If
                                ier = True
                                mgb = "联机成功！"
                            End If
                        Catch ex As Exception
                        End Try
                    ' 40 characters or more are parsed the same way under the 数据超长 text.
                    Case Else
                        Try
                            ya = 0
                            ya = InStr(1, mg, "RD")
                            If ya > 0 Then
                                xq_S_yi = Val(Mid(mg, ya + 2, 7)) / 1000
                                xq_V0_yi = Val(Mid(mg, ya + 9, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, ya + 16, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_H_du = Int(xq_V0_yi)
                                xq_H_fen = Int((xq_V0_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_V0_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                xq_V0_du = Int(xq_H_yi)
                                xq_V0_fen = Int((xq_H_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_H_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_H_rad)) * Math.Cos(xq_V0_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_H_rad)) * Math.Sin(xq_V0_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_H_rad) - xq_H3_yi
                                If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                    mgb = "数据超长！!"
                                    GoTo CON4
                                End If
                                ier = True
                                mgb = "数据超长！!"
                            End If
                        Catch ex As Exception
                        End Try
                End Select


            ' 瑞得 follows exactly the same handshake, length classes and "SD:/HA#/VA#" parsing as
            ' the 尼康 branch, and shares the NK_online flag with it.
            Case "瑞得"

                sd1 = Chr(1) + "TR" + Chr(6)
                Try
                    dct = InStr(1, Read_D, sd1)
                Catch ex As Exception
                End Try

                If dct > 0 Then
                    Read_M += 1
                    If Read_M = 1 Then
                        System.Threading.Thread.Sleep(2000)
                        ByteOut = ""
                        Try
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                        mgb = "正在测量..."
                        GoTo CON4
                    Else
                        If NK_online = True Then
                            mg = ""
                            Exit Sub
                        End If
                    End If
                End If

                Select Case Len(mg)
                    Case Is <= 2
                        If mg = vbCrLf Then
                            mg = ""
                            Read_D = ""
                            Exit Sub
                        Else
                            mgb = "接收失败！"
                        End If
                    Case 7, 8, 9
                        sdd = 0
                        Try
                            sdd = InStr(1, mg, "TR")
                        Catch ex As Exception
                        End Try
                        If sdd > 0 Then
                            mgb = "正在测量..."
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    Case 13
                        If mg = "" Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If

                    Case Is <= 13
                        mgb = "接收失败！"
                        GoTo CON4
                    Case Is > 13
                        Try
                            sdd = 0
                            sdd = InStr(1, mg, "SD:")
                            If sdd > 0 Then
                                ' The length is 9 characters after "SD:" scaled by 1/10000. The
                                ' two angles are 9 characters after "HA#" and "VA#" scaled by
                                ' 1/100000.
                                xq_S_yi = Val(Mid(mg, sdd + 3, 9)) / 10000
                            End If

                            yb = InStr(1, mg, "HA#")
                            If yb > 0 Then
                                xq_V0_rad = Val(Mid(mg, yb + 3, 9)) / 100000
                            End If

                            yc = InStr(1, mg, "VA#")
                            If yc > 0 Then
                                xq_H_rad = Val(Mid(mg, yc + 3, 9)) / 100000
                            End If
                            PanX = TextBox19.Text
                            PanY = TextBox20.Text

                            xq_H1_yi = TextBox81.Text
                            xq_H2_yi = TextBox82.Text
                            xq_H3_yi = TextBox83.Text

                            xq_H_du = Int(xq_H_rad)
                            xq_H_fen = Int((xq_H_rad - xq_H_du) * 100)
                            xq_H_miao = ((xq_H_rad - xq_H_du - xq_H_fen / 100)) * 10000
                            xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                            xq_V0_du = Int(xq_V0_rad)
                            xq_V0_fen = Int((xq_V0_rad - xq_V0_du) * 100)
                            xq_V0_miao = ((xq_V0_rad - xq_V0_du - xq_V0_fen / 100)) * 10000
                            xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                            OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_H_rad)) * Math.Cos(xq_V0_rad)
                            OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_H_rad)) * Math.Sin(xq_V0_rad)
                            OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_H_rad) - xq_H3_yi

                        Catch ex As Exception
                        End Try

                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If
                        ier = True
                        mgb = "联机成功！"
                        NK_online = True
                        Try
                            ByteOut = ""
                            SerialPort1.Write(ByteOut, 0, ByteOut.Length)
                        Catch ex As Exception
                        End Try
                    Case Else
                        ier = True
                        mgb = "数据超长！!"
                End Select

            ' 科力达 follows exactly the same comma rules as the 索佳 branch, including the
            ' NewLine-at-3 test and the "Ed" code.
            Case "科力达"
                Try
                    mgA = InStr(1, mg, SerialPort1.NewLine)
                Catch ex As Exception
                End Try

                If mgA = 3 Then
                    mgb = "配置未连接！"
                    GoTo CON4
                End If

                Select Case Len(mg)
                    Case Is < 3
                        mgb = "接收失败！"
                        GoTo CON4

                    Case 4
                        If mg = "Ed" & vbCrLf Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case Is <= 9
                        mgb = "输出过少！"
                        GoTo CON4
                    Case Is > 10
                        Try
                            Dim myPosi(10) As Integer
                            Dim myCurrentPosi As Integer = 0
                            For i = 1 To Len(mg)
                                If Mid(mg, i, 1) = "," Then
                                    myCurrentPosi += 1
                                    myPosi(myCurrentPosi) = i
                                End If
                            Next

                            ' Six commas: X, Y and H are the fields after commas 4, 5 and 6, with
                            ' H stopping two characters before the end.
                            If myCurrentPosi = 6 Then
                                OnLine_X = Mid(mg, myPosi(4) + 1, myPosi(5) - myPosi(4) - 1)
                                OnLine_Y = Mid(mg, myPosi(5) + 1, myPosi(6) - myPosi(5) - 1)
                                OnLine_H = Mid(mg, myPosi(6) + 1, Len(mg) - myPosi(6) - 2)
                            End If
                            If myCurrentPosi = 7 Then
                                OnLine_X = Mid(mg, myPosi(4) + 1, myPosi(5) - myPosi(4) - 1)
                                OnLine_Y = Mid(mg, myPosi(5) + 1, myPosi(6) - myPosi(5) - 1)
                                OnLine_H = Mid(mg, myPosi(6) + 1, myPosi(7) - myPosi(6) - 1)
                            End If
                        Catch ex As Exception
                        End Try

                        If OnLine_X = 0 And OnLine_Y = 0 And OnLine_H = 0 Then
                            mgb = "接收空记录！"
                            GoTo CON4
                        End If

                        ier = True
                        mgb = "联机成功！"
                    Case Else
                        ier = True
                        mgb = "数据超长！!"
                End Select

            ' 欧波 follows exactly the same "RD" record rules as the 博飞2 branch.
            Case "欧波"
                Select Case Len(mg)
                    Case 4
                        If mg = Chr(2) + "RD" + Chr(13) Then
                            mgb = "配置未连接！"
                            GoTo CON4
                        Else
                            mgb = "接收失败！"
                            GoTo CON4
                        End If
                    Case Is < 20
                        mgb = "输出过少！"
                        GoTo CON4
                    Case Is < 40
                        Try
                            ya = 0
                            ya = InStr(1, mg, "RD")
                            If ya > 0 Then
                                ' The length is 7 characters from 2 after "RD" scaled by 1/1000,
                                ' followed by two 7-character angles scaled by 1/10000.
                                xq_S_yi = Val(Mid(mg, ya + 2, 7)) / 1000
                                xq_V0_yi = Val(Mid(mg, ya + 9, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, ya + 16, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_H_du = Int(xq_V0_yi)
                                xq_H_fen = Int((xq_V0_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_V0_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                xq_V0_du = Int(xq_H_yi)
                                xq_V0_fen = Int((xq_H_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_H_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_H_rad)) * Math.Cos(xq_V0_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_H_rad)) * Math.Sin(xq_V0_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_H_rad) - xq_H3_yi
                                If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                    mgb = "测距失败！"
                                    GoTo CON4
                                End If
                                ier = True
                                mgb = "联机成功！"
                            End If
                        Catch ex As Exception
                        End Try
                    Case Else
                        Try
                            ya = 0
                            ya = InStr(1, mg, "RD")
                            If ya > 0 Then
                                xq_S_yi = Val(Mid(mg, ya + 2, 7)) / 1000
                                xq_V0_yi = Val(Mid(mg, ya + 9, 7)) / 10000
                                xq_H_yi = Val(Mid(mg, ya + 16, 7)) / 10000
                                PanX = TextBox19.Text
                                PanY = TextBox20.Text

                                xq_H1_yi = TextBox81.Text
                                xq_H2_yi = TextBox82.Text
                                xq_H3_yi = TextBox83.Text

                                xq_H_du = Int(xq_V0_yi)
                                xq_H_fen = Int((xq_V0_yi - xq_H_du) * 100)
                                xq_H_miao = ((xq_V0_yi - xq_H_du - xq_H_fen / 100)) * 10000
                                xq_H_rad = (xq_H_du + xq_H_fen / 60 + xq_H_miao / 3600) * Math.PI / 180

                                xq_V0_du = Int(xq_H_yi)
                                xq_V0_fen = Int((xq_H_yi - xq_V0_du) * 100)
                                xq_V0_miao = ((xq_H_yi - xq_V0_du - xq_V0_fen / 100)) * 10000
                                xq_V0_rad = (xq_V0_du + xq_V0_fen / 60 + xq_V0_miao / 3600) * Math.PI / 180

                                OnLine_X = PanX + xq_S_yi * Math.Abs(Math.Sin(xq_H_rad)) * Math.Cos(xq_V0_rad)
                                OnLine_Y = PanY + xq_S_yi * Math.Abs(Math.Sin(xq_H_rad)) * Math.Sin(xq_V0_rad)
                                OnLine_H = xq_H1_yi + xq_H2_yi + xq_S_yi * Math.Cos(xq_H_rad) - xq_H3_yi
                                If OnLine_Y = 0 And OnLine_X = 0 And OnLine_H = 0 Then
                                    mgb = "数据超长！!"
                                    GoTo CON4
                                End If
                                ier = True
                                mgb = "数据超长！!"
                            End If
                        Catch ex As Exception
                        End Try
                End Select

            ' An OnLine_TPS value not listed above gets no parsing at all. Each reply is reported
            ' as a receive failure through CON4.
            Case Else
                mgb = "接收失败！"
                GoTo CON4
        End Select

' CON3 is reached by every branch that did not jump to CON4, whether ier is True or False.
CON3:
        Try
            ' When the project file exists, the raw reply and its length are appended to the log
            ' through Save_dat.Write_Dat. Str puts a leading space before the number, and any
            ' logging error is ignored.
            If System.IO.File.Exists(LzhRecord.ProjectFilePath) = True Then
                Dim tx, A1 As String
                tx = FileSettingsData.Test
                A1 = mg + "  字符串长=" + Str(Len(mg))
                Call Save_dat.Write_Dat(tx, A1)
            End If
        Catch ex As Exception
        End Try

        ' ConnectStep chooses which part of the form receives the reading. Every step acts only
        ' when ier is True, so replies that end here with ier False are only logged.
        Select Case ConnectStep
            Case 0
                If ier = True Then
                    ' Step 0 stores the point in CurrentX/Y/H and shows it with three decimals
                    ' ("##########0.000" turns 1234.5 into "1234.500"). It then runs Button1_Click
                    ' directly with no sender or event data and re-enables Button2.
                    CurrentX = OnLine_X
                    CurrentY = OnLine_Y
                    CurrentH = OnLine_H
                    TextBox1.Text = Format(CurrentX, ("##########0.000"))
                    TextBox2.Text = Format(CurrentY, ("##########0.000"))
                    TextBox3.Text = Format(CurrentH, ("##########0.000"))
                    TextBox9.Text = mgb
                    Button1_Click(Nothing, Nothing)
                    Button2.Enabled = True
                End If
            Case 1
                If ier = True Then
                    ' Step 1 takes only the height into CurrentH. X and Y are ignored, so any
                    ' height-only branch result is enough here.
                    CurrentH = OnLine_H
                    TextBox29.Text = mgb
                    Button6_Click(Nothing, Nothing)
                    Button5.Enabled = True
                End If
            Case 2
                If ier = True Then
                    ' Steps 2, 3 and 4 follow the step 0 pattern with their own text boxes, click
                    ' handler and re-enabled button.
                    CurrentX = OnLine_X
                    CurrentY = OnLine_Y
                    CurrentH = OnLine_H
                    TextBox32.Text = Format(CurrentX, ("##########0.000"))
                    TextBox33.Text = Format(CurrentY, ("##########0.000"))
                    TextBox34.Text = Format(CurrentH, ("##########0.000"))
                    TextBox40.Text = mgb
                    Button9_Click(Nothing, Nothing)
                    Button8.Enabled = True
                End If
            Case 3
                If ier = True Then
                    CurrentX = OnLine_X
                    CurrentY = OnLine_Y
                    CurrentH = OnLine_H
                    TextBox41.Text = Format(CurrentX, ("##########0.000"))
                    TextBox42.Text = Format(CurrentY, ("##########0.000"))
                    TextBox43.Text = Format(CurrentH, ("##########0.000"))
                    TextBox70.Text = mgb
                    Button12_Click(Nothing, Nothing)
                    Button11.Enabled = True
                End If
            Case 4
                If ier = True Then
                    CurrentX = OnLine_X
                    CurrentY = OnLine_Y
                    CurrentH = OnLine_H
                    TextBox77.Text = Format(CurrentX, ("##########0.000"))
                    TextBox79.Text = Format(CurrentY, ("##########0.000"))
                    TextBox80.Text = Format(CurrentH, ("##########0.000"))
                    TextBox78.Text = mgb
                    Button20_Click(Nothing, Nothing)
                    Button18.Enabled = True
                End If
            Case 5
                If ier = True Then
                    ' Step 5 shows OnLine_X/Y/H directly and leaves CurrentX, CurrentY and
                    ' CurrentH unchanged.
                    TextBox99.Text = Format(OnLine_X, ("##########0.000"))
                    TextBox100.Text = Format(OnLine_Y, ("##########0.000"))
                    TextBox101.Text = Format(OnLine_H, ("##########0.000"))
                    TextBox104.Text = mgb
                    Button27_Click(Nothing, Nothing)
                    Button26.Enabled = True
                End If
            Case 6
                If ier = True Then
                    ' In step 6, CheckBox3 chooses which pair of boxes receives X and Y. The
                    ' height and status boxes are the same in both cases.
                    If CheckBox3.Checked = True Then
                        TextBox129.Text = Format(OnLine_X, ("##########0.000"))
                        TextBox130.Text = Format(OnLine_Y, ("##########0.000"))
                    Else
                        TextBox125.Text = Format(OnLine_X, ("##########0.000"))
                        TextBox126.Text = Format(OnLine_Y, ("##########0.000"))
                    End If


                    TextBox127.Text = Format(OnLine_H, ("##########0.000"))
                    TextBox132.Text = mgb
                    Button34_Click(Nothing, Nothing)
                    Button33.Enabled = True
                End If
            Case 7
                If ier = True Then

                    ' In step 7, CheckBox2 makes the same choice between two pairs of X/Y boxes.
                    If CheckBox2.Checked = True Then
                        TextBox110.Text = Format(OnLine_X, ("##########0.000"))
                        TextBox111.Text = Format(OnLine_Y, ("##########0.000"))
                    Else
                        TextBox116.Text = Format(OnLine_X, ("##########0.000"))
                        TextBox112.Text = Format(OnLine_Y, ("##########0.000"))
                    End If


                    TextBox115.Text = Format(OnLine_H, ("##########0.000"))
                    TextBox114.Text = mgb
                    Button31_Click(Nothing, Nothing)
                    Button30.Enabled = True
                End If
            Case 8
                If ier = True Then
                    ' Step 8 lists the raw reply, the formatted coordinates and the status in
                    ' ListBox1 instead of filling input boxes.
                    ListBox1.Items.Add(mg)
                    ListBox1.Items.Add("X= " & Format(OnLine_X, ("##########0.000")) & ",Y= " & Format(OnLine_Y, ("##########0.000")) & ",H= " & Format(OnLine_H, ("##########0.000")))
                    ListBox1.Items.Add(mgb)
                End If
        End Select

        Try
            If System.IO.File.Exists(LzhRecord.ProjectFilePath) = True Then
                Dim tx, A1 As String
                tx = FileSettingsData.Test
                ' A second log line records ier (Str gives " True" or " False"), the coordinates
                ' and a timestamp with milliseconds.
                A1 = "  通讯情况=" & Str(ier) & ", X= " & Format(OnLine_X, ("##########0.000")) & ", Y= " & Format(OnLine_Y, ("##########0.000")) & ", H= " & Format(OnLine_H, ("##########0.000")) & "   Time:   " & Format(Now(), "yyyy-MM-dd/HH:mm:ss  fff")
                Call Save_dat.Write_Dat(tx, A1)
            End If
        Catch ex As Exception
        End Try
        ' The buffer is cleared so that the next reply starts from empty. Exit Sub keeps the
        ' success path from running into CON4.
        Read_D = ""
        Exit Sub
CON4:
        ' CON4 handles failures and intermediate states, such as a request just sent. ier is
        ' forced False so nothing here is treated as a reading.
        ier = False
        Select Case ConnectStep
            Case 0
                TextBox9.Text = mgb
                ' The step's button is re-enabled only for these four exact texts. Intermediate
                ' texts such as "正在测量.." leave it as it is while the next reply is awaited, and so
                ' do "接收空记录！", "配置未连接！" and "数据超长！！".
                Select Case mgb
                    Case "应答超出.."
                        Button2.Enabled = True
                    Case "接收失败！"
                        Button2.Enabled = True
                    Case "数据超长！!"
                        Button2.Enabled = True
                    Case "输出过少！"
                        Button2.Enabled = True
                End Select
            Case 1
                ' Steps 1 to 7 repeat the step 0 rule with their own status box and button.
                TextBox29.Text = mgb
                Select Case mgb
                    Case "应答超出.."
                        Button5.Enabled = True
                    Case "接收失败！"
                        Button5.Enabled = True
                    Case "数据超长！!"
                        Button5.Enabled = True
                    Case "输出过少！"
                        Button5.Enabled = True
                End Select
            Case 2
                TextBox40.Text = mgb
                Select Case mgb
                    Case "应答超出.."
                        Button8.Enabled = True
                    Case "接收失败！"
                        Button8.Enabled = True
                    Case "数据超长！!"
                        Button8.Enabled = True
                    Case "输出过少！"
                        Button8.Enabled = True
                End Select
            Case 3
                TextBox70.Text = mgb
                Select Case mgb
                    Case "应答超出.."
                        Button11.Enabled = True
                    Case "接收失败！"
                        Button11.Enabled = True
                    Case "数据超长！!"
                        Button11.Enabled = True
                    Case "输出过少！"
                        Button11.Enabled = True
                End Select
            Case 4
                TextBox78.Text = mgb
                Select Case mgb
                    Case "应答超出.."
                        Button18.Enabled = True
                    Case "接收失败！"
                        Button18.Enabled = True
                    Case "数据超长！!"
                        Button18.Enabled = True
                    Case "输出过少！"
                        Button18.Enabled = True
                End Select
            Case 5
                TextBox104.Text = mgb
                Select Case mgb
                    Case "应答超出.."
                        Button26.Enabled = True
                    Case "接收失败！"
                        Button26.Enabled = True
                    Case "数据超长！!"
                        Button26.Enabled = True
                    Case "输出过少！"
                        Button26.Enabled = True
                End Select
            Case 6
                TextBox132.Text = mgb
                Select Case mgb
                    Case "应答超出.."
                        Button33.Enabled = True
                    Case "接收失败！"
                        Button33.Enabled = True
                    Case "数据超长！!"
                        Button33.Enabled = True
                    Case "输出过少！"
                        Button33.Enabled = True
                End Select
            Case 7
                TextBox114.Text = mgb
                Select Case mgb
                    Case "应答超出.."
                        Button30.Enabled = True
                    Case "接收失败！"
                        Button30.Enabled = True
                    Case "数据超长！!"
                        Button30.Enabled = True
                    Case "输出过少！"
                        Button30.Enabled = True
                End Select

            Case 8
                ' In step 8 the raw reply is listed, except for a 配置未连接 result. That result is
                ' listed as its status followed by a fixed note.
                If mgb <> "配置未连接！" Then
                    ListBox1.Items.Add(mg)
                Else
                    ListBox1.Items.Add(mgb)
                    ListBox1.Items.Add("端口找到，但是未联机!")
                End If
        End Select

        Try
            If System.IO.File.Exists(LzhRecord.ProjectFilePath) = True Then
                Dim tx, A1 As String
                tx = FileSettingsData.Test
                A1 = mg & "  字符串长=" & Str(Len(mg)) & "   Time:   " & Format(Now(), "yyyy-MM-dd/HH:mm:ss  fff")
                ' Replies reported as 配置未连接 are not written to the log. Every other CON4 reply is
                ' logged raw with its length and a timestamp.
                If mgb <> "配置未连接！" Then
                    Call Save_dat.Write_Dat(tx, A1)
                End If
            End If
        Catch ex As Exception
        End Try

        ' The buffer is cleared on every CON4 exit, including the intermediate steps. A reply
        ' after a request therefore always starts a new buffer.
        Read_D = ""
    End Sub


End Class
