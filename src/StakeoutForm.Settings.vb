' Keeps a list of survey points in two combo boxes and, one per line, in the station settings
' file. It works out stakeout values from the chosen station and backsight. The two combo boxes
' and the file lines must stay in the same order, because deletion removes one index from all
' three. Adding and selecting points end by calling Button22_Click, which recomputes distance,
' angle text and a vertical angle from the text boxes. A timer retries instrument connection steps
' chosen by ConnectStep, counts attempts in TickCount, and passes on serial data that is waiting.
Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses what Timer1_Tick retries. Values 0 to 4 click a button handler, 8 re-runs
    ''' OnLine_Survey, and any other value only lets the timer run out.
    ''' </summary>
    Dim ConnectStep As Integer
    ''' <summary>
    ''' Holds the result of the latest OnLine_Survey call, made by Button23 and by timer step 8.
    ''' </summary>
    Dim OnLine_Yes As Boolean
    ''' <summary>
    ''' Counts timer ticks that found no waiting serial data. Ticks 1 to 3 retry the current step,
    ''' and tick 4 gives up and resets it to 0.
    ''' </summary>
    Public TickCount As Integer

    ''' <summary>
    ''' These are the step 0 to 3 buttons, which Timer1_Tick enables while retrying and disables
    ''' when it gives up.
    ''' </summary>
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button

    ''' <summary>
    ''' Deletes the selected point from both combo boxes and rewrites the station file without the
    ''' line at the same index.
    ''' </summary>
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        On Error Resume Next
        Dim aa() As String, bb As String
        Dim i, len_n4, cb_count As Integer
        Dim sw As System.IO.StreamWriter
        Dim sr As System.IO.StreamReader
        If (ComboBox7.Items.Count = 0) Then
            MessageBox.Show("测站已删完！")
            Exit Sub
        End If
        cb_count = ComboBox7.Items.Count
        i = ComboBox7.SelectedIndex
        ' With nothing selected, the first point is deleted.
        If i = -1 Then ComboBox7.SelectedIndex = 0
        i = ComboBox7.SelectedIndex
        ComboBox7.Items.RemoveAt(i)
        ComboBox8.Items.RemoveAt(i)
        ' An empty box text is refilled from the first remaining item. When the last point goes,
        ' both texts are blanked.
        If ComboBox7.Text = "" And cb_count >= 2 Then ComboBox7.Text = ComboBox7.Items(0)
        If ComboBox8.Text = "" And cb_count >= 2 Then ComboBox8.Text = ComboBox8.Items(0)
        If cb_count = 1 Then ComboBox7.Text = "" : ComboBox8.Text = ""
        bb = ""
        ' aa is filled from index 1, so slots 1 to cb_count − 1 hold the lines that survive.
        ReDim aa(cb_count - 1)
        If cb_count >= 2 Then

            If System.IO.File.Exists(FileSettingsData.Station) Then

                sr = New System.IO.StreamReader(FileSettingsData.Station)
                Dim k, j As Integer
                j = 0 : k = 0
                Do While sr.Peek <> -1
                    j = j + 1
                    bb = sr.ReadLine
                    If j - 1 <> i Then
                        k = k + 1
                        aa(k) = bb
                    End If
                Loop
                sr.Close()
            End If
            sw = New System.IO.StreamWriter(FileSettingsData.Station, False)
            For len_n4 = 1 To cb_count - 1
                sw.WriteLine(aa(len_n4))
            Next
            sw.Close()
        Else
            ' Deleting the only point truncates the file to empty.
            sw = New System.IO.StreamWriter(FileSettingsData.Station, False)
            sw.Close()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the backsight name in the station file and shows its X, Y and height in the
    ''' backsight boxes, then recomputes.
    ''' </summary>
    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectedIndexChanged
        On Error Resume Next
        Dim alinestr As String, alinestr2 As String, i As Integer, a() As Integer
        alinestr = ""
        ReDim a(5)
        i = 0
        alinestr2 = ""
        Dim Sx, Sy, Sh As Double, str_bs As String
        Dim Sxc, Syc, Shc As Double
        Sx = 0 : Sy = 0 : Sh = 0
        Sxc = 0 : Syc = 0 : Shc = 0
        str_bs = ""
        str_bs = ComboBox8.Text
        If System.IO.File.Exists(FileSettingsData.Station) Then
            Dim sr As System.IO.StreamReader
            sr = New System.IO.StreamReader(FileSettingsData.Station)
            Do While sr.Peek <> -1
                alinestr = sr.ReadLine
                i = 0
                ' Records comma positions in a(1) to a(4), counted afresh on each line.
                For len_n As Integer = 1 To Len(alinestr)
                    If Mid(alinestr, len_n, 1) = "," Then
                        i = i + 1 : a(i) = len_n
                    End If
                Next

                ' Fields are name, an unused field, Y, X and height. Example: in
                ' "A,,100.000,200.000,5.000" the commas are at 2, 3, 11 and 19, so Sy = Mid(4, 7)
                ' = "100.000", Sx = Mid(12, 7) = "200.000", and Sh = Mid(20, 24 − 19) = "5.000".
                If i = 4 Then
                    alinestr2 = Mid(alinestr, 1, a(1) - 1)
                    Sy = Mid(alinestr, a(2) + 1, a(3) - a(2) - 1)
                    Sx = Mid(alinestr, a(3) + 1, a(4) - a(3) - 1)
                    Sh = Mid(alinestr, a(4) + 1, Len(alinestr) - a(4))
                    i = 0
                End If
                ' A line without exactly four commas keeps the previous name and values, so it
                ' cannot give a new match. If no line matches, all three boxes show 0.000.
                If alinestr2 = str_bs Then
                    Sxc = Sx
                    Syc = Sy
                    Shc = Sh
                    Exit Do
                End If
            Loop

            sr.Close()
            TextBox84.Text = Format(Sxc, "##########0.000")
            TextBox85.Text = Format(Syc, "##########0.000")

            TextBox86.Text = Format(Shc, "##########0.000")
            Call Button22_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Does the same lookup for the station name, but stores X and Y in PanX and PanY, which
    ''' Button22_Click and Button21_Click also use.
    ''' </summary>
    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        On Error Resume Next
        Dim alinestr As String, alinestr2 As String, i As Integer, a() As Integer
        alinestr = ""
        ReDim a(5)
        i = 0
        alinestr2 = ""
        Dim Sh As Double, str_bs As String

        Dim Sx, Sy, Shc As Double
        Sx = 0 : Sy = 0 : Sh = 0 : Shc = 0
        str_bs = ""
        str_bs = ComboBox7.Text
        If System.IO.File.Exists(FileSettingsData.Station) Then
            Dim sr As System.IO.StreamReader
            sr = New System.IO.StreamReader(FileSettingsData.Station)
            Do While sr.Peek <> -1
                alinestr = sr.ReadLine
                i = 0
                For len_n As Integer = 1 To Len(alinestr)
                    If Mid(alinestr, len_n, 1) = "," Then
                        i = i + 1 : a(i) = len_n
                    End If
                Next

                If i = 4 Then
                    alinestr2 = Mid(alinestr, 1, a(1) - 1)
                    Sy = Mid(alinestr, a(2) + 1, a(3) - a(2) - 1)
                    Sx = Mid(alinestr, a(3) + 1, a(4) - a(3) - 1)
                    Sh = Mid(alinestr, a(4) + 1, Len(alinestr) - a(4))
                    i = 0
                End If
                If alinestr2 = str_bs Then
                    ' PanX and PanY change only on a match. With no match the coordinate boxes
                    ' show whatever those fields held before, while the height shows 0.000.
                    PanX = Sx
                    PanY = Sy
                    Shc = Sh
                    Exit Do
                End If
            Loop


            sr.Close()
            TextBox19.Text = Format(PanX, "##########0.000")
            TextBox20.Text = Format(PanY, "##########0.000")

            TextBox81.Text = Format(Shc, "##########0.000")

            Call Button22_Click(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Appends the station and backsight points to the file and to both lists, skipping names
    ''' already listed, and only when the project file exists.
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        Dim Sx As String = "", Shp As Double
        Dim Sxc, Syc, ShC As Double
        Dim old_old_pt As Boolean, new_new_pt As Boolean
        Dim name_bs As String
        Dim cb_count, len_n As Integer
        Dim aw As String
        Shp = 0
        name_bs = ""
        Sxc = 0 : Syc = 0 : ShC = 0
        old_old_pt = False
        new_new_pt = False
        aw = ""
        ' A failed conversion stops the add with a message once a name is given.
        Try
            name_bs = ComboBox7.Text
            Sx = ComboBox8.Text
            PanX = TextBox19.Text
            PanY = TextBox20.Text
            Shp = TextBox81.Text

            Sxc = TextBox84.Text
            Syc = TextBox85.Text
            ShC = TextBox86.Text
        Catch ex As Exception
            If name_bs <> "" Then MessageBox.Show("数据输入错误！") : Exit Sub
        End Try
        If name_bs = "" Then
            MessageBox.Show("请输入点号名!") : Exit Sub
        End If
        len_n = 0
        cb_count = ComboBox7.Items.Count
        If cb_count > 0 Then
            ' The two lists hold the same items in the same order, so checking the station against
            ' one and the backsight against the other covers all points.
            For len_n = 0 To cb_count - 1
                If name_bs = ComboBox7.Items(len_n).ToString Then old_old_pt = True
                If Sx = ComboBox8.Items(len_n).ToString Then new_new_pt = True
            Next
        End If
        If System.IO.File.Exists(LzhRecord.ProjectFilePath) Then
            If old_old_pt = False And name_bs <> "" Then

                ' Both boxes get the same item, keeping them aligned with each other and with the
                ' file lines appended below in the same order.
                ComboBox7.Items.Add(name_bs)
                ComboBox8.Items.Add(name_bs)
            End If
            ' When the backsight name equals the station name, the point is added and written only
            ' once.
            If new_new_pt = False And Sx <> "" And name_bs <> Sx Then

                ComboBox7.Items.Add(Sx)
                ComboBox8.Items.Add(Sx)
            End If
            Dim sw As System.IO.StreamWriter
            sw = New System.IO.StreamWriter(FileSettingsData.Station, True)
            aw = ""
            If old_old_pt = False And name_bs <> "" Then
                ' Y is written before X, matching the field order the selection handlers read
                ' back.
                aw = name_bs & ",," & Format(PanY, "##########0.000") & "," & Format(PanX, "##########0.000") & "," & Format(Shp, "##########0.000")
                sw.WriteLine(aw)
            End If
            If new_new_pt = False And Sx <> "" And name_bs <> Sx Then
                aw = Sx & ",," & Format(Syc, "##########0.000") & "," & Format(Sxc, "##########0.000") & "," & Format(ShC, "##########0.000")
                sw.WriteLine(aw)
            End If
            sw.Close()
            Call Button22_Click(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Clears the list and selects step 8, so later timer ticks keep retrying the online check
    ''' after this first call.
    ''' </summary>
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        On Error Resume Next
        With ListBox1.Items
            .Clear()
        End With
        ConnectStep = 8
        OnLine_Yes = OnLine_Survey()
    End Sub

    ''' <summary>
    ''' Fills the list with supported instrument brands. Most entries show port, baud rate and three
    ''' more numbers, followed by a line of tested models, while two entries carry a name only.
    ''' </summary>
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        On Error Resume Next
        With ListBox1.Items
            .Clear()
            .Add("徕卡主被动,COM8, 19200, 0, 8, 1")
            .Add("已测试:TPS400/700/800,TS02/06")
            .Add("徕卡2主被动,COM8, 19200, 0, 8, 1")
            .Add("已测试:TPS1200")
            .Add("拓普康主动,COM8, 9600, 0, 8, 1")
            .Add("已测试:GPT102/3002，GTS系列")
            .Add("拓普康2主动,COM8, 9600, 0, 8, 1")
            .Add("已测试:斜距模式，GPT,GTS系列")
            .Add("索佳主被动,COM8, 9600, 0, 8, 1")
            .Add("已测试:SET230/530，30R系列")
            .Add("宾得主动,COM8, 9600, 0, 8, 1")
            .Add("已测试: R322MX,422NM/R系列")
            .Add("宾得2主动,COM8, 9600, 0, 8, 1")
            .Add("已测试:R-200DN系列")
            .Add("南方主动,COM8, 4800, 0, 8, 1")
            .Add("已测试: NTS352/302B,NTS系列")
            .Add("南方2主动,COM8, 4800, 0, 8, 1")
            .Add("已测试: NTS312/342/962R,NTS系列")
            .Add("中纬主被动,COM8, 19200, 0, 8, 1")
            .Add("已测试: ZTS600/800,ZT80系列")
            .Add("尼康主被动,COM8, 9600, 0, 8, 1")
            .Add("已测试: DTM-352C,DTM系列")
            .Add("三鼎主被动,COM8, 19200, 0, 8, 1")
            .Add("已测试: STS-750（R）,STS系列")
            .Add("科维主动,COM8, 9600, 0, 8, 1")
            .Add("已测试:TKS-202，TKS系列")
            .Add("蔡司")
            .Add("天宝")
            .Add("苏一光主动,COM1,1200, 0, 8, 1")
            .Add("已测试:RTS600/610，OTS600/610")
            .Add("博飞主动,COM1,9600, 0, 8, 1")
            .Add("已测试:BTS3082/6082/6100系列")
            .Add("博飞2主动,COM1,1200, 0, 8, 1")
            .Add("已测试:BTS800，BTS7000系列")
            .Add("瑞得主被动,COM8, 9600, 0, 8, 1")
            .Add("已测试: RTS-800,RTS系列")
            .Add("科力达主动,COM1,9600, 0, 8, 1")
            .Add("已测试:KTS-442R，KTS系列")
            .Add("欧波主动,COM1,1200, 0, 8, 1")
            .Add("已测试:FTS500，FTS系列")
        End With


    End Sub

    ''' <summary>
    ''' Recomputes the station-to-backsight distance, the angle text and the vertical angle from the
    ''' boxes, and rewrites the coordinates with three decimals.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        Dim alfa As Double
        Dim Shp, Sxc, Syc As Double
        Dim Txzx, Tyzy, mmc1 As Double

        Shp = 0
        Sxc = 0 : Syc = 0
        Txzx = 0 : Tyzy = 0 : mmc1 = 0
        ' Fields convert in order, and the first bad one stops the recompute with a message.
        Try
            PanX = TextBox19.Text
            PanY = TextBox20.Text
            Shp = TextBox81.Text
            Txzx = TextBox82.Text
            Tyzy = TextBox83.Text
            Sxc = TextBox84.Text
            Syc = TextBox85.Text
            mmc1 = TextBox86.Text
        Catch ex As Exception
            MessageBox.Show("数据输入错误！") : Exit Sub
        End Try
        ' Gives the plain horizontal distance in the X–Y plane, for example 100 for points (0,0)
        ' and (60,80).
        CurrentDistance = Math.Sqrt((PanX - Sxc) ^ 2 + (PanY - Syc) ^ 2)
        LeadingStation = GeometryAngles.ComputeAngle(PanX, PanY, Sxc, Syc)
        CoordinateMath.FormatRadiansDmsSymbols(LeadingStation, CurrentF)
        TextBox19.Text = Format(PanX, "##########0.000")
        TextBox20.Text = Format(PanY, "##########0.000")
        TextBox84.Text = Format(Sxc, "##########0.000")
        TextBox85.Text = Format(Syc, "##########0.000")

        TextBox87.ReadOnly = True
        TextBox88.ReadOnly = True

        TextBox87.Text = CurrentF
        TextBox88.Text = Format(CurrentDistance, "##########0.000")
        alfa = 0
        ' A zero distance gives exactly π/2, which keeps the division below from being by zero.
        If CurrentDistance = 0 Then
            alfa = Math.PI / 2
        Else
            ' Height difference over distance: with 5 + 1.5 − 3 − 1.5 = 2 over 100, atan(0.02) ≈
            ' 0.02, so alfa ≈ 1.5908 rad, about 91.15°. A positive difference gives more than 90°.
            alfa = Math.PI / 2 + Math.Atan((Shp + Txzx - mmc1 - Tyzy) / CurrentDistance)

        End If
        Dim gc As String
        gc = ""
        CoordinateMath.FormatRadiansDmsSymbols(alfa, gc)
        TextBox89.Text = gc
    End Sub


    ''' <summary>
    ''' Opens the project dialog, then compares the project path before and after it.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        On Error Resume Next
        Dim str, aa As String

        aa = "obj"
        str = "ppcpath"
        Dim fc As String
        fc = LzhRecord.ProjectFilePath
        ZOpenFile.ShowDialog()
        ' A changed path is saved under the "obj"/"ppcpath" key and the form is reinitialised. An
        ' unchanged path only resets the five mode values to 1 and clears SD_old_LXK.
        If fc <> LzhRecord.ProjectFilePath Then
            fc = LzhRecord.ProjectFilePath
            RegistryStore.regsavestr(aa, str, fc)
            Call BeginForm()
        Else

            ClMode = 1
            FyMode = 1
            DmMode = 1
            SdMode = 1
            BpMode = 1
            SD_old_LXK = ""
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        On Error Resume Next

        ' Mono's SerialPort raises no DataReceived: a waiting reply is handed on here.
        Dim waiting As Integer = SerialPort1.BytesToRead
        ' Returning here does not advance TickCount, so retries pause while replies keep arriving.
        If waiting > 0 Then
            SerialPort1_DataReceived(SerialPort1, Nothing)
            Exit Sub
        End If
        TickCount += 1
        ' Each of the first three idle ticks repeats the current step's action, re-enabling its
        ' button before calling its handler.
        If TickCount <= 3 Then
            Select Case ConnectStep
                Case 0
                    Button2.Enabled = True
                    Call Button2_Click(Nothing, Nothing)
                Case 1
                    Button5.Enabled = True
                    Call Button5_Click(Nothing, Nothing)
                Case 2
                    Button8.Enabled = True
                    Call Button8_Click(Nothing, Nothing)
                Case 3
                    Button11.Enabled = True
                    Call Button11_Click(Nothing, Nothing)
                Case 4
                    Button18.Enabled = True
                    Call Button18_Click(Nothing, Nothing)
                Case 8
                    OnLine_Yes = OnLine_Survey()
            End Select
        ElseIf TickCount >= 4 Then

            ' On the fourth idle tick the step's button is disabled. Step 8 has no button, so it
            ' only stops.
            Select Case ConnectStep
                Case 0
                    Button2.Enabled = False
                Case 1
                    Button5.Enabled = False
                Case 2
                    Button8.Enabled = False
                Case 3
                    Button11.Enabled = False
                Case 4
                    Button18.Enabled = False
            End Select
            ' Resetting the count and stopping the timer means a later start begins a fresh run of
            ' three retries.
            TickCount = 0
            Timer1.Enabled = False
        End If
    End Sub
End Class
