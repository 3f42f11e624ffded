' Maintains the single company row in BMT011, keyed by COMPANY_CD "*", along with the current
' user's name in BMT001. Loading clears the controls, fills them from that row and resets
' P_blnChangeFlg. TextChanged_ValueChanged sets that flag on edits, and FormClosing checks it
' before it lets the form close. Registering validates the user name and asks for confirmation. It
' then runs in one transaction: read the stored settings, delete the row, re-insert it from the
' controls plus those settings, and update the user name. After commit, the user info is reloaded
' and the screen is redisplayed from the database.
#Region "Imports"

Imports System
Imports System.Text
Imports TORVAVIK.Common.Attribute
Imports TORVAVIK.Common.Utility
Imports TORVAVIK.Common.Utility.UtilString

#End Region

''' <summary>
''' Inherits frmBaseMaster, whose TextChanged_ValueChanged this form overrides to record edits.
''' </summary>
Public Class frmMST011
    Inherits frmBaseMaster

#Region "イベント"

    ''' <summary>
    ''' 画面クローズ時
    ''' </summary>
    Private Sub frmMST011_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try
            ' Releases the form once it has closed; an error here is shown to the user instead of
            ' being rethrown.
            Me.Dispose()
        Catch ex As Exception
            MsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try

    End Sub

    ''' <summary>
    ''' 画面クローズ中
    ''' </summary>
    Private Sub frmMST011_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim strMessage As String

        Try

            '変更チェック
            If P_blnChangeFlg = True Then
                strMessage = "保存されていません。よろしいですか？"
                ' Only an explicit Yes lets the close go ahead; any other answer jumps to GetOut
                ' and cancels it. DefaultButton2 makes No the default, so pressing Enter keeps the
                ' unsaved edits.
                If G_fncMsgBox(strMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    GoTo GetOut
                End If
            End If

            ' Reached when nothing changed or the user answered Yes; leaving the Try here skips
            ' the cancel below.
            Exit Try
GetOut:
            e.Cancel = True

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try

    End Sub

    ''' <summary>
    ''' 画面ロード時
    ''' </summary>
    Private Sub frmMST011_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The user-name label and field are visible only for the Trial type. Change handlers are
        ' attached before P_fncDisp fills the controls, so filling them can set the change flag;
        ' P_fncDisp clears it again at its end, and the form opens as unchanged.
        Try
            '試用版
            lblUserNm.Visible = G_stcUserInfo.bytISJcalType = ISJCAL_TYPE.Trial
            iedUserNm.Visible = G_stcUserInfo.bytISJcalType = ISJCAL_TYPE.Trial

            '変更検知ハンドラを設定
            P_fncSetChangedHandle(grpTabBase)

            'データを表示
            P_fncDisp()

        Catch ex As Exception
            MsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try

    End Sub

    ''' <summary>
    ''' クリアボタン押下
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        Try
            P_fncClear()
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try

    End Sub

    ''' <summary>
    ''' 登録ボタン押下
    ''' </summary>
    Private Sub btnReg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReg.Click

        ' The outer Finally restores the cursor on every exit, including the early Exit Sub after
        ' a failed check or a No answer.
        Try

            Try
                Dim strMessageText As String
                Dim objControl As Object
                Dim objLabel As Label
                Dim blnZeroNg As Boolean
                Dim idaTime As TORVAVIK.Win.Controls.DateEx = Nothing
                Dim objParent As Object = Nothing
                Dim blnVisibleOnly As Boolean = True
                Const blnDropDownStyleText As Boolean = False
                Dim blnCheckResult As Boolean

                strMessageText = ""
                ' Blanks any earlier status text before validation starts.
                G_fncSetStatusLabel(strMessageText)

                objControl = iedUserNm
                objLabel = lblUserNm
                strMessageText = objLabel.Text
                blnZeroNg = True
                ' G_fncNeedCheck validates iedUserNm. The message text and control it leaves in
                ' strMessageText and objControl are written back to the label and the field. A
                ' False result stops registration before any confirmation prompt.
                blnCheckResult = G_fncNeedCheck(objControl, strMessageText, blnZeroNg, idaTime, objParent, blnVisibleOnly, blnDropDownStyleText)
                objLabel.Text = strMessageText
                iedUserNm = objControl
                If blnCheckResult = False Then
                    Exit Sub
                End If


                strMessageText = "登録します。よろしいですか？"

                If G_fncMsgBox(strMessageText, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If

                'ウェイトカーソル表示
                Me.Cursor = Cursors.WaitCursor

                'トランザクション開始
                G_objDbClient.BeginTransaction()
                ' Any exception inside this block, from the delete, insert or user update onward,
                ' calls Rollback and is rethrown to the outer Catch, which reports it.
                Try

                    '登録・更新処理
                    P_fncInsertUpdate()

                    'コミット
                    G_objDbClient.Commit()

                    ' After commit, G_fncGetUserInfo refreshes G_stcUserInfo, so P_fncDisp puts
                    ' the newly saved user name back into iedUserNm.
                    strMessageText = "登録しました。"
                    G_fncMsgBox(strMessageText, MsgBoxStyle.Information, My.Application.Info.Title)

                    '基本テーブル情報を取得
                    G_fncGetUserInfo(G_stcUserInfo.strUserCd)

                    'データを表示
                    P_fncDisp()

                Catch ex As Exception
                    'ロールバック
                    G_objDbClient.Rollback()
                    Throw
                End Try

            Catch ex As Exception
                G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
            End Try

        Finally
            'ウェイトカーソルを元に戻す
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '''<summary>
    '''閉じるボタン押下
    '''</summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Try
            ' Close raises FormClosing, which can still cancel when edits are unsaved.
            Me.Close()
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try

    End Sub

