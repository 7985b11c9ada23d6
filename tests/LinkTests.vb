Imports System.Diagnostics
Imports SmartDeviceProject1

''' <summary>
''' The instrument link against the stand-in total station on a pseudo-terminal. The program reads
''' the reply itself, on Timer1's tick.
''' </summary>
Public Class LinkTests
    Implements IDisposable
    Private ReadOnly f As StakeoutForm
    Private ReadOnly station As Process
    ''' <summary>
    ''' The link path is unique for each test instance, so each TotalStation process gets its own
    ''' pseudo-terminal link.
    ''' </summary>
    Private ReadOnly port As String = "/tmp/ttyTS-" & Guid.NewGuid().ToString("N")
    ''' <summary>
    ''' Process output arrives on another thread while the test reads the log, so every access to
    ''' the buffer takes the lock.
    ''' </summary>
    Private ReadOnly received As New System.Text.StringBuilder

    Public Sub New()
        App.Start()
        f = App.F
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TotalStation.exe")
        station = New Process()
        ' The arguments are X Y H and then the link path. TotalStation answers 2116 with Y before
        ' X, which is why the reply asserted below starts 512108.187.
        station.StartInfo = New ProcessStartInfo("mono", """" & exe & """ 3456103.945 512108.187 106.000 " & port)
        station.StartInfo.UseShellExecute = False
        station.StartInfo.RedirectStandardOutput = True
        AddHandler station.OutputDataReceived, Sub(s, e)
                                                   SyncLock received
                                                       received.AppendLine(e.Data)
                                                   End SyncLock
                                               End Sub
        station.Start()
        ' Asynchronous line reading can only begin once the process has started, so these two
        ' calls keep this order.
        station.BeginOutputReadLine()
        ' The link appears only after the pseudo-terminal is set up. Typing the port into
        ' ComboBox3 before that would make opening fail.
        App.Wait(Function() File.Exists(port))
        App.Show(f.TabPage7)
        App.Ui(Sub()
                   f.ComboBox3.Text = port
                   ' Checking RadioButton5 opens SerialPort1 on the name in ComboBox3, and the
                   ' assert confirms that the open succeeded.
                   f.RadioButton5.Checked = True
               End Sub)
        Assert.True(App.Ui(Function() f.SerialPort1.IsOpen))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        App.Ui(Sub()
                   ' RadioButton6 is checked and Timer1 stopped on the form's thread before the
                   ' process is killed and its link removed.
                   f.RadioButton6.Checked = True
                   f.Timer1.Enabled = False
               End Sub)
        station.Kill()
        File.Delete(port)
    End Sub

    Private Function Log() As String
        SyncLock received
            Return received.ToString()
        End SyncLock
    End Function

    ''' <summary>Waits until the program has read the reply and shows the result.</summary>
    Private Sub WaitShown(ByVal shown As Func(Of Boolean))
        Try
            App.Wait(shown, 30000)
        Catch ex As TimeoutException
            ' On timeout the station's log is attached to the failure, showing which requests
            ' arrived and what was answered.
            Throw New Exception("nothing shown; stand-in log: " & Log())
        End Try
    End Sub

    <Fact>
    Public Sub ListAndLinkTestShowTheInstrumentsReplyAndPoint()
        App.Click(f.Button24)
        Assert.Contains("徕卡2主被动,COM8, 19200, 0, 8, 1", App.Ui(Function() f.ListBox1.Items.Cast(Of String)().ToArray()))
        App.Ui(Sub() f.ComboBox1.Text = "徕卡2")
        App.Click(f.Button23)
        WaitShown(Function() App.Ui(Function() f.ListBox1.Items.Contains("联机成功！")))
        ' The link test sends GeoCOM 2008 (measure) and then 2116 (get coordinates), each ending
        ' in CR LF.
        Assert.Contains("received: %R1Q,2008:1<CR><LF>", Log())
        Assert.Contains("received: %R1Q,2116:<CR><LF>", Log())
        ' Timer1 is off once the reply has been read and shown.
        Assert.False(App.Ui(Function() f.Timer1.Enabled))
        Dim items As String() = App.Ui(Function() f.ListBox1.Items.Cast(Of String)().ToArray())
        Assert.Contains("%R1P,0,0:0,512108.187,3456103.945,106.000" & vbCrLf, items)
        Assert.Contains("X= 3456103.945,Y= 512108.187,H= 106.000", items)
        Assert.Contains("联机成功！", items)
    End Sub

    <Fact>
    Public Sub APortThatWillNotOpenIsReportedAndNoStopBitsOpensWithOne()
        App.Show(f.TabPage7)
        App.Ui(Sub()
                   f.RadioButton6.Checked = True
                   f.ComboBox3.Text = port & "-gone"
               End Sub)
        ' The path with "-gone" names no device, so opening shows a message box, which Message
        ' closes and returns.
        Assert.Equal("串口打开失败！", App.Message(Sub() f.RadioButton5.Checked = True))
        App.Ui(Sub()
                   f.RadioButton6.Checked = True
                   f.ComboBox3.Text = port : f.ComboBox6.Text = "无"
               End Sub)
        ' Null means no message box appeared, so stop bits "无" still opened the port.
        Assert.Null(App.Message(Sub() f.RadioButton5.Checked = True))
        Assert.True(App.Ui(Function() f.SerialPort1.IsOpen))
        Assert.Equal(port, App.Ui(Function() f.SerialPort1.PortName))
        ' Stop bits go back to "1" because later tests share this form.
        App.Ui(Sub() f.ComboBox6.Text = "1")
    End Sub

    <Fact>
    Public Sub MeasureButtonFillsThePointAndComputesIt()
        App.Ui(Sub() f.ComboBox1.Text = "徕卡2")
        App.Show(f.TabPage14)
        App.Click(f.Button2)
        ' Button2 is disabled while the reply is awaited. Its return to enabled is the signal that
        ' the reply was handled.
        Assert.False(App.Ui(Function() f.Button2.Enabled))
        WaitShown(Function() App.Ui(Function() f.Button2.Enabled))
        Assert.Equal("3456103.945", App.Ui(Function() f.TextBox1.Text))
        Assert.Equal("512108.187", App.Ui(Function() f.TextBox2.Text))
        Assert.Equal("106.000", App.Ui(Function() f.TextBox3.Text))
        Assert.Equal("K0+150.000", App.Ui(Function() f.TextBox4.Text))
        Assert.Equal("3.000", App.Ui(Function() f.TextBox5.Text))
        Assert.True(App.Ui(Function() f.Button2.Enabled))
    End Sub

    <Fact>
    Public Sub TunnelMeasureButtonGivesTheOverUnderBreakOfThePoint()
        ' 3 m right of chainage 150 and 1.5 m above the circle's centre: 2.246 inside the circle.
        App.Ui(Sub() f.ComboBox1.Text = "徕卡2")
        App.Show(f.TabPage17)
        App.Ui(Sub() f.ComboBox9.Text = "开挖")
        App.Click(f.Button11)
        WaitShown(Function() App.Ui(Function() f.Button11.Enabled))
        Assert.Equal("3456103.945", App.Ui(Function() f.TextBox41.Text))
        Assert.Equal("3.000", App.Ui(Function() f.TextBox45.Text))
        Assert.Equal("欠挖2.246 m", App.Ui(Function() f.TextBox70.Text))
        Assert.True(App.Ui(Function() f.Button11.Enabled))
    End Sub

    <Fact>
    Public Sub StakeoutMeasureButtonShowsTheMeasuredHeightBesideTheTarget()
        App.Ui(Sub() f.ComboBox1.Text = "徕卡2")
        App.Show(f.TabPage15)
        App.Ui(Sub()
                   ' CurrentH is reset to 0, so 106.000 in TextBox28 can only come from the
                   ' instrument's reply.
                   SharedState.CurrentH = 0
                   f.TextBox19.Text = "3456000.000" : f.TextBox20.Text = "512000.000"
                   f.TextBox21.Text = "360" : f.TextBox22.Text = "-2"
               End Sub)
        App.Click(f.Button5)
        WaitShown(Function() App.Ui(Function() f.Button5.Enabled))
        Assert.Equal("106.000", App.Ui(Function() f.TextBox28.Text))
        Assert.Equal("3456254.651", App.Ui(Function() f.TextBox25.Text))
        Assert.Equal("512254.663", App.Ui(Function() f.TextBox26.Text))
    End Sub

    <Theory>
    <InlineData("拓普康", "C067" & ChrW(3) & "<CR><LF>", "接收失败！")>
    <InlineData("徕卡", "GET/M/WI21/WI22/WI32/WI81/WI82/WI83<CR><LF>", "输出过少！")>
    Public Sub AReplyOfAnotherInstrumentShowsTheFailureAndFreesTheButton(ByVal chosen As String, ByVal request As String, ByVal failure As String)
        ' The instrument on the line answers every request in GeoCOM.
        App.Ui(Sub() f.ComboBox1.Text = chosen)
        App.Show(f.TabPage14)
        App.Click(f.Button2)
        WaitShown(Function() App.Ui(Function() f.Button2.Enabled))
        Assert.Contains("received: " & request, Log())
        Assert.Equal(failure, App.Ui(Function() f.TextBox9.Text))
        Assert.True(App.Ui(Function() f.Button2.Enabled))
    End Sub
End Class
