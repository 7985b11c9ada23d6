Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32
Imports SmartDeviceProject1

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program as a user runs it: a copy of the demo project in a folder of its own (the current
''' folder, so the demo fallback finds it), and StakeoutForm.Main on a thread of its own with its
''' message loop. Tests act on the form through Ui, as clicks and typing do.
''' </summary>
Public Class App
    Public Shared F As StakeoutForm
    Public Shared Root As String
    Public Shared Demo As String
    Private Shared started As Boolean
    Private Shared before As Object

    Public Shared Sub Start()
        If started Then Return
        started = True
        Root = Path.Combine(Path.GetTempPath(), "sdp1-" & Guid.NewGuid().ToString("N"))
        CopyDir(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "demo"), Path.Combine(Root, "demo"))
        Demo = Path.Combine(Root, "demo", "lzh.obj")
        Directory.SetCurrentDirectory(Root)
        ' The last project is one that no longer exists: the start falls back to the demo. The
        ' user's own entry and the copy are put back and removed when the run ends.
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("software\dmfx\obj")
        before = key.GetValue("ppcpath")
        key.SetValue("ppcpath", Path.Combine(Root, "gone", "lzh.obj"))
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf Finish
        AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf Finish
        Dim t As New Thread(Sub()
                                F = SmartDeviceProject1.My.MyProject.Forms.StakeoutForm
                                StakeoutForm.Main()
                            End Sub)
        t.IsBackground = True
        t.Start()
        Wait(Function() F IsNot Nothing AndAlso F.IsHandleCreated AndAlso Ui(Function() LzhRecord.Run_m = 1 And F.Visible), 60000)
    End Sub

    Private Shared Sub Finish(ByVal sender As Object, ByVal e As EventArgs)
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("software\dmfx\obj")
        If before Is Nothing Then key.DeleteValue("ppcpath", False) Else key.SetValue("ppcpath", before)
        key.Close()
        If Directory.Exists(Root) Then Directory.Delete(Root, True)
    End Sub

    Public Shared Sub CopyDir(ByVal from As String, ByVal dest As String)
        Directory.CreateDirectory(dest)
        For Each f As String In Directory.GetFiles(from)
            File.Copy(f, Path.Combine(dest, Path.GetFileName(f)), True)
        Next
        For Each d As String In Directory.GetDirectories(from)
            If Path.GetFileName(d) <> "dat" Then CopyDir(d, Path.Combine(dest, Path.GetFileName(d)))
        Next
    End Sub

    Public Shared Sub Ui(ByVal a As Action)
        F.Invoke(a)
    End Sub

    Public Shared Function Ui(Of T)(ByVal fn As Func(Of T)) As T
        Return DirectCast(F.Invoke(fn), T)
    End Function

    Public Shared Sub Wait(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 10000)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until cond()
            If sw.ElapsedMilliseconds > ms Then Throw New TimeoutException()
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Shows the page (and its parent pages) as a tap on its tabs does.</summary>
    Public Shared Sub Show(ByVal page As TabPage)
        Ui(Sub()
               Dim p As Control = page
               Do While TypeOf p Is TabPage
                   DirectCast(p.Parent, TabControl).SelectedTab = DirectCast(p, TabPage)
                   p = p.Parent.Parent
               Loop
           End Sub)
    End Sub

    Public Shared Sub Click(ByVal b As Button)
        Ui(Sub() b.PerformClick())
    End Sub

    ''' <summary>
    ''' Runs the action on the form's thread and returns the text of the message box it shows,
    ''' closed as the user closes it, or Nothing when it shows none.
    ''' </summary>
    Public Shared Function Message(ByVal a As Action) As String
        Dim r As IAsyncResult = F.BeginInvoke(a)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < 10000
            Dim text As String = Ui(Function() CloseForm("MessageBoxForm"))
            If text IsNot Nothing Then F.EndInvoke(r) : Return text
            If r.IsCompleted Then F.EndInvoke(r) : Return Nothing
            Thread.Sleep(50)
        Loop
        Throw New TimeoutException()
    End Function

    Private Shared Function CloseForm(ByVal typeName As String) As String
        For Each fm As Form In Application.OpenForms
            If fm.GetType().Name = typeName AndAlso fm.Visible Then
                Dim text As String = CStr(fm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fm))
                fm.Close()
                Return text
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>Lines of a file the program wrote ("" lines dropped), none when it is absent.</summary>
    Public Shared Function Lines(ByVal file As String) As String()
        If Not IO.File.Exists(file) Then Return New String() {}
        Return Array.FindAll(IO.File.ReadAllLines(file), Function(l) l <> "")
    End Function
End Class
