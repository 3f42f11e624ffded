''' <summary>
''' Form whose load handler realigns the range label and upper-bound input, clears the form, then
''' disables the groups while leaving the close button usable; errors are shown in a message box.
''' </summary>
Public Class frmSYS902
#Region "独自イベント"

    Private Sub frmSYS902_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            '他フォーム表示の際にラベルがずれるため
            lblEqStkNo2.Left = (iedEqStkNoFrom.Left + iedEqStkNoFrom.Width) + 8
            ' This must follow the label move, since the To box is placed 8 pixels past the
            ' label's new right edge.
            iedEqStkNoTo.Left = (lblEqStkNo2.Left + lblEqStkNo2.Width) + 8

            Call G_fncClearControl(Me)

            Call G_fncControlEnabled(Me, 3)
            ' These settings come after G_fncControlEnabled, so they override whatever it set, and
            ' btnClose is switched back on last.
            grpMaster.Enabled = False
            grpEqStk.Enabled = False
            grpMasterConfig.Enabled = False
            btnClose.Enabled = True
        Catch ex As Exception
            Call G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            Call G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

#End Region

End Class
