''' <summary>基本情報 (frmMST011).</summary>
Public Class MST011Tests

    <Fact>
    Public Sub RegisterKeepsTheCompanyAndTheTrialUsersNameAndClosingAsksWhenUnsaved()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            Dim frmInfo As frmMST011 = objDb.Open(Of frmMST011)(objDb.MainForm.mnuMST011)
            ' The user name box is shown and prefilled with the current user's name.
            Assert.True(frmInfo.iedUserNm.Visible)
            Assert.Equal("管理者", frmInfo.iedUserNm.Text)

            frmInfo.iedCompanyNm.Text = "東山商事"
            frmInfo.iedTel.Text = "075-123-4567"
            frmInfo.iedUserNm.Text = "山田"
            frmInfo.btnReg.PerformClick()
            Assert.Equal({"登録します。よろしいですか？", "登録しました。"}, objAnswer.Messages)
            ' The company settings live in the BMT011 row with COMPANY_CD '*', and the name goes
            ' to the BMT001 row with USER_CD '999'. The in-memory user info is updated as well.
            Assert.Equal("東山商事", objDb.Scalar("SELECT COMPANY_NM FROM BMT011 WHERE COMPANY_CD = '*'"))
            Assert.Equal("075-123-4567", objDb.Scalar("SELECT TEL FROM BMT011 WHERE COMPANY_CD = '*'"))
            Assert.Equal("山田", objDb.Scalar("SELECT USER_NM FROM BMT001 WHERE USER_CD = '999'"))
            Assert.Equal("山田", G_stcUserInfo.strUserNm)

            ' Settings that this screen does not show, and the insert date, outlive another register.
            objDb.Scalar("UPDATE BMT011 SET TAX_ROUND = 2, SETTLE_M = 3, SETTLE_D = 20, LOGO_FILE_PATH = 'logo.png', ISRT_DT = #2020/04/01 09:00:00# WHERE COMPANY_CD = '*'")
            ' Columns this screen never shows were set straight in the table. The count of 1 after
            ' another register proves the row was updated in place, with those columns and ISRT_DT
            ' left as they were.
            frmInfo.iedTel.Text = "075-765-4321"
            frmInfo.btnReg.PerformClick()
            Assert.Equal(1L, objDb.Scalar("SELECT COUNT(*) FROM BMT011 WHERE TAX_ROUND = 2 AND SETTLE_M = 3 AND SETTLE_D = 20 AND LOGO_FILE_PATH = 'logo.png' AND ISRT_DT = #2020/04/01 09:00:00# AND TEL = '075-765-4321'"))

            ' クリア empties every field; in Trial the name is required.
            frmInfo.btnClear.PerformClick()
            Assert.Equal("", frmInfo.iedCompanyNm.Text)
            ' Earlier messages are cleared so that only the messages of the next action are
            ' compared.
            objAnswer.Messages.Clear()
            frmInfo.btnReg.PerformClick()
            ' Validation stops before any confirmation, and the stored company name is still the
            ' one from the last successful register.
            Assert.Equal({"氏名を入力してください。"}, objAnswer.Messages)
            Assert.Equal("東山商事", objDb.Scalar("SELECT COMPANY_NM FROM BMT011 WHERE COMPANY_CD = '*'"))

            ' Unsaved: No keeps the screen, Yes closes it.
            frmInfo.iedMemo.Text = "メモ"
            objAnswer.Messages.Clear()
            ' The queued No answers the unsaved-changes prompt. The second close has no queued
            ' answer left, and it closes the form after asking again.
            objAnswer.Answers.Enqueue(DialogResult.No)
            frmInfo.btnClose.PerformClick()
            Assert.Equal({"保存されていません。よろしいですか？"}, objAnswer.Messages)
            Assert.False(frmInfo.IsDisposed)
            frmInfo.btnClose.PerformClick()
            Assert.True(frmInfo.IsDisposed)
            Assert.Equal({"保存されていません。よろしいですか？", "保存されていません。よろしいですか？"}, objAnswer.Messages)
        End Using
    End Sub

End Class
