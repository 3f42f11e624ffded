''' <summary>
''' スプラッシュ画面
''' </summary>
Public Class frmSYS001

    Private Sub frmSYS001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.BackgroundImage = My.Resources.EvviRio_LOGO
        ' The title comes from the assembly's information, not from text set on the form.
        Me.lblTitle.Text = My.Application.Info.Title
        Me.lblVersion.Text = "Version " & My.Application.Info.Version.ToString(3)
    End Sub

End Class
