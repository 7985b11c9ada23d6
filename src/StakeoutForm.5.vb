Imports System.Threading
Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

    '接收数据流 示例：
    Public mRecvByte() As Byte
    Public Read_D As String
    Public Read_M As Integer

    Public Sub Online_Initialize()
        If RadioButton5.Checked = True Then
            Try
                ' The port is closed before it is reconfigured, because SerialPort does not
                ' allow PortName to be changed while the port is open.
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
                ' CInt throws on non-numeric text. The Catch then skips every setting below,
                ' so the port keeps its earlier values, and the Open attempt further down
                ' still runs.
                mDataBits = CInt(ComboBox4.Text)
                mBaudRate = CInt(ComboBox5.Text)
                mStopBit = ComboBox6.Text

                ' These strings must match the ComboBox2 item text exactly, including the
                ' full-width brackets. Any text that does not match falls back to no parity.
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
                        SerialPort1.StopBits = IO.Ports.StopBits.None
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
                SerialPort1.NewLine = vbCrLf
                SerialPort1.ReadBufferSize = 1024
                SerialPort1.WriteBufferSize = 1024
                SerialPort1.RtsEnable = True

                ' This clears the read state so that a new connection starts with no leftover
                ' data.
                Read_D = ""
                Read_M = 0
                Timer1.Enabled = False
            Catch ex As Exception
                Err.Clear()
            End Try

            Try
                ' Open sits in its own Try, so it is attempted even when applying the settings
                ' failed.
                If SerialPort1.IsOpen = False Then SerialPort1.Open()
            Catch ex As Exception
                Err.Clear()
            End Try
        End If
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        On Error Resume Next
        If RadioButton5.Checked = True Then
            Online_Initialize()
        End If


    End Sub

    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        If RadioButton6.Checked = True Then
            Try
                If SerialPort1.IsOpen = True Then SerialPort1.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub


    ''' <summary>
    ''' DataReceived fires on a worker thread, not the form thread. Controls must therefore be
    ''' reached through BeginInvoke.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Try
            Dim mbytelen As Integer
            mbytelen = SerialPort1.BytesToRead
            ' The buffer is replaced on every event and sized to the bytes waiting at that
            ' moment. A count of 0 gives ReDim an upper bound of -1, which is an empty array.
            ReDim mRecvByte(mbytelen - 1)
            SerialPort1.Read(mRecvByte, 0, mbytelen)
            '此处会报错，请实时将串口接收数据方法转到Form线程中去，用如下方法：
            Me.BeginInvoke(New System.EventHandler(AddressOf Me.ONMLoadA), SerialPort1.BytesToRead)
        Catch ex As Exception
        End Try
    End Sub

End Class
