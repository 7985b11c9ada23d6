' Stand-in total station: the instrument the program measures with over the serial port. It
' opens a pseudo-terminal, links it to the path it is given (the port name to type in ComboBox3),
' logs every request it receives and answers 徕卡2's GeoCOM measure requests with the point it
' was started with; any other request gets GeoCOM's error reply:
'   %R1Q,2008:...  (measure distance)   ->  %R1P,0,0:0
'   %R1Q,2116:...  (get coordinates)    ->  %R1P,0,0:0,Y,X,H
'   anything else                       ->  %R1P,0,0:2
' Usage: mono TotalStation.exe X Y H [link]    (link defaults to /tmp/ttyTS)
Imports System.Runtime.InteropServices
Imports System.Text

Module TotalStation
    <DllImport("libc", SetLastError:=True)> Function posix_openpt(ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc")> Function grantpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Function unlockpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Function ptsname(ByVal fd As Integer) As IntPtr
    End Function
    <DllImport("libc")> Function open(ByVal path As String, ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc")> Function tcgetattr(ByVal fd As Integer, ByVal termios As Byte()) As Integer
    End Function
    <DllImport("libc")> Function tcsetattr(ByVal fd As Integer, ByVal action As Integer, ByVal termios As Byte()) As Integer
    End Function
    <DllImport("libc")> Sub cfmakeraw(ByVal termios As Byte())
    End Sub
    <DllImport("libc")> Function read(ByVal fd As Integer, ByVal buf As Byte(), ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Function write(ByVal fd As Integer, ByVal buf As Byte(), ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Function symlink(ByVal target As String, ByVal link As String) As Integer
    End Function
    <DllImport("libc")> Function unlink(ByVal path As String) As Integer
    End Function

    Sub Main(ByVal args As String())
        If args.Length < 3 Then
            Console.WriteLine("usage: TotalStation.exe X Y H [link]")
            Environment.Exit(2)
        End If
        Dim x As String = args(0), y As String = args(1), h As String = args(2)
        Dim link As String = If(args.Length > 3, args(3), "/tmp/ttyTS")
        Dim master As Integer = posix_openpt(2 Or &H100)          ' O_RDWR | O_NOCTTY
        grantpt(master)
        unlockpt(master)
        Dim slave As String = Marshal.PtrToStringAnsi(ptsname(master))
        ' Raw mode on the slave, kept open so the line settings hold and reads never see a hang-up.
        Dim keep As Integer = open(slave, 2 Or &H100)
        Dim tio(255) As Byte
        tcgetattr(keep, tio)
        cfmakeraw(tio)
        tcsetattr(keep, 0, tio)
        unlink(link)
        symlink(slave, link)
        Console.WriteLine("total station on " & slave & " (" & link & "), point X=" & x & " Y=" & y & " H=" & h)
        Dim buf(1023) As Byte
        Dim line As New StringBuilder
        Do
            Dim n As Integer = read(master, buf, New IntPtr(buf.Length)).ToInt32()
            If n <= 0 Then Threading.Thread.Sleep(50) : Continue Do
            Dim chunk As String = Encoding.ASCII.GetString(buf, 0, n)
            Console.WriteLine("received: " & chunk.Replace(vbCr, "<CR>").Replace(vbLf, "<LF>"))
            line.Append(chunk)
            Dim text As String = line.ToString()
            Dim eol As Integer = text.IndexOfAny(New Char() {ChrW(13), ChrW(10)})
            While eol >= 0
                Dim request As String = text.Substring(0, eol)
                text = text.Substring(eol + 1)
                Dim reply As String = ""
                If request <> "" Then reply = "%R1P,0,0:2"
                If request.StartsWith("%R1Q,2008:") Then reply = "%R1P,0,0:0"
                If request.StartsWith("%R1Q,2116:") Then reply = "%R1P,0,0:0," & y & "," & x & "," & h
                If reply <> "" Then
                    Dim bytes As Byte() = Encoding.ASCII.GetBytes(reply & vbCrLf)
                    write(master, bytes, New IntPtr(bytes.Length))
                    Console.WriteLine("answered: " & reply)
                End If
                eol = text.IndexOfAny(New Char() {ChrW(13), ChrW(10)})
            End While
            line.Clear()
            line.Append(text)
        Loop
    End Sub
End Module
