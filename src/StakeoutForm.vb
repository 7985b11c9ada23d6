Partial Public Class StakeoutForm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Main entry point.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(My.Forms.StakeoutForm)
    End Sub

    ''' <summary>
    ''' The start: the last project from the registry (obj/ppcpath, none on a first start), the
    ''' splash banben, then BeginForm fills every screen and shows the form.
    ''' </summary>
    Private Sub StakeoutForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            RegistryStore.regreadstr("obj", "ppcpath", LzhRecord.ProjectFilePath)
        Catch ex As Exception
        End Try
        banben.Show()
        BeginForm()
    End Sub

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Skipped when called from a finalizer; components is Nothing when the designer added
        ' none.
        If disposing AndAlso (Not components Is Nothing) Then
            components.Dispose()
        End If

        ' Always runs, so the form's own resources are released too.
        MyBase.Dispose(disposing)
    End Sub
End Class