#End Region

#Region "ファンクション"

    ''' <summary>
    ''' 画面クリア
    ''' </summary>
    Private Function P_fncClear() As Boolean

        Dim objControl As Control


        Try
            objControl = Me
            ' Clears every control on the form first. Only the Normal type then gets its stored
            ' user name back, and for all types the field is set as must-input.
            G_fncClearControl(objControl)

            If G_stcUserInfo.bytISJcalType = ISJCAL_TYPE.Normal Then
                iedUserNm.Text = G_stcUserInfo.strUserNm
            End If

            G_fncSetInputManConfig(iedUserNm, E_INPUTMAN.E_INPUTMAN_MUST_INPUT)

            '変更フラグを初期化
            P_blnChangeFlg = False

            Return True

        Catch
            Throw

        End Try

    End Function

    ''' <summary>
    ''' 画面表示
    ''' </summary>
    Private Function P_fncDisp() As Boolean

        Dim objReader As System.Data.Common.DbDataReader
        Dim strSql As StringBuilder

        Try

            ' Starts from a cleared screen, so when no BMT011 row exists every company field stays
            ' blank.
            P_fncClear()

            ' Sets the user name for every type, whereas P_fncClear does so only for Normal.
            iedUserNm.Text = G_stcUserInfo.strUserNm

            'SQL文字列を作成
            strSql = Nothing
            strSql = New StringBuilder
            '================================================================================================================
            strSql.Append(vbCrLf).Append("SELECT")
            strSql.Append(vbCrLf).Append("     BMT011.COMPANY_NM")
            strSql.Append(vbCrLf).Append("    ,BMT011.PRESIDENT_NM")
            strSql.Append(vbCrLf).Append("    ,BMT011.ENTERPRISE")
            strSql.Append(vbCrLf).Append("    ,BMT011.ZIP_CD")
            strSql.Append(vbCrLf).Append("    ,BMT011.ADDRESS1")
            strSql.Append(vbCrLf).Append("    ,BMT011.ADDRESS2")
            strSql.Append(vbCrLf).Append("    ,BMT011.ADDRESS3")
            strSql.Append(vbCrLf).Append("    ,BMT011.TEL")
            strSql.Append(vbCrLf).Append("    ,BMT011.FAX")
            strSql.Append(vbCrLf).Append("    ,BMT011.TAX_ROUND")
            strSql.Append(vbCrLf).Append("    ,BMT011.SETTLE_M")
            strSql.Append(vbCrLf).Append("    ,BMT011.SETTLE_D")
            strSql.Append(vbCrLf).Append("    ,BMT011.LOGO_FILE_PATH")
            strSql.Append(vbCrLf).Append("    ,BMT011.MEMO")
            strSql.Append(vbCrLf).Append("FROM BMT011")

            ' The company master is read by the same COMPANY_CD "*" key that P_fncDelete and
            ' P_fncInsertUpdate use.
            strSql.Append(vbCrLf).Append("WHERE COMPANY_CD = " & TORVAVIK.Common.Utility.UtilString.ToSql("*"))
            '================================================================================================================

            objReader = G_objDbClient.ExecuteReader(strSql.ToString)
            Try

                ' Only the first row returned is read into the controls.
                If objReader.Read = True Then
                    '================================================================================================================
                    iedCompanyNm.Text = objReader("COMPANY_NM").ToString
                    iedEnterprise.Text = objReader("ENTERPRISE").ToString
                    iedPresidentNm.Text = objReader("PRESIDENT_NM").ToString
                    imaZipCd.Text = objReader("ZIP_CD").ToString
                    iedAddress1.Text = objReader("ADDRESS1").ToString
                    iedAddress2.Text = objReader("ADDRESS2").ToString
                    iedAddress3.Text = objReader("ADDRESS3").ToString
                    iedTel.Text = objReader("TEL").ToString
                    iedFax.Text = objReader("FAX").ToString
                    iedMemo.Text = objReader("MEMO").ToString
                    '================================================================================================================
                End If

            Finally
                ' The reader is disposed even when reading a column throws.
                If objReader IsNot Nothing Then
                    objReader.Dispose()
                End If

            End Try

            strSql = Nothing

            '変更フラグを初期化
            P_blnChangeFlg = False

        Catch
            Throw

        End Try

    End Function

    ''' <summary>
    ''' 削除処理
    ''' </summary>
    Private Function P_fncDelete() As Boolean

        Dim strSql As StringBuilder

        Try
            '========================================================================================================================
            strSql = New StringBuilder
            ' Saving replaces the row by deleting and re-inserting it. P_fncInsertUpdate reads the
            ' BMT011 columns that this screen does not send, and ISRT_DT, beforehand and writes
            ' them back.
            strSql.Append(vbCrLf).Append("DELETE FROM BMT011 ")
            ' Uses the same "*" key as the display and the insert, so it removes exactly the row
            ' about to be re-inserted.
            strSql.Append(vbCrLf).Append("WHERE  COMPANY_CD = " & TORVAVIK.Common.Utility.UtilString.ToSql("*"))
            '========================================================================================================================

            G_objDbClient.ExecuteNonQuery(strSql.ToString)

            Return True
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' 登録・更新処理
    ''' </summary>
    Private Function P_fncInsertUpdate() As Boolean

        Dim strSql As StringBuilder
        ' Without a stored row: the insert time and user, NULL settings and OUT_ORDER 0.
        Dim objStored() As Object = {G_objDbClient.Sysdate, G_stcUserInfo.strUserCd, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, 0, DBNull.Value}
        Try
            '保存済みの設定を退避
            G_objDbClient.ParametersClear()
            ' The query text uses a ? placeholder, and this value fills it by position.
            G_objDbClient.Command.Parameters.AddWithValue("@COMPANY_CD", "*")
            G_objDbClient.Command.CommandText = "SELECT ISRT_DT, ISRT_USER, AM_FROM, AM_TO, PM_FROM, PM_TO, TRANS_ACCOUNT, TAX_ROUND, SETTLE_M, SETTLE_D, OUT_ORDER, LOGO_FILE_PATH FROM BMT011 WHERE COMPANY_CD = ?"
            Using objReader As System.Data.Common.DbDataReader = G_objDbClient.Command.ExecuteReader()
                ' GetValues copies the stored columns over the defaults in column order; with no
                ' row, the defaults stay. Example: a stored row with TAX_ROUND 1 and a NULL
                ' AM_FROM leaves objStored(7) = 1 and objStored(2) = DBNull.
                If objReader.Read Then objReader.GetValues(objStored)
            End Using
            ' Removes the lookup parameter so it cannot bind to the first placeholder of the
            ' insert.
            G_objDbClient.ParametersClear()

            '削除
            P_fncDelete()

            strSql = New StringBuilder
            '登録
            '========================================================================================================================
            strSql.Append(vbCrLf).Append("INSERT INTO BMT011")
            strSql.Append(vbCrLf).Append("( ")
            strSql.Append(vbCrLf).Append("     [COMPANY_CD]")
            strSql.Append(vbCrLf).Append("    ,[DEL_FLG]")
            strSql.Append(vbCrLf).Append("    ,[DEL_DT]")
            strSql.Append(vbCrLf).Append("    ,[UPDT_DT]")
            strSql.Append(vbCrLf).Append("    ,[UPDT_USER]")
            strSql.Append(vbCrLf).Append("    ,[ISRT_DT]")
            strSql.Append(vbCrLf).Append("    ,[ISRT_USER]")
            strSql.Append(vbCrLf).Append("    ,[COMPANY_NM]")
            strSql.Append(vbCrLf).Append("    ,[PRESIDENT_NM]")
            strSql.Append(vbCrLf).Append("    ,[ENTERPRISE]")
            strSql.Append(vbCrLf).Append("    ,[ZIP_CD]")
            strSql.Append(vbCrLf).Append("    ,[ADDRESS1]")
            strSql.Append(vbCrLf).Append("    ,[ADDRESS2]")
            strSql.Append(vbCrLf).Append("    ,[ADDRESS3]")
            strSql.Append(vbCrLf).Append("    ,[TEL]")
            strSql.Append(vbCrLf).Append("    ,[FAX]")
            strSql.Append(vbCrLf).Append("    ,[AM_FROM]")
            strSql.Append(vbCrLf).Append("    ,[AM_TO]")
            strSql.Append(vbCrLf).Append("    ,[PM_FROM]")
            strSql.Append(vbCrLf).Append("    ,[PM_TO]")
            strSql.Append(vbCrLf).Append("    ,[TRANS_ACCOUNT]")
            strSql.Append(vbCrLf).Append("    ,[TAX_ROUND]")
            strSql.Append(vbCrLf).Append("    ,[SETTLE_M]")
            strSql.Append(vbCrLf).Append("    ,[SETTLE_D]")
            strSql.Append(vbCrLf).Append("    ,[OUT_ORDER]")
            strSql.Append(vbCrLf).Append("    ,[MEMO]")
            strSql.Append(vbCrLf).Append("    ,[LOGO_FILE_PATH]")
            strSql.Append(vbCrLf).Append(")")
            strSql.Append(vbCrLf).Append("VALUES")
            strSql.Append(vbCrLf).Append("( ")
            strSql.Append(vbCrLf).Append("     " & TORVAVIK.Common.Utility.UtilString.ToSql("*"))
            strSql.Append(vbCrLf).Append("    ,0")
            strSql.Append(vbCrLf).Append("    ,NULL")
            ' UPDT_DT comes from NOW(). ISRT_DT and ISRT_USER at the next two placeholders come
            ' from objStored, so the original insert time and user survive every save.
            strSql.Append(vbCrLf).Append("    ,NOW()")
            strSql.Append(vbCrLf).Append("    ," & ToSql(G_stcUserInfo.strUserCd))
            strSql.Append(vbCrLf).Append("    ,?")
            strSql.Append(vbCrLf).Append("    ,?")
            strSql.Append(vbCrLf).Append("    ," & ToSql(iedCompanyNm.Text))
            strSql.Append(vbCrLf).Append("    ," & ToSql(iedPresidentNm.Text))
            strSql.Append(vbCrLf).Append("    ," & ToSql(iedEnterprise.Text))
            strSql.Append(vbCrLf).Append("    ," & ToSql(imaZipCd.Text))
            strSql.Append(vbCrLf).Append("    ," & ToSql(iedAddress1.Text))
            strSql.Append(vbCrLf).Append("    ," & ToSql(iedAddress2.Text))
            strSql.Append(vbCrLf).Append("    ," & ToSql(iedAddress3.Text))
            strSql.Append(vbCrLf).Append("    ," & ToSql(iedTel.Text))
            strSql.Append(vbCrLf).Append("    ," & ToSql(iedFax.Text))
            ' These eight parameters fill AM_FROM through SETTLE_D, in the order of the column list.
            strSql.Append(vbCrLf).Append("    ,?")
            strSql.Append(vbCrLf).Append("    ,?")
            strSql.Append(vbCrLf).Append("    ,?")
            strSql.Append(vbCrLf).Append("    ,?")
            strSql.Append(vbCrLf).Append("    ,?")
            strSql.Append(vbCrLf).Append("    ,?")
            strSql.Append(vbCrLf).Append("    ,?")
            strSql.Append(vbCrLf).Append("    ,?")
            ' This ninth placeholder in the group fills OUT_ORDER, which is 0 when no row was
            ' stored.
            strSql.Append(vbCrLf).Append("    ,?")
            strSql.Append(vbCrLf).Append("    ," & ToSql(iedMemo.Text))
            ' The twelfth and last placeholder carries LOGO_FILE_PATH, the final element of
            ' objStored.
            strSql.Append(vbCrLf).Append("    ,?")
            strSql.Append(vbCrLf).Append(")")
            '========================================================================================================================

            ' The parameters go to the question marks in the order of objStored.
            For Each objValue As Object In objStored
                ' The growing count names the parameters @0 through @11. Only their order matters,
                ' so objStored must follow the ? marks: ISRT_DT, ISRT_USER, AM_FROM through
                ' OUT_ORDER, then LOGO_FILE_PATH after the literal MEMO.
                G_objDbClient.Command.Parameters.AddWithValue("@" & G_objDbClient.Command.Parameters.Count, objValue)
            Next
            G_objDbClient.ExecuteNonQuery(strSql.ToString)
            G_objDbClient.ParametersClear()

            strSql = Nothing
            strSql = New StringBuilder
            ' Next, only the current user's BMT001 row gets the new name and update stamp, inside
            ' the same transaction as the company row.
            strSql.Remove(0, strSql.Length)
            '================================================================================================================
            strSql.Append(vbCrLf).Append("UPDATE  BMT001")
            strSql.Append(vbCrLf).Append("SET")
            strSql.Append(vbCrLf).Append("     [UPDT_DT]   = NOW() ")
            strSql.Append(vbCrLf).Append("    ,[UPDT_USER] = " & ToSql(G_stcUserInfo.strUserCd))
            strSql.Append(vbCrLf).Append("    ,[USER_NM]   = " & ToSql(iedUserNm.Text))
            strSql.Append(vbCrLf).Append("WHERE [USER_CD]  = " & ToSql(G_stcUserInfo.strUserCd))
            '================================================================================================================

            G_objDbClient.ExecuteNonQuery(strSql.ToString)

            strSql = Nothing

        Catch
            ' Rethrowing lets btnReg_Click roll back the delete and insert together.
            Throw
        Finally
            ' Parameters are cleared on success and failure alike, so no leftover values reach the
            ' next command.
            G_objDbClient.ParametersClear()
        End Try

    End Function

#End Region

#Region "内部変数・定数"


#End Region

    ''' <summary>
    ''' Marks unsaved edits. P_fncClear and P_fncDisp reset the flag, and FormClosing asks before
    ''' discarding when it is set.
    ''' </summary>
    Protected Overrides Sub TextChanged_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            P_blnChangeFlg = True

        Catch ex As Exception

            Throw
        End Try
    End Sub
End Class
