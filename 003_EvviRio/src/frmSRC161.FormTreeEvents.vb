' Handles form lifecycle, the category tree and the equipment list that the tree filters. Load
' formats the three sheets, fills the combos, clears the screen and then runs the class-tab button
' handler directly. Choosing a tree node rebuilds the list with a LIKE filter on the node tag; the
' column it filters on depends on which tab button has focus. P_blnChangeFlg is shared by all
' handlers: closing, changing node and pressing Display each ask before discarding unsaved edits.
' Display rebuilds the tree, then selects the previous node and list row again.
Imports TORVAVIK.Common.Utility

Partial Public Class frmSRC161
    Inherits EvviRio.frmBase

#Region " Windows フォーム デザイナで必要です。 "

#End Region

#Region " イベント処理(フォーム)"
    ' -----------------------------------------------------------------------------
    ' <summary>
    '   イベント定義 - フォームLoad </summary>
    ' -----------------------------------------------------------------------------
    Private Sub frmSRC161_Load( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles MyBase.Load

        '例外処理開始
        Try
            '初期処理
            '------------------------------------------------------------------
            Call G_fncClearControl(Me)  ' フォーム配下のコントロールから情報をクリアする。
            ' The section label shows only when the signed-in user's calculation type is Normal;
            ' for any other type it is hidden.
            Me.lblSectionNmS.Visible = (G_stcUserInfo.bytISJcalType = ISJCAL_TYPE.Normal)

            ' The tooltip is created locally and is not kept in a field; its text is the purpose
            ' label's current caption plus a fixed suffix.
            Dim _ttpToolTip As New System.Windows.Forms.ToolTip
            _ttpToolTip.SetToolTip(btnOutPurp, Me.lblOutPurp.Text + "コンボリスト編集")

            'フォーカスイベントを取得したいコントロール
            Call P_fncSetChangedHandle(Me.grpTabDetail)
            ' Sheetの再描画中断
            Me.eshHistory.Redraw = False
            'シートフォーマット設定
            Call P_fncSheetFormatHistory(Me.eshHistory)

            ' Sheetの再描画中断
            Me.eshList.Redraw = False
            'シートフォーマット設定
            Call P_fncSheetFormatList(Me.eshList)

            ' Sheetの再描画中断
            Me.eshSrcList.Redraw = False
            'シートフォーマット設定
            Call P_fncSheetFormatSerch(Me.eshSrcList)

            'コンボ設定
            G_fncSetCombo(BMT015_CLASS_KIND.BMT015, Me.icoOutPurp, Me.icoOutPurp.Tag, 1, False)
            G_fncSetCombo(BMT015_CLASS_KIND.SAT004, Me.icoSrcEquipmentId, Me.icoSrcEquipmentId.Tag, 1, True)

            'テキスト型設定
            G_fncSetInputManConfig(Me.iedEquipmentNm, 2)
            G_fncSetInputManConfig(Me.iedModelNo, 2)
            G_fncSetInputManConfig(Me.iedStaffCd, 2)
            G_fncSetInputManConfig(Me.idaStkStartDt, 2)
            G_fncSetInputManConfig(Me.idaStkEndDt, 2)
            G_fncSetInputManConfig(Me.iedMemo, 4)

            'コントロールの表示/非表示制御
            Me.btnStaffCd.Visible = False

            ' イベント定義追加
            AddHandler eshList.ColumnHeaders.HeaderClick, AddressOf ColumnHeadersClick

            ' 画面クリア処理
            'データのクリア
            P_fncClear(True)

            'クラス別分類に切り替え
            ' The handler is called itself: a button on a form not shown yet ignores PerformClick.
            Call btnSwitch_Click(Me.btnTabClass, EventArgs.Empty)

            '変更フラグをクリアする
            P_blnChangeFlg = False

        Catch ex As Exception
            'エラーメッセージの表示
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + vbCrLf + "内容：" + ex.Message, _
                    MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            ' Sheetの再描画再開
            Me.eshHistory.Redraw = True
            ' The Finally block turns redraw back on for all three sheets even when an exception
            ' stops formatting partway, so a failed load does not leave the sheets frozen.
            Me.eshList.Redraw = True
            Me.eshSrcList.Redraw = True
        End Try
    End Sub  'frmSRC161_Load

    Private Sub frmSRC161_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' 例外処理開始
        Try
            ' The form is disposed as soon as it closes, so this instance cannot be shown again
            ' after it closes.
            Me.Dispose()

        Catch ex As Exception
            ' エラーメッセージの表示
            MsgBox(Me.Text + "でエラーが発生しました。" + vbCrLf + "内容：" + ex.Message, _
                    MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try

    End Sub 'frmSRC161_FormClosed

    ''' <summary>
    ''' Runs before FormClosed and can veto it; setting e.Cancel keeps the form open and leaves the
    ''' change flag set.
    ''' </summary>
    Private Sub frmSRC161_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            '変更がある場合の処理
            If P_blnChangeFlg Then
                ' vbDefaultButton2 makes No the default button, so pressing Enter keeps the form
                ' open; any answer other than Yes cancels the close.
                If G_fncMsgBox("保存されていません。よろしいですか？", vbQuestion + vbYesNo + vbDefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    ' キャンセル
                    e.Cancel = True
                End If
            End If

        Catch ex As Exception
            ' エラーメッセージの表示
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + vbCrLf + "内容：" + ex.Message, vbCritical + vbOKOnly, My.Application.Info.Title)
        End Try
    End Sub 'frmSRC161_Closing

    ''' <summary>
    ''' An empty handler; activating the form triggers no refresh.
    ''' </summary>
    Private Sub frmSRC161_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
    End Sub
#End Region

#Region " イベント処理(コントロール)"
    ''' <summary>
    ''' Runs before AfterSelect; cancelling here keeps the old node selected, and AfterSelect then
    ''' does not run.
    ''' </summary>
    Private Sub treList_BeforeSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treList.BeforeSelect

        '例外処理開始
        Try

            ' 一覧の再検索実行中なら何もしない。
            If P_blnEdit Then Exit Sub

            ' With unsaved edits, a No answer cancels the move; the flag stays True so later
            ' prompts still appear.
            If P_blnChangeFlg Then
                If G_fncMsgBox("保存されていません。よろしいですか？", vbQuestion + vbYesNo + vbDefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    P_blnEdit = True
                    e.Cancel = True
                    P_blnEdit = False
                    Exit Sub
                End If
            End If
            ' Reached on Yes or when nothing has changed; clearing the flag here discards the
            ' edits before AfterSelect reloads the list.
            P_blnChangeFlg = False

        Catch ex As Exception
            'エラーメッセージの表示
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + vbCrLf + "内容：" + ex.Message, vbCritical + vbOKOnly, My.Application.Info.Title)
        End Try
    End Sub

    ''' <summary>
    ''' ノードフォーカス変更時イベント
    ''' </summary>
    Private Sub treList_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treList.AfterSelect
        '例外処理開始
        Try

            'フィールドの取得
            Dim _strSelValCdNow As String = treList.SelectedNode.Tag.ToString()
            ' Stays empty when the node tag is empty and is passed to P_fncGetSqlList as it is; a
            ' node whose Tag is Nothing throws above, and the Catch reports it as a message.
            Dim _strSelValCdSql As String = ""
            ' クエリフィルター用の値が存在する場合
            If _strSelValCdNow.CompareTo(String.Empty) <> 0 Then
                ' クエリフィルター生成
                ' クラス別分類の場合
                If P_fncGetButtonFocus() = EQ_CATEGORY.EQ_CLASS Then
                    ' The node tag goes through ToSql with Front; the column matched depends
                    ' on which tab button has focus.
                    _strSelValCdSql = "EQ_CLASS_CD LIKE " & UtilString.ToSql(_strSelValCdNow, SqlStringMember.Front)
                Else
                    ' Every category other than EQ_CLASS filters on the stock place code.
                    _strSelValCdSql = "STK_PLACE_CD LIKE " & UtilString.ToSql(_strSelValCdNow, SqlStringMember.Front)
                End If
            End If

            'SheetViewの再検索後表示
            ' Sheetの再描画中断
            Me.eshList.Redraw = False
            ' Setting the row count to zero and detaching the data source clears the old rows
            ' before G_fncSqlToSheet fills the sheet again.
            Me.eshList.MaxRows = 0
            Me.eshList.DataSource = Nothing
            Call G_fncSqlToSheet(P_fncGetSqlList(_strSelValCdSql), Me.eshList, False, -1, -1)

            ' =====DEBUG(2012.08.30) 予備品数量 Startlist
            'Listの1つ目の列幅が少ないので、一覧作成後にサイズ合わせする

            If Me.eshList.Columns(LIST_COL_NO.EQUIPMENT_NM).MaxContentWidth > 160 Then
                ' The name column only grows: content 220 wide sets the width to 220, while
                ' content 140 wide leaves the designed width.
                Me.eshList.Columns(LIST_COL_NO.EQUIPMENT_NM).Width = Me.eshList.Columns(LIST_COL_NO.EQUIPMENT_NM).MaxContentWidth
            End If

            ' =====DEBUG(2012.08.30) 予備品数量 Endlist

            ' ヘッダーの表示・非表示を制御する
            Me.eshList.ColumnHeaders.Visible = (Me.eshList.MaxRows > 0)

            ' 先頭行をアクティブ行に設定する
            If Me.eshList.MaxRows > 0 Then
                ' The active cell is moved twice; the final position is the stock-number column of
                ' row 0.
                Me.eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(LIST_COL_NO.EQUIPMENT_NM, 0)
                Me.eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(LIST_COL_NO.EQ_STK_NO, 0)
            End If

            '一覧データが０件の場合
            If Me.eshList.MaxRows = 0 Then
                '詳細情報を表示する
                Call P_fncDispDetailMain(String.Empty)

                'IO情報を表示する
                Call P_fncDispDetailIo(String.Empty)

                '履歴情報を表示する。
                Call P_fncDispDetailHistory(Me.eshHistory, String.Empty)
            End If

            '変更フラグをクリアする
            P_blnChangeFlg = False

        Catch ex As Exception
            'エラーメッセージの表示
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + vbCrLf + "内容：" + ex.Message, vbCritical + vbOKOnly, My.Application.Info.Title)
        Finally
            ' Sheetの再描画再開
            Me.eshList.Redraw = True
        End Try

    End Sub

    ' -----------------------------------------------------------------------------
    ' <summary>
    '     表示ボタンクリックイベント</summary>
    ' -----------------------------------------------------------------------------
    Private Sub btnDisplay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDisplay.Click

        '例外処理開始
        Try
            ' Answering No leaves the tree, list and change flag as they were.
            If True = P_blnChangeFlg Then
                If G_fncMsgBox("保存されていません。よろしいですか？", vbQuestion + vbYesNo + vbDefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If

            ' Clears the sheet's sort string before the reload; the saved row is matched by value,
            ' not by position, so a changed order does not matter.
            Call Me.eshList.ClearSortString()

            ' The node tag is saved before the rebuild because P_fncDispTree replaces the tree's
            ' nodes; with no selected node, an empty string is used for reselection.
            Dim _strStkPlaceOrClassCd As String = String.Empty
            Dim _strEquipmentId As String = String.Empty
            '選択されている在庫場所コード/クラス別分類を一度保持
            If Not (Me.treList.SelectedNode Is Nothing) Then
                _strStkPlaceOrClassCd = Me.treList.SelectedNode.Tag.ToString
            End If
            '選択されている設備IDを一度保持
            If Me.eshList.MaxRows > 0 Then
                ' Saves the stock number of the active row; an empty list leaves it empty, so the
                ' loop below matches only rows whose stock number is also empty.
                _strEquipmentId = Me.eshList.Item(LIST_COL_NO.EQ_STK_NO, Me.eshList.ActivePosition.Row).Text
            End If
            ' Cleared before the rebuild so that, if the rebuild or reselection changes the
            ' selected node, BeforeSelect does not ask a second time.
            P_blnChangeFlg = False

            '「クラス別分類」or「在庫場所別分類」を読込み、選択されているPATTERNによって
            '対象のオブジェクトもしくは全体を更新する。
            P_fncDispTree(Me.treList, P_fncGetButtonFocus())

            '１つ前に選択していたノードを再度選択
            P_fncSelectedNode(Me.treList.Nodes, _strStkPlaceOrClassCd)

            'データを表示しているグリッドの設備IDとアクティブ行の設備番号が等しいものを検索し、
            '該当した行をアクティブ行に設定する.
            For _i As Integer = 0 To Me.eshList.MaxRows - 1
                '設備番号が等しくない場合
                If 0 <> Me.eshList.Item(LIST_COL_NO.EQ_STK_NO, _i).Text.CompareTo(_strEquipmentId) Then
                    ' Rows with a different stock number leave the active cell unchanged.
                    Continue For
                End If
                '先頭行をアクティブ行に設定する
                Me.eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(LIST_COL_NO.EQUIPMENT_NM, 0)
                ' The loop does not stop on a match; if several rows share the number, the last
                ' one ends up active, and with no match the position set by the reload stays.
                Me.eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(LIST_COL_NO.EQ_STK_NO, _i)
            Next

            '変更フラグをクリアする
            P_blnChangeFlg = False
        Catch ex As Exception
            'エラーメッセージの表示
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + vbCrLf + "内容：" + ex.Message, vbCritical + vbOKOnly, My.Application.Info.Title)
        End Try
    End Sub
#End Region


End Class
