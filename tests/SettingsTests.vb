Imports SmartDeviceProject1

''' <summary>
''' Drives the project-opening dialog and the station page of the shared StakeoutForm; each step
''' that touches a control runs through App.Ui, and files written by the form are read back with
''' App.Lines.
''' </summary>
Public Class SettingsTests
    Private ReadOnly f As StakeoutForm

    Public Sub New()
        App.Start()
        f = App.F
    End Sub

    ''' <summary>Button16, then the path typed into ZOpenFile and 确定; the message shown on the way, if any.</summary>
    Private Function OpenProject(ByVal wrong As String, ByVal path As String) As String
        App.Show(f.TabPage5)
        ' BeginInvoke is used because the Button16 click opens ZOpenFile and does not return until
        ' it closes; EndInvoke below waits for that return.
        Dim r As IAsyncResult = f.BeginInvoke(New Action(Sub() f.Button16.PerformClick()))
        ' Polls until the dialog is showing, so its boxes can be filled.
        App.Wait(Function() App.Ui(Function() SmartDeviceProject1.My.MyProject.Forms.ZOpenFile.Visible))
        Dim z As ZOpenFile = App.Ui(Function() SmartDeviceProject1.My.MyProject.Forms.ZOpenFile)
        App.Ui(Sub() z.TextBox1.Text = wrong)
        ' A path that does not exist is confirmed first; App.Message returns the message that
        ' click raises, and the dialog is still there for the second try.
        Dim said As String = App.Message(Sub() z.Button2.PerformClick())
        App.Ui(Sub() z.TextBox1.Text = path)
        App.Click(z.Button2)
        f.EndInvoke(r)
        Return said
    End Function

    <Fact>
    Public Sub OpenAnotherProjectLoadsItAndKeepsItForTheNextStart()
        Dim other As String = Path.Combine(App.Root, "other")
        App.CopyDir(Path.Combine(App.Root, "demo"), other)
        ' The project file is cut down to one line; the test expects its Gm value as the chainage
        ' prefix, checked as DK0+ below.
        File.WriteAllText(Path.Combine(other, "lzh.obj"), "Gm=DK" & vbLf)
        ' A heading line in the profile file is passed over, and the lines after it still load.
        File.WriteAllText(Path.Combine(other, "lzh.zp"), "序号,桩号,高程" & vbLf & File.ReadAllText(Path.Combine(other, "lzh.zp")))
        Dim said As String = OpenProject(Path.Combine(App.Root, "nothing.obj"), Path.Combine(other, "lzh.obj"))
        Try
            Assert.Equal("项目文件不存在！", said)
            Assert.Equal(other, App.Ui(Function() f.TextBox64.Text).Replace("\", "/"))
            Assert.StartsWith("DK0+", App.Ui(Function() f.TextBox4.Text))
            App.Show(f.TabPage14)
            App.Ui(Sub()
                       ' This point is 3 m off the line near chainage 150, the figures the
                       ' pipeline test reports for it, so its height check depends on the profile
                       ' loading past the heading line.
                       f.TextBox1.Text = "3456103.945" : f.TextBox2.Text = "512108.187" : f.TextBox3.Text = "106.000"
                       f.Button1.PerformClick()
                       f.PictureBox2.Refresh()
                   End Sub)
            Assert.Equal("102.440", App.Ui(Function() f.TextBox6.Text))
            Dim kept As String = ""
            ' The obj/ppcpath value is the one read back at start, as StartTests checks.
            RegistryStore.regreadstr("obj", "ppcpath", kept)
            Assert.Equal(Path.Combine(other, "lzh.obj"), kept)
        Finally
            ' Reopening the demo restores the project the other tests expect, since they all share
            ' the one form.
            OpenProject(App.Demo, App.Demo)
        End Try
        Assert.Equal(Path.Combine(App.Root, "demo"), App.Ui(Function() f.TextBox64.Text).Replace("\", "/"))
        ' Each load reads the widening and superelevation table afresh.
        Assert.Equal(6, LineJoinData.HdmCjkCount)
    End Sub

    <Fact>
    Public Sub StationsAreAddedSelectedComputedAndDeleted()
        App.Show(f.TabPage20)
        App.Ui(Sub() f.ComboBox7.Text = "")
        Assert.Equal("请输入点号名!", App.Message(Sub() f.Button21.PerformClick()))
        App.Ui(Sub()
                   f.ComboBox7.Text = "S1" : f.TextBox19.Text = "3456000.000" : f.TextBox20.Text = "512000.000" : f.TextBox81.Text = "100.000"
                   f.TextBox82.Text = "1.500" : f.TextBox83.Text = "0.000"
                   f.ComboBox8.Text = "B1" : f.TextBox84.Text = "3456100.000" : f.TextBox85.Text = "512100.000" : f.TextBox86.Text = "101.000"
               End Sub)
        App.Click(f.Button21)
        ' Rows are taken right after the add and compared later, once the bad inputs have been
        ' shown to change nothing.
        Dim rows As String() = App.Lines(FileSettingsData.Station)
        ' A height that is not a number stops the add and the recompute; the boxes keep their text.
        App.Ui(Sub()
                   f.ComboBox7.Text = "S9" : f.TextBox81.Text = "100.00x"
               End Sub)
        Assert.Equal("数据输入错误！", App.Message(Sub() f.Button21.PerformClick()))
        Assert.Equal("数据输入错误！", App.Message(Sub() f.Button22.PerformClick()))
        Assert.Equal("3456100.000", App.Ui(Function() f.TextBox84.Text))
        Assert.Equal(rows.Length, App.Lines(FileSettingsData.Station).Length)
        App.Ui(Sub()
                   f.ComboBox7.Text = "S1" : f.TextBox81.Text = "100.000"
               End Sub)
        ' Each station row holds the name, an empty field, then Y before X, then the height.
        Assert.Contains("S1,,512000.000,3456000.000,100.000", rows)
        Assert.Contains("B1,,512100.000,3456100.000,101.000", rows)
        ' From S1 to B1 both coordinate differences are 100, giving azimuth 45° and distance
        ' √20000 = 141.421.
        Assert.Equal("45°00′00.00″", App.Ui(Function() f.TextBox87.Text))
        Assert.Equal("141.421", App.Ui(Function() f.TextBox88.Text))
        Assert.Equal("90°12′09.25″", App.Ui(Function() f.TextBox89.Text))
        ' Choosing B1 as the station loads its point; the backsight distance becomes 0. A line of
        ' another form before it (a name with a comma) does not stop the search.
        File.WriteAllLines(FileSettingsData.Station, New String() {"T,1,,2.000,3.000,4.000"}.Concat(App.Lines(FileSettingsData.Station)))
        App.Ui(Sub() f.ComboBox7.SelectedItem = "B1")
        Assert.Equal("3456100.000", App.Ui(Function() f.TextBox19.Text))
        ' B1 is also the backsight in ComboBox8, so station and backsight now coincide.
        Assert.Equal("0.000", App.Ui(Function() f.TextBox88.Text))
        ' Dropping the first line puts the file back as the form wrote it before Button25 deletes
        ' the selected station.
        File.WriteAllLines(FileSettingsData.Station, App.Lines(FileSettingsData.Station).Skip(1))
        App.Click(f.Button25)
        rows = App.Lines(FileSettingsData.Station)
        Assert.DoesNotContain("B1,,512100.000,3456100.000,101.000", rows)
        Assert.Contains("S1,,512000.000,3456000.000,100.000", rows)
        Assert.DoesNotContain("B1", App.Ui(Function() f.ComboBox7.Items.Cast(Of String)().ToArray()))
    End Sub
End Class
