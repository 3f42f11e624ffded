' Event handlers for an equipment stock screen that lists stock in a tree and a grid, shows
' details for the active grid row in tabs, and registers an in/out movement. Registration checks
' its input, asks the user to confirm, and then inserts the record inside a database transaction.
' After a successful insert it rebuilds the class tree and reselects the saved row. The field
' P_blnChangeFlg marks unsaved edits: handlers that leave the current record ask the user first
' and then clear it. The lookup buttons open modal search forms and copy the chosen code and name
' back into this form.
Imports System.ComponentModel
Imports TORVAVIK.Common.Utility
Imports TORVAVIK.Win.Utility

Partial Public Class frmSRC161
    Inherits EvviRio.frmBase

#Region "ボタンクリック(更新)イベント"

    ''' <summary>
    ''' Each failed check shows the in/out tab and exits before any database write. The error
    ''' handlers and the Finally block run on every exit path, including Exit Sub, so the cursor and
    ''' grid redraw are restored.
    ''' </summary>
    Friend Sub btnReg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReg.Click

        Try
            ' Kind 0 is used unless the equipment is currently in stock, in which case it becomes
            ' 1. The place existence check depends on this value.
            Dim intKindId As Integer = 0
            Dim strEqNo As String
            Dim strEqClassCd As String

            '-ステータスバークリア
            Call G_fncSetStatusLabel("")

            'eshListのソートを解除する
            eshList.ClearSortString()

            ' The stock number of the active row is read once. It is used for the status lookup,
            ' the insert, and finding the row again after the grid is rebuilt.
            strEqNo = eshList(LIST_COL_NO.EQ_STK_NO, eshList.ActivePosition.Row).Text

            '*入力エラーチェック
            If G_fncNeedCheck(idaIoStaffCd, btnIoStaffCd.Text, True, Nothing, grpTabDetail, False, False) = False Then
                ' This switches to the tab that holds the failing field so the user can see it.
                Call P_fncSetTab(btnTabInOut)
                Exit Sub
            End If

            If G_fncNeedCheck(idaPlateIoDt, lblPlateIoDt.Text, True, Nothing, grpTabDetail, False, False) = False Then
                Call P_fncSetTab(btnTabInOut)
                Exit Sub
            End If

            'パラメータ
            If lblPlaceNm.Text.CompareTo(String.Empty) = 0 Then
                ' An empty place name counts as no place selected. Clicking the lookup button then
                ' opens the place search straight away.
                G_fncMsgBox(btnPlaceCd.Text & "を入力してください。", MsgBoxStyle.Exclamation, My.Application.Info.Title)

                Call P_fncSetTab(btnTabInOut)
                btnPlaceCd.PerformClick()

                Exit Sub
            End If
            '在庫かチェック
            If F_fncGetEqStatus(strEqNo) = EQ_STATUS.STOCK Then
                ' For example, stock equipment checks the place with kind 1, and any other status
                ' checks it with kind 0.
                intKindId = 1
            End If
            '場所の存在チェック
            If frmREG160.F_fncPlaceExists(intKindId, lblPlaceNm.Tag.ToString()) = False Then
                ' The place code is kept in the name label's Tag, which btnPlaceCd_Click sets from
                ' the lookup result.
                G_fncMsgBox(btnPlaceCd.Text & "が誤っています。", MsgBoxStyle.Exclamation, My.Application.Info.Title)
                Call P_fncSetTab(btnTabInOut)
                btnPlaceCd.Focus()
                ' Focus is set twice, so it ends on the grid rather than the place button.
                eshList.Focus()
                Exit Sub
            End If

            '*更新前チェック（日付大小関係）
            If G_fncDateCompareCheck(idaPlateIoDt, idaReturnPlnDt, lblReturnPlnDt.Text) = False Then
                Call P_fncSetTab(btnTabInOut)
                Exit Sub
            End If
            ' The new in/out date must not be earlier than the date in history row 0. Only the
            ' date parts are compared, so a movement on the same day passes. When there is no
            ' history, this check is skipped.
            If eshHistory.MaxRows > 0 Then
                Dim dtmDate As New Date
                Dim dtmInOutDt As New Date
                dtmDate = UtilDate.ToDate(eshHistory(LIST_HISTORY.PLATE_IO_DT, 0).Value)
                dtmInOutDt = UtilDate.ToDate(idaPlateIoDt.Value)
                If dtmInOutDt.Date.CompareTo(dtmDate.Date) < 0 Then
                    G_fncMsgBox(lblPlateIoDt.Text & "の日付が正しくありません。", MsgBoxStyle.Exclamation, My.Application.Info.Title)
                    Call P_fncSetTab(btnTabInOut)
                    idaPlateIoDt.Focus()
                    Exit Sub
                End If
            End If

            '*登録確認メッセージ
            If G_fncMsgBox("登録します。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                Exit Sub
            End If

            ' The wait cursor covers the transaction. It is reset before the result message, and
            ' again in Finally.
            Me.Cursor = Cursors.WaitCursor

            '*更新処理
            Call G_objDbClient.BeginTransaction()
            ' A False return from P_fncInsert is turned into an exception so that it rolls back
            ' like any other failure. The rethrow reaches the outer Catch, which skips the refresh
            ' below and leaves the change flag set.
            Try
                If Not P_fncInsert(strEqNo) Then
                    Throw New ApplicationException("更新エラー")
                End If
                Call G_objDbClient.Commit()
                ' The cursor is reset before the modal message so the user does not see a busy
                ' pointer over the dialog.
                Me.Cursor = Cursors.Default
                Call G_fncMsgBox("登録しました。", MsgBoxStyle.Information, My.Application.Info.Title)

            Catch ex As Exception
                Call G_objDbClient.Rollback()
                Throw
            End Try

            '変更フラグOFF
            P_blnChangeFlg = False

            ' The class code is read while the saved row is still active. It is used after the
            ' tab and tree are redisplayed to select the matching node again.
            strEqClassCd = eshList(LIST_COL_NO.EQ_CLASS_CD, eshList.ActivePosition.Row).Text

            ' The list returns to the class tab and the tree is reloaded by class. Then the node
            ' for the class code, read before the reload, is selected again.
            Call P_fncSetTabList(btnTabClass)
            Call P_fncDispTree(treList, EQ_CATEGORY.EQ_CLASS)
            Call P_fncSelectedNode(treList.Nodes, strEqClassCd)

            ' Every row is scanned for the saved stock number. The active cell moves to row 0
            ' first and then to the matching row; if several rows match, the last match stays
            ' active.
            For i As Integer = 0 To eshList.MaxRows - 1
                If eshList(LIST_COL_NO.EQ_STK_NO, i).Text.CompareTo(strEqNo) = 0 Then
                    eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(LIST_COL_NO.EQUIPMENT_NM, 0)
                    eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(LIST_COL_NO.EQ_STK_NO, i)
                End If
            Next

            '変更フラグOFF
            P_blnChangeFlg = False

        Catch ex As Exception
            ' The outer handler uses MsgBox directly, not G_fncMsgBox.
            MsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            ' Finally runs on every path, so grid redraw and the default cursor are restored even
            ' after a validation exit.
            eshList.Redraw = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "一覧 セルフォーカス移動イベント"

    Private Sub eshList_LeaveCell(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.LeaveCellEventArgs) Handles eshList.LeaveCell

        ' The destination row comes from NewPosition, so the details shown belong to the row being
        ' entered, not the one being left.
        Dim intRow As Integer = e.NewPosition.Row

        Try
            If P_blnChangeFlg = True Then
                ' DefaultButton2 makes No the default answer, so pressing Enter keeps the unsaved
                ' edits and cancels the move.
                If G_fncMsgBox("保存されていません。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    'キャンセル時はフォーカス移動処理中断
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            '移動先の詳細表示を行う
            Call P_fncDispDetailMain(eshList(LIST_COL_NO.EQ_STK_NO, intRow).Text)
            ' The main, in/out and history panes are all loaded for the same destination stock
            ' number. Loading them overwrites any unsaved input, which is why the flag is cleared
            ' afterwards.
            Call P_fncDispDetailIo(eshList(LIST_COL_NO.EQ_STK_NO, intRow).Text)
            Call P_fncDispDetailHistory(eshHistory, eshList(LIST_COL_NO.EQ_STK_NO, intRow).Text)


            '変更フラグOFF
            P_blnChangeFlg = False

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try

    End Sub

#End Region

#Region "明細切替ボタンイベント"
    ''' <summary>
    '''   押されたボタンのタブを表示させるイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント</param>
    ''' <remarks>按下的按鈕的標籤會被顯示的事件</remarks>
    Private Sub btnDetailTab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTabInOut.Click _
                                                                                               , btnTabHistory.Click _
                                                                                               , btnTabBasic.Click

        Try
            ' This handler is shared by the three detail tab buttons. The clicked button itself
            ' tells P_fncSetTab which tab to show.
            Call P_fncSetTab(CType(sender, Button))
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "リストタブ切り替えイベント"
    ''' <summary>
    '''   押されたボタンのタブを表示させるイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント</param>
    ''' <remarks>顯示按下的按鈕標籤的事件</remarks>
    Private Sub btnListTab_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' This handler declares no Handles clause, so it runs only if it is attached with
            ' AddHandler.
            Call P_fncSetTabList(CType(sender, Button))

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "戻る処理"
    ''' <summary>
    '''   画面を閉じる
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Try
            ' Closing goes through the normal form closing events.
            Me.Close()
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "すべて展開ボタンイベント"
    ''' <summary>
    '''   すべて展開するイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント</param>
    ''' <remarks>全部展開的事件</remarks>
    Private Sub btnExpandAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExpandAll.Click

        ' The tree is hidden while ExpandAll runs so it is not repainted node by node. Finally
        ' restores the cursor.
        Try
            'マウスポインタを砂時計にする
            Me.Cursor = Cursors.WaitCursor

            'TreeViewの描画を一時消す
            treList.Visible = False

            treList.ExpandAll()

            treList.Visible = True

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            Me.Cursor = Cursors.Default

        End Try

    End Sub
