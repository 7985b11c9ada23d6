Imports SmartDeviceProject1

''' <summary>
''' Checks what App.Start leaves on the form when no stored project is usable: the demo project, its
''' files and the counts read from them.
''' </summary>
Public Class StartTests
    Public Sub New()
        App.Start()
    End Sub

    <Fact>
    Public Sub StartLoadsTheDemoProjectWhenTheLastOneIsGone()
        Dim f As StakeoutForm = App.F
        Assert.Equal(Path.Combine(App.Root, "demo"), App.Ui(Function() f.TextBox64.Text).Replace("\", "/"))
        Assert.Equal("lzh.obj", App.Ui(Function() f.TextBox65.Text))
        Assert.Equal(5, App.Ui(Function() f.TabControl1.TabPages.Count))
        Assert.False(App.Ui(Function() SmartDeviceProject1.My.MyProject.Forms.banben.Visible))
        Assert.Equal(App.Demo.Replace(".obj", ".xsj"), App.Ui(Function() f.TextBox66.Text).Replace("\", "/"))
        Assert.Equal(4, XsjMode)
        Assert.Equal(3, ZpMode)
        ' Degrees is 1 for the demo's single chain break; the rule tests set it to 0 when they
        ' want none.
        Assert.Equal(1, Degrees)
        ' The demo project it fell back to is kept for the next start.
        Dim kept As String = ""
        RegistryStore.regreadstr("obj", "ppcpath", kept)
        Assert.Equal(App.Demo, kept.Replace("\", "/"))
    End Sub
End Class
