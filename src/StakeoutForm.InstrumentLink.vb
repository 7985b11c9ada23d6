' Runs a serial link between the form and a surveying instrument. Online_Initialize copies the
' port settings from ComboBox2 to ComboBox6 into SerialPort1 and opens it, but only while
' RadioButton5 is checked. OnLine_Survey calls it, writes the request for the instrument in
' ComboBox1 and starts Timer1. Six buttons each disable themselves, set ConnectStep to 0–5 and
' keep the result in OnLine_Yes. Replies arrive in mRecvByte on the port's own thread and are
' handed to ONMLoadA on the form's thread.
Imports System.Threading
Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

    '接收数据流 示例：
    Public mRecvByte() As Byte
    ''' <summary>
    ''' Read_D is reset to an empty string and Read_M to 0 each time the port is set up.
    ''' </summary>
    Public Read_D As String
    Public Read_M As Integer

    ''' <summary>
    ''' The three stages have separate Try blocks, so a failure in one does not stop the next. For
    ''' example, if ComboBox4 holds "abc", CInt throws and the later settings are skipped. Open is
    ''' still tried with the port's earlier settings.
    ''' </summary>
    Public Sub Online_Initialize()
        If RadioButton5.Checked = True Then
            Try
                ' PortName cannot be changed while the port is open, so it is closed before any
                ' setting is applied.
                If SerialPort1.IsOpen = True Then SerialPort1.Close()
            Catch ex As Exception
                Err.Clear()
            End Try

            Try
                '初始化 串口属性
                Dim mPortName As String
                Dim mBaudRate As Integer
                Dim mDataBits As Integer
                Dim mParity As String
                Dim mStopBit As String
                mParity = ComboBox2.Text
                mPortName = ComboBox3.Text
                mDataBits = CInt(ComboBox4.Text)
                mBaudRate = CInt(ComboBox5.Text)
                mStopBit = ComboBox6.Text

                ' The text must match an item exactly, full-width bracket included. Anything else
                ' gives no parity.
                Select Case mParity
                    Case "NONE(无）"
                        SerialPort1.Parity = IO.Ports.Parity.None
                    Case "ODD(偶）"
                        SerialPort1.Parity = IO.Ports.Parity.Odd
                    Case "EVEN(奇）"
                        SerialPort1.Parity = IO.Ports.Parity.Even
                    Case "SPACE(0）"
                        SerialPort1.Parity = IO.Ports.Parity.Space
                    Case "MARK(1)"
                        SerialPort1.Parity = IO.Ports.Parity.Mark
                    Case Else
                        SerialPort1.Parity = IO.Ports.Parity.None
                End Select

                Select Case mStopBit
                    Case "无"
                        ' A serial port takes no "none" stop bits, so 无 sends one stop bit.
                        SerialPort1.StopBits = IO.Ports.StopBits.One
                    Case "1"
                        SerialPort1.StopBits = IO.Ports.StopBits.One
                    Case "1.5"
                        SerialPort1.StopBits = IO.Ports.StopBits.OnePointFive
                    Case "2"
                        SerialPort1.StopBits = IO.Ports.StopBits.Two
                    Case Else
                        SerialPort1.StopBits = IO.Ports.StopBits.One
                End Select

                SerialPort1.PortName = mPortName
                SerialPort1.BaudRate = mBaudRate
                SerialPort1.DataBits = mDataBits
                SerialPort1.WriteTimeout = 500
                SerialPort1.ReadTimeout = 1000
                SerialPort1.DtrEnable = True
                ' NewLine only affects ReadLine and WriteLine. The requests are sent with Write
                ' and carry their own vbCrLf.
                SerialPort1.NewLine = vbCrLf
                SerialPort1.ReadBufferSize = 1024
                SerialPort1.WriteBufferSize = 1024
                SerialPort1.RtsEnable = True

                Read_D = ""
                Read_M = 0
                ' Timer1 is stopped on every setup. OnLine_Survey turns it back on only after a
                ' request has been written.
                Timer1.Enabled = False
            Catch ex As Exception
                Err.Clear()
            End Try

            Try
                ' If Open fails, only a message is shown and the port stays closed. The Write in
                ' OnLine_Survey then throws, the exception is swallowed, and the survey returns
                ' False.
                If SerialPort1.IsOpen = False Then SerialPort1.Open()
            Catch ex As Exception
                Err.Clear()
                MessageBox.Show("串口打开失败！")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The chosen instrument (ComboBox1), under the name ONMLoadA compares.
    ''' </summary>
    Public OnLine_TPS As String = ""

    ''' <summary>
    ''' Opens the port with the settings of ComboBox2-6 and sends the chosen instrument's measure
    ''' request. Timer1 then retries until the reply comes. False when nothing went out: the
    ''' instrument has no request (蔡司, 天宝) or the port is offline or cannot be opened.
    ''' </summary>
    Public Function OnLine_Survey() As Boolean
        Dim request As String = ""
        OnLine_Survey = False
        ' OnLine_TPS is set before the request is chosen, so it is updated even when no request is
        ' sent.
        OnLine_TPS = ComboBox1.Text
        Select Case OnLine_TPS
            Case "徕卡", "中纬", "三鼎"
                request = "GET/M/WI21/WI22/WI32/WI81/WI82/WI83" & vbCrLf
            Case "徕卡2"
                request = "%R1Q,2008:1" & vbCrLf
            Case "拓普康", "拓普康2", "拓普康3", "南方", "南方2", "博飞"
                ' These requests end in Chr(3) then CR LF. The next case sends the same bytes
                ' without CR LF.
                request = "C067" & Chr(3) & vbCrLf
            Case "科维"
                request = "C067" & Chr(3)
            Case "索佳", "科力达"
                request = "Ed" & vbCrLf
            Case "苏一光"
                request = "Ea" & vbCrLf
            Case "宾得"
                request = "d" & vbCrLf
            Case "宾得2"
                request = "a" & vbCrLf
            Case "博飞2", "欧波"
                request = Chr(2) & "RD" & Chr(13)
            Case "尼康", "瑞得"
                request = Chr(17)
        End Select
        ' An instrument with no request returns False before the port is touched, so Timer1 is not
        ' started.
        If request = "" Then Exit Function
        Online_Initialize()
        Try
            ' Stale bytes are dropped so that the next bytes read belong to this request.
            SerialPort1.DiscardInBuffer()
            SerialPort1.Write(request)
            OnLine_Survey = True
            ' Timer1 is enabled only after Write has returned without an exception.
            Timer1.Enabled = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' ConnectStep records which of the six buttons started the survey. Because of On Error Resume
    ''' Next, an error inside OnLine_Survey leaves OnLine_Yes unchanged.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        Button2.Enabled = False
        ConnectStep = 0
        OnLine_Yes = OnLine_Survey()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        On Error Resume Next
        Button5.Enabled = False
        ConnectStep = 1
        OnLine_Yes = OnLine_Survey()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        On Error Resume Next
        Button8.Enabled = False
        ConnectStep = 2
        OnLine_Yes = OnLine_Survey()
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        On Error Resume Next
        Button11.Enabled = False
        ConnectStep = 3
        OnLine_Yes = OnLine_Survey()
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        On Error Resume Next
        Button18.Enabled = False
        ConnectStep = 4
        OnLine_Yes = OnLine_Survey()
    End Sub

    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        On Error Resume Next
        Button26.Enabled = False
        ConnectStep = 5
        OnLine_Yes = OnLine_Survey()
    End Sub

    ''' <summary>
    ''' Checking RadioButton5 reopens the port with the current ComboBox settings.
    ''' </summary>
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        On Error Resume Next
        If RadioButton5.Checked = True Then
            Online_Initialize()
        End If


    End Sub

    ''' <summary>
    ''' Checking RadioButton6 closes the port and ignores any error from Close.
    ''' </summary>
    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        If RadioButton6.Checked = True Then
            Try
                If SerialPort1.IsOpen = True Then SerialPort1.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub


    ''' <summary>
    ''' The buffer is sized to the bytes available now. With 37 bytes waiting, mRecvByte becomes
    ''' indices 0–36, and with 0 bytes it becomes an empty array. Each event replaces mRecvByte, so
    ''' bytes not yet handled by ONMLoadA are overwritten. BeginInvoke queues ONMLoadA on the form's
    ''' thread without waiting, and passes the count still unread after this Read as its sender.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Try
            Dim mbytelen As Integer
            mbytelen = SerialPort1.BytesToRead
            ReDim mRecvByte(mbytelen - 1)
            SerialPort1.Read(mRecvByte, 0, mbytelen)
            '此处会报错，请实时将串口接收数据方法转到Form线程中去，用如下方法：
            Me.BeginInvoke(New System.EventHandler(AddressOf Me.ONMLoadA), SerialPort1.BytesToRead, EventArgs.Empty)
        Catch ex As Exception
        End Try
    End Sub

End Class
