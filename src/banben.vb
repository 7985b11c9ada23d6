''' <summary>
''' Shows a centred, fixed-size window whose picture box works as a progress bar driven by the
''' percentage in ProgressRatioK. Loading the form sets LzhRecord.Run_m to zero and centres the
''' window in the primary screen's working area. Each paint of the box outlines it, fills a blue bar
''' in proportion to the percentage and, above 1, draws the percentage as text.
''' </summary>
Public Class banben
    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        On Error Resume Next
        Dim g As Graphics = e.Graphics
        Dim mySB As New SolidBrush(Color.Blue)
        Dim rect1 As New Rectangle(0, 0, PictureBox2.Width - 1, PictureBox2.Height - 1)
        Dim myPen As New Pen(System.Drawing.Color.Black, 1.0F)
        g.DrawRectangle(myPen, rect1)

        ' With a 240-pixel-wide box and ProgressRatioK of 25, the bar is 60 pixels wide, and at
        ' 100 it fills the whole width.
        Dim rect2 As New Rectangle(0, 0, PictureBox2.Width * ProgressRatioK / 100, PictureBox2.Height)
        g.FillRectangle(mySB, rect2)

        If ProgressRatioK > 1 Then
            Dim font As New Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular)
            Dim X As Single = PictureBox2.Width / 2
            Dim Y As Single = PictureBox2.Height / 2
            Dim kx As Single = PictureBox2.Width / 239
            Dim ky As Single = PictureBox2.Height / 11
            Dim percentBrush As SolidBrush
            ' The text turns spring green from 50 upward.
            If ProgressRatioK < 50 Then
                percentBrush = New SolidBrush(Color.Blue)
            Else
                percentBrush = New SolidBrush(Color.SpringGreen)
            End If
            ' X*kx places the text at the centre only when the box is 239 pixels wide.
            e.Graphics.DrawString(Format(ProgressRatioK, "##0") & "%", font, percentBrush, X * kx, 0 * ky)
            font.Dispose() : percentBrush.Dispose()
        End If
        mySB.Dispose() : myPen.Dispose()
    End Sub


    Private Sub banben_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LzhRecord.Run_m = 0

        Me.Width = 293
        Me.Height = 346
        Dim cc As Rectangle = Screen.PrimaryScreen.WorkingArea
        Me.Location = New Point((cc.Width - Me.Size.Width) / 2, (cc.Height - Me.Size.Height) / 2)

    End Sub

    
    ' Mono's Refresh paints the form alone: the labels, picture and progress bar are painted here.
    Public Overrides Sub Refresh()
        MyBase.Refresh()
        For Each c As Control In Controls
            c.Update()
        Next
    End Sub
End Class