#End Region

#Region "すべて閉じるボタンイベント"
    ''' <summary>
    '''   すべて閉じるイベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベント</param>
    ''' <remarks>全部關閉的事件</remarks>
    Private Sub btnCollapseAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCollapseAll.Click

        ' This asks about unsaved edits the same way a grid row change does, because collapsing
        ' the tree redisplays the details.
        Try

            '入力チェック
            If P_blnChangeFlg = True Then
                If G_fncMsgBox("保存されていません。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If

            '変更フラグOFF
            P_blnChangeFlg = False

            'マウスポインタを砂時計にする
            Me.Cursor = Cursors.WaitCursor
            'TreeViewの描画を一時消す
            treList.Visible = False

            treList.CollapseAll()

            'TreeViewを表示
            treList.Visible = True
            treList.Focus()
            ' AfterSelect is called directly, with the selected node as sender and no event args,
            ' to refresh the details for the node that stays selected after collapsing. When no
            ' node is selected, nothing is redisplayed.
            If Not treList.SelectedNode Is Nothing Then
                '明細の再表示
                treList_AfterSelect(treList.SelectedNode, Nothing)
            End If

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
#End Region

#Region "Excel出力処理"
    ''' <summary>
    '''   Excel出力を行う
    ''' </summary>
    Friend Sub btnExcelOutput_Click(sender As Object, e As EventArgs) Handles btnExcelOutput.Click
        ' Export is based on the history grid. When it is empty, the user gets a message and no
        ' file dialog opens.
        Dim strFileName As String 'ファイル名
        Dim strFilePath As String 'ファイルパス
        Try
            Dim blnStatus As Boolean
            'データがなければ終了
            If eshHistory.MaxRows = 0 Then
                G_fncMsgBox("該当データが存在しません。", MsgBoxStyle.Information, My.Application.Info.Title)
                Exit Sub
            End If
            'ファイル名取得
            strFileName = G_fncGetSystemConfig(Me.Name & ".FILE_NM", "1", 1)
            ' When the system config has no name under the form name plus ".FILE_NM", the button
            ' caption without "出力" is used instead. For example, a caption XX出力 gives XX.
            If strFileName = "" Then
                strFileName = btnExcelOutput.Text.Replace("出力", "")
            End If
            strFilePath = ""
            ' strFilePath is passed in empty and used afterwards. The export runs only when
            ' G_fncGetFilePath returns True.
            blnStatus = G_fncGetFilePath(strFileName, strFilePath)
            If blnStatus Then
                P_fncExcelOut(strFileName, strFilePath)
            End If

        Catch ex As Exception
            MsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "場所検索ボタンイベント"

    Private Sub btnPlaceCd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlaceCd.Click
        Try
            '* 画面呼び出し
            Using psForm As New frmLST070()

                '**パラメータ設定
                With psForm
                    ' The lookup category is parsed from the Tag of lblPlaceCd and cast to
                    ' EQ_CATEGORY. The current place code in lblPlaceNm.Tag is passed as the
                    ' starting value.
                    Dim intCategory As EQ_CATEGORY = CType(UtilNumber.ToInt(lblPlaceCd.Tag.ToString()), EQ_CATEGORY)
                    Dim strEDMode As String = ""

                    Dim lst070_Ret As frmLST070.Lst070_Return = .F_fncShow(intCategory, strEDMode, lblPlaceNm.Tag)

                    '戻り値が存在するなら、コード、名称を入力欄に設定
                    If lst070_Ret.blnReturn Then
                        ' Only the first selected code and name are used. The code goes into Tag,
                        ' where btnReg_Click reads it.
                        lblPlaceNm.Tag = lst070_Ret.strCode(0)
                        lblPlaceNm.Text = lst070_Ret.strName(0)
                    End If

                End With


            End Using
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try

    End Sub
