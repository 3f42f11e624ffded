' Provides a modal editor for one kind of code list, kept in table BMT015 as a single column of
' values on one sheet. F_fncShow stores the kind code and name, limits the input length and opens
' the form, whose Load event reads that kind's rows into the sheet through P_fncDisp. Typing,
' adding rows with the Down key and the move buttons all set F_UpdateFlg, which FormClosing checks
' before letting the form close. Registering deletes every row of the kind and re-inserts the
' non-blank sheet rows in sheet order inside one transaction, then reloads the sheet, which clears
' the flag.
Imports GrapeCity.Win.ElTabelle
Imports TORVAVIK.Common

Public Class frmMST015

#Region "メンバ定数宣言 --------------------------------------------------------------"

    ''' <summary>
    ''' リスト列番号定義
    ''' </summary>
    Private Enum LIST_COL_NO As Integer
        ''' <summary>列番号(1)</summary>
        VALUE1 = 0
    End Enum

#End Region

#Region "メンバー変数宣言 --------------------------------------------------------------"

    ''' <summary>コード区分</summary>
    Private P_strKindCd As String = ""

    ''' <summary>区分名</summary>
    Private P_strKindNm As String = ""

#End Region

#Region "フォームイベント処理 ----------------------------------------------------------"

    ''' <summary>
    ''' Form.Closedイベント
    ''' </summary>
    Private Sub frmMST015_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                Handles Me.FormClosed
        Try
            '閉じる 
            Me.Dispose()

        Catch ex As Exception
            ' Every handler in this form catches its own exceptions and shows them in a critical
            ' message box, so an error never escapes the event.
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
    ''' <summary>
    ''' Form.Closingイベント
    ''' </summary>
    Private Sub frmMST015_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                Handles Me.FormClosing
        Try
            '未保存の場合は確認し、いいえならキャンセル
            If F_UpdateFlg Then
                ' DefaultButton2 makes "No" the default, so pressing Enter keeps the form open
                ' with its edits; answering "No" cancels the close.
                If G_fncMsgBox("保存されていません。よろしいですか？", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, _
                        My.Application.Info.Title) = MsgBoxResult.No Then
                    e.Cancel = True
                End If
            End If

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    ''' <summary>
    ''' Form.Loadイベント
    ''' </summary>
    Private Sub frmMST015_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles Me.Load
        ' Load runs inside ShowDialog, after F_fncShow has set P_strKindCd, so the kind code is
        ' already in place when P_fncDisp queries.
        Try
            'シート設定をする
            Me.eshList.SetBorder(New Range("*:*"), New BorderLine(G_stcUserInfo.objSheetLineColor, CType(7, BorderLineStyle)), Borders.All)

            'データを表示する
            P_fncDisp()

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub


#End Region

#Region "コントロールイベント処理 ------------------------------------------------------"

    ''' <summary>
    ''' KeyDownイベント
    ''' </summary>
    Private Sub eshList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles eshList.KeyDown
        Try
            '最終行で下方向キーを押されると行を追加する
            If e.KeyCode = Keys.Down _
                    AndAlso Me.eshList.EditType = EditType.Normal _
                    AndAlso Me.eshList.EditState = False _
                    AndAlso Me.eshList.ActivePosition.Row = Me.eshList.MaxRows - 1 Then
                Me.eshList.Redraw = False
                Me.eshList.MaxRows += 1
                F_UpdateFlg = True
            End If

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            ' Redraw is turned back on here whether or not a row was added, and also after an
            ' error.
            Me.eshList.Redraw = True
        End Try
    End Sub

    ''' <summary>
    ''' ValueChangedイベント
    ''' </summary>
    Private Sub eshList_ValueChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangedEventArgs) _
                Handles eshList.ValueChanged
        Try
            ' Any cell change marks the sheet as unsaved, so FormClosing asks for confirmation.
            F_UpdateFlg = True

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    ''' <summary>
    ''' btnDown2.Clickイベント(btnDown1.Click,btnUp2.Click,btnUp1.Click)
    ''' </summary>
    Private Sub btnUpDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnDown2.Click, btnDown1.Click, btnUp2.Click, btnUp1.Click

        Try
            'フォーカス行データ
            Dim strValue As String = Me.eshList(LIST_COL_NO.VALUE1, Me.eshList.ActivePosition.Row).Text

            ' j is the target row; it stays -1 when the active row is already at the edge the
            ' button moves toward, and nothing is written then.
            Dim j As Integer = -1

            If sender.Equals(Me.btnUp1) Then
                'アクティブ行を先頭へ移動
                If Me.eshList.ActivePosition.Row > 0 Then
                    ' The loop runs upward so each value is copied down before its own row is
                    ' overwritten. With the active row at 3, rows 2, 1 and 0 move into 3, 2 and 1,
                    ' and the saved value then goes into row 0.
                    For i As Integer = Me.eshList.ActivePosition.Row - 1 To 0 Step -1
                        Me.eshList(LIST_COL_NO.VALUE1, i + 1).Text = Me.eshList(LIST_COL_NO.VALUE1, i).Text
                    Next
                    j = 0
                End If
            ElseIf sender.Equals(Me.btnUp2) Then
                'アクティブ行の１つ上へ移動(上ボタン)
                If Me.eshList.ActivePosition.Row > 0 Then
                    ' The value above moves into the active row, and the saved value then goes
                    ' into the row above, so the two rows swap.
                    Me.eshList(LIST_COL_NO.VALUE1, Me.eshList.ActivePosition.Row).Text = Me.eshList(LIST_COL_NO.VALUE1, Me.eshList.ActivePosition.Row - 1).Text
                    j = Me.eshList.ActivePosition.Row - 1
                End If
            ElseIf sender.Equals(Me.btnDown1) Then
                'アクティブ行を最終行へ移動
                If Me.eshList.ActivePosition.Row < Me.eshList.MaxRows - 1 Then
                    ' The loop runs downward so each row moves up one before it is overwritten,
                    ' and the saved value then goes into the last row.
                    For i As Integer = Me.eshList.ActivePosition.Row + 1 To Me.eshList.MaxRows - 1
                        Me.eshList(LIST_COL_NO.VALUE1, i - 1).Text = Me.eshList(LIST_COL_NO.VALUE1, i).Text
                    Next
                    j = Me.eshList.MaxRows - 1
                End If
            ElseIf sender.Equals(Me.btnDown2) Then
                'アクティブ行の１つ下へ移動
                If Me.eshList.ActivePosition.Row < Me.eshList.MaxRows - 1 Then
                    ' The value below moves into the active row, and the saved value then goes
                    ' into the row below, so the two rows swap.
                    Me.eshList(LIST_COL_NO.VALUE1, Me.eshList.ActivePosition.Row).Text = Me.eshList(LIST_COL_NO.VALUE1, Me.eshList.ActivePosition.Row + 1).Text
                    j = Me.eshList.ActivePosition.Row + 1
                End If
            End If

            ' The target row is overwritten with the saved value, and the selection follows it
            ' while the column stays the same.
            If j > -1 Then
                '移動先の行に設定する(上書き)
                Me.eshList(LIST_COL_NO.VALUE1, j).Text = strValue

                '移動した行を選択する
                Me.eshList.ActivePosition = New Position(Me.eshList.ActivePosition.Column, j)
            End If

            F_UpdateFlg = True
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    ''' <summary>
    ''' btnReg.Clickイベント
    ''' </summary>
    Friend Sub btnReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles btnReg.Click
        ' The sort is cleared first because P_fncInsertUpdate numbers CODE and OUT_ORDER from the
        ' row positions on the sheet, so the saved order is the order the user arranged.
        Try
            'ソートを解除する
            Me.eshList.ClearSortString()

            'ステータスをクリアする
            G_fncSetStatusLabel("")

            '登録更新しますか？
            If G_fncMsgBox("登録します。よろしいですか？", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                    My.Application.Info.Title) = MsgBoxResult.Yes Then

                'カーソルをビジー状態にする
                Me.Cursor = Cursors.WaitCursor

                'トランザクション開始
                G_objDbClient.BeginTransaction()

                ' The delete and all inserts run in one transaction, so a failure rolls back to
                ' the earlier rows for the kind. After a commit, P_fncDisp reloads the sheet and
                ' clears F_UpdateFlg.
                Try
                    '登録更新
                    P_fncInsertUpdate()

                    'コミット
                    G_objDbClient.Commit()

                    G_fncMsgBox("登録しました。", MsgBoxStyle.Information, My.Application.Info.Title)

                    'テーブル再表示
                    P_fncDisp()

                Catch ex As Exception
                    'ロールバック
                    G_objDbClient.Rollback()
                    G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
                End Try

            End If

        Catch ex As Exception
            ' The Finally block restores the cursor whether the user declined, the save succeeded
            ' or an error occurred.
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            'カーソルをビジー解除する
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' btnClose.Clickイベント
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnClose.Click
        Try
            '閉じる 
            Me.Close()

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "Publicファンクション ----------------------------------------------------------"

    ''' <summary>
    ''' 本フォームを開く
    ''' </summary>
    ''' <param name="strKindCd">コード区分</param>
    ''' <param name="strKindNm">区分名</param>
    ''' <param name="intMaxLength">項目桁数最大長</param>
    Friend Function F_fncShow(ByRef strKindCd As String, _
                              ByRef strKindNm As String, _
                              ByRef intMaxLength As Integer) As Boolean
        ' The order matters: the kind code and name must be set before ShowDialog, because Load
        ' reads them. ShowDialog blocks until the form closes.
        Try
            ' The kind name is used as the window title and is also written into KIND_NM on every
            ' row that is saved.
            Me.Text = strKindNm

            '選択した項目
            P_strKindCd = strKindCd
            P_strKindNm = strKindNm

            '入力桁数を制限する
            Me.eshList.SetTextEditor(LIST_COL_NO.VALUE1, intMaxLength, System.Windows.Forms.ImeMode.Hiragana)

            'モーダルで開く
            Me.ShowDialog()

        Catch ex As Exception
            ' Errors are rethrown so the caller that opens the form handles them.
            Throw
        End Try
    End Function

#End Region

#Region "Privateファンクション ---------------------------------------------------------"

    ''' <summary>
    ''' シートを表示する
    ''' </summary>
    Private Function P_fncDisp() As Boolean
        ' Clears the sheet and refills it with the kind's VALUE1 values, ordered by OUT_ORDER and
        ' then CODE, which matches the order P_fncInsertUpdate writes them in.
        Dim strSQL As Text.StringBuilder
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.eshList.Redraw = False

            '明細        
            Me.eshList.MaxRows = 0
            Me.eshList.DataSource = Nothing

            strSQL = New Text.StringBuilder
            strSQL.Append(" SELECT BMT015.VALUE1 ")
            strSQL.Append(" FROM   BMT015 ")
            strSQL.Append(" WHERE  BMT015.KIND_CD = ").Append(TORVAVIK.Common.Utility.UtilString.ToSql(Me.P_strKindCd))
            strSQL.Append(" ORDER BY BMT015.OUT_ORDER, BMT015.CODE ")

            '検索処理を行う
            G_fncSqlToSheet(strSQL.ToString, Me.eshList, False)

            ' An empty result still leaves one blank row, so the user has a cell to type into and
            ' the KeyDown handler can add more rows.
            If Me.eshList.MaxRows = 0 Then Me.eshList.MaxRows = 1

            ' The flag is reset after filling the sheet, so any change events raised while loading
            ' do not count as unsaved edits.
            Me.F_UpdateFlg = False

        Catch ex As Exception
            ' Rethrown to Load or btnReg_Click, which show the message; in btnReg_Click an error
            ' here is caught inside the transaction block.
            Throw
        Finally
            Me.eshList.Redraw = True
            Me.Cursor = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' 登録更新
    ''' </summary>
    Private Function P_fncInsertUpdate() As Boolean
        ' Replaces the kind's rows completely: it deletes every row for P_strKindCd and then
        ' inserts one row for each sheet row with text. It must run inside the transaction opened
        ' by btnReg_Click.
        Try
            Dim strSQL As Text.StringBuilder

            'データ削除
            G_objDbClient.ExecuteNonQuery(" DELETE FROM BMT015 WHERE KIND_CD = " & _
                                                Utility.UtilString.ToSql(Me.P_strKindCd))

            'データ作成
            For i As Integer = 0 To Me.eshList.MaxRows - 1
                ' Blank rows are skipped but still use up a number. Rows "A", "", "B" are saved as
                ' CODE 0000000001 and 0000000003, with OUT_ORDER 1 and 3.
                If Me.eshList(LIST_COL_NO.VALUE1, i).Text <> "" Then
                    strSQL = New Text.StringBuilder
                    strSQL.Append(" INSERT INTO" & vbTab & "BMT015 ")
                    strSQL.Append(" ( ")
                    strSQL.Append("     [KIND_CD] ")
                    strSQL.Append("    ,[CODE] ")
                    strSQL.Append("    ,[DEL_FLG] ")
                    strSQL.Append("    ,[DEL_DT] ")
                    strSQL.Append("    ,[UPDT_DT] ")
                    strSQL.Append("    ,[UPDT_USER] ")
                    strSQL.Append("    ,[ISRT_DT] ")
                    strSQL.Append("    ,[ISRT_USER] ")
                    strSQL.Append("    ,[KIND_NM] ")
                    strSQL.Append("    ,[VALUE1] ")
                    strSQL.Append("    ,[VALUE2] ")
                    strSQL.Append("    ,[VALUE3] ")
                    strSQL.Append("    ,[VALUE4] ")
                    strSQL.Append("    ,[VALUE5] ")
                    strSQL.Append("    ,[VALUE6] ")
                    strSQL.Append("    ,[VALUE7] ")
                    strSQL.Append("    ,[VALUE8] ")
                    strSQL.Append("    ,[VALUE9] ")
                    strSQL.Append("    ,[VALUE10] ")
                    strSQL.Append("    ,[DEL_IMPOS_ID] ")
                    strSQL.Append("    ,[OUT_ORDER] ")
                    strSQL.Append("    ,[MEMO] ")
                    strSQL.Append(" ) ")
                    strSQL.Append(" VALUES ")
                    strSQL.Append(" ( ")
                    strSQL.Append("     ").Append(TORVAVIK.Common.Utility.UtilString.ToSql(Me.P_strKindCd))
                    ' CODE is the 1-based row number, zero-padded to ten digits, so row 0 becomes
                    ' "0000000001" and the codes sort correctly as text.
                    strSQL.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(Utility.UtilNumber.ToInt(i + 1).ToString("0000000000")))
                    strSQL.Append("    ,0 ")
                    strSQL.Append("    ,NULL ")
                    ' The update and insert timestamps and users both get the current time and
                    ' current user, because every row is newly inserted on each save.
                    strSQL.Append("    ,NOW() ")
                    strSQL.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(G_stcUserInfo.strUserCd))
                    strSQL.Append("    ,NOW() ")
                    strSQL.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(G_stcUserInfo.strUserCd))
                    strSQL.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(Me.P_strKindNm))
                    strSQL.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(Me.eshList(LIST_COL_NO.VALUE1, i).Text))
                    strSQL.Append("    ,NULL ")
                    strSQL.Append("    ,NULL ")
                    strSQL.Append("    ,NULL ")
                    strSQL.Append("    ,NULL ")
                    strSQL.Append("    ,NULL ")
                    strSQL.Append("    ,NULL ")
                    strSQL.Append("    ,NULL ")
                    strSQL.Append("    ,NULL ")
                    strSQL.Append("    ,NULL ")
                    strSQL.Append("    ,0 ")
                    ' OUT_ORDER is the same 1-based row number as CODE, so reloading keeps the
                    ' sheet order.
                    strSQL.Append("    ,").Append(Utility.UtilNumber.ToInt(i + 1).ToString())
                    strSQL.Append("    ,NULL ")
                    strSQL.Append(" ) ")
                    G_objDbClient.ExecuteNonQuery(strSQL.ToString)
                End If
            Next

            ' Reaching this line means the delete and every insert ran without an exception; any
            ' failure is rethrown so btnReg_Click rolls back.
            Return True

        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

End Class
