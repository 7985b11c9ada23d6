Imports SmartDeviceProject1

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
        Assert.Equal("K0+150.000", App.Ui(Function() f.TextBox4.Text))
        Assert.Equal("103.000", App.Ui(Function() f.TextBox6.Text))
    End Sub
End Class
