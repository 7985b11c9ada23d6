''' <summary>
''' Button16's open-project dialog. The path of a project file (*.obj) is typed or picked with
''' 浏览; 确定 with an existing file sets LzhRecord.ProjectFilePath and closes the dialog.
''' </summary>
Public Class ZOpenFile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Label1 captions the path box, TextBox1 holds the path that Button2 (确定) checks, Button1
    ''' opens the file picker and Button3 (取消) closes the dialog without changes.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button

    ''' <summary>
    ''' The controls are built in code, with layout suspended while each gets a fixed position in a
    ''' 240×92 client area. ResumeLayout(False) then resumes layout without forcing a pending layout
    ''' pass.
    ''' </summary>
    Public Sub New()
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Size = New System.Drawing.Size(160, 16)
        Me.Label1.Text = "项目文件(*.obj)："
        Me.TextBox1.Location = New System.Drawing.Point(8, 32)
        Me.TextBox1.Size = New System.Drawing.Size(224, 19)
        Me.Button1.Location = New System.Drawing.Point(8, 60)
        Me.Button1.Size = New System.Drawing.Size(70, 22)
        Me.Button1.Text = "浏览"
        Me.Button2.Location = New System.Drawing.Point(86, 60)
        Me.Button2.Size = New System.Drawing.Size(70, 22)
        Me.Button2.Text = "确定"
        Me.Button3.Location = New System.Drawing.Point(162, 60)
        Me.Button3.Size = New System.Drawing.Size(70, 22)
        Me.Button3.Text = "取消"
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(240, 92)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Text = "打开项目"
        Me.ResumeLayout(False)
    End Sub

    Private Sub ZOpenFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The dialog starts from the current project path, so pressing 确定 without edits keeps the
        ' same project, as long as its file still exists.
        TextBox1.Text = LzhRecord.ProjectFilePath
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "项目文件(*.obj)|*.obj"
        ' Only an OK result copies the chosen file into the box, so cancelling the picker keeps
        ' whatever was typed.
        If dlg.ShowDialog() = DialogResult.OK Then TextBox1.Text = dlg.FileName
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Only a path naming an existing file is accepted. An empty box, a folder or a missing
        ' file shows the message and leaves the dialog open, with LzhRecord.ProjectFilePath
        ' unchanged.
        If Not System.IO.File.Exists(TextBox1.Text) Then
            MessageBox.Show("项目文件不存在！")
            Exit Sub
        End If
        ' The path is stored exactly as typed. Only existence was checked, so a file without the
        ' .obj extension is also taken.
        LzhRecord.ProjectFilePath = TextBox1.Text
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Closing here leaves LzhRecord.ProjectFilePath untouched, so the earlier project stays
        ' selected.
        Me.Close()
    End Sub
End Class