#End Region

#Region "出庫員検索ボタンイベント"

    Private Sub btnIoStaffCd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIoStaffCd.Click
        Try
            '* 画面呼び出し
            Using psForm As New frmLST000()
                '**パラメータ設定
                With psForm
                    ' This opens the user master search. A chosen code fills the input box, and
                    ' its name fills the label beside it.
                    Dim lst000_Ret As frmLST000.Lst000_Return = .F_fncShow(MASTER_NO.USER, "", "", "", False)

                    If lst000_Ret.blnReturn Then
                        idaIoStaffCd.Text = lst000_Ret.strCode
                        lblIoStaffNm.Text = lst000_Ret.strName
                    End If

                End With

            End Using
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try

    End Sub
#End Region

#Region "出庫員入力エリア検証後処理"

    Private Sub idaIoStaffCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles idaIoStaffCd.Validating
        Try
            ' The name is resolved again from whatever code was typed. The Validating event is
            ' never cancelled, so focus can leave even when the code is unknown.
            lblIoStaffNm.Text = G_fncCodeToName(MASTER_NO.USER, idaIoStaffCd, btnIoStaffCd.Text, "")
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try

    End Sub
#End Region

#Region "出庫目的ボタンクリック"

    Private Sub btnOutPurp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOutPurp.Click
        Dim strBeforeValue As String 'Texのバップァー用
        Try
            '* 画面呼び出し
            Using psForm As New frmMST015()

                ' The combo text is saved before the master dialog opens. It is restored after
                ' G_fncSetCombo refills the item list from the master, so the user's choice is
                ' kept.
                strBeforeValue = icoOutPurp.Text

                '**パラメータ設定
                With psForm
                    .F_fncShow(icoOutPurp.Tag, lblOutPurp.Text, icoOutPurp.MaxLength)
                    G_fncSetCombo(BMT015_CLASS_KIND.BMT015, icoOutPurp, icoOutPurp.Tag, 1, False, _
                                  Nothing, "", 1, True, _
                                  Nothing, "", 1, True, _
                                  Nothing, "", 1, True, _
                                  Nothing, "", 1, True, _
                                  Nothing, "", 1, True)
                End With

                '選択した値をセット
                icoOutPurp.Text = strBeforeValue

            End Using
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "基本検索・履歴検索ボタン切り替え"

    ''' <summary>
    ''' Shared by the three list tab buttons. After confirming unsaved edits, it switches the tab,
    ''' clears the search conditions, and rebuilds the tree for the category given by
    ''' P_fncGetButtonFocus.
    ''' </summary>
    Private Sub btnSwitch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTabClass.Click _
                                                                         , btnTabStock.Click _
                                                                         , btnTabUse.Click
        Try
            '入力チェック
            If P_blnChangeFlg = True Then
                If G_fncMsgBox("保存されていません。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If

            '選択されたタブを表示
            Call P_fncSetTabList(CType(sender, Button))

            '検索条件クリア
            Call P_fncClear(True)

            'ツリー再表示
            Call P_fncDispTree(treList, P_fncGetButtonFocus())

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "検索タブ切り替え"

    Private Sub btnTabSerch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTabSerch.Click

        Try
            ' Unlike btnSwitch_Click, opening the search tab does not ask about unsaved edits and
            ' does not clear anything.
            Call P_fncSetTabList(CType(sender, Button))

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "クリアボタンイベント"

    Private Sub btnSrcClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSrcClear.Click
        Try
            ' Only the controls inside the search group are cleared; the tree, grid and details
            ' are left as they are.
            G_fncClearControl(grpTabSerch)

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

End Class
