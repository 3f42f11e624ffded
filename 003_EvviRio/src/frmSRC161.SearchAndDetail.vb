' Builds the equipment search, tab switching, sheet layout, category tree and basic detail display
' for frmSRC161 from SQL run through G_objDbClient. A search fills eshSrcList with equipment that
' has no disposal date, filtered by whichever search fields hold text. Double-clicking a result
' switches to the use or stock tab by status, selects the tree node for the row's place code and
' moves the cursor to the matching row of eshList. P_fncDispTree turns ordered code and name pairs
' from the reader into nested TreeView nodes. P_fncDispDetailMain loads one equipment number into
' the basic tab and its picture box.
Option Strict Off
Option Explicit On

Imports TORVAVIK.Common.Utility
Imports EvviRio.modBaseConstant
Imports EvviRio.modBaseVariable
Imports EvviRio.modBaseFunction
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors
Imports GrapeCity.Win.Input
Imports GrapeCity.Win.MultiRow

Partial Public Class frmSRC161
    Inherits frmBase

    ''' <summary>
    ''' Number of tree levels a reader row can describe; P_fncDispTree reads level n's code from
    ''' column n*2 and its name from column n*2+1, so level 3 uses columns 6 and 7.
    ''' </summary>
    Private Const COL_COUNT As Integer = 10  ''配列数

    '------------------------------------------------------------------------------------------------------------------
    '   概要：検索タブの表示処理
    '   詳細：
    '   備考：
    '------------------------------------------------------------------------------------------------------------------
    Private Sub btnSrcDisp_Click(ByVal sender As System.Object,
                                    ByVal e As System.EventArgs) Handles btnSrcDisp.Click
        ' Builds the search query, clears eshSrcList and refills it; any failure is shown to the
        ' user instead of being rethrown.
        Try
            Dim strSQL As New System.Text.StringBuilder
            With strSQL
                .Append(vbNewLine).Append("SELECT")
                .Append(vbNewLine).Append("         BDT161.EQ_STK_NO")
                .Append(vbNewLine).Append("        ,BDT162.EQUIPMENT_NM")
                .Append(vbNewLine).Append("        ,BDT162.MODEL_NO")
                ' TMP_402 and TMP_401 are both SAT004 filtered by KIND_CD, so each LEFT JOIN turns
                ' a stored code into its VALUE1 display text and leaves NULL when no entry
                ' matches.
                .Append(vbNewLine).Append("        ,TMP_402.VALUE1 AS EQUIPMENT_ID_NM")
                .Append(vbNewLine).Append("        ,BDT161.STAFF_CD")
                .Append(vbNewLine).Append("        ,BDT161.STAFF_NM")
                .Append(vbNewLine).Append("        ,BDT162.DETAIL_MEMO")
                .Append(vbNewLine).Append("        ,TMP_401.VALUE1 AS STATUS_NM")
                .Append(vbNewLine).Append("        ,BDT161.STK_PLACE_CD")
                .Append(vbNewLine).Append("        ,BDT161.STATUS")
                .Append(vbNewLine).Append("FROM")
                ' Each opening parenthesis here is closed after one ON clause below, so every join
                ' nests inside the next; adding or removing a join means changing this count too
                ' (five here for five joins).
                .Append(vbNewLine).Append("(((((")
                .Append(vbNewLine).Append("     BDT161")
                .Append(vbNewLine).Append("     INNER JOIN BDT162")
                .Append(vbNewLine).Append("       ON ( BDT161.EQ_STK_NO = BDT162.EQ_STK_NO ))")
                .Append(vbNewLine).Append("     LEFT JOIN BMT074")
                .Append(vbNewLine).Append("       ON ( BDT162.EQ_CLASS_CD = BMT074.EQ_CLASS_CD ))")
                .Append(vbNewLine).Append("     LEFT JOIN BMT072")
                .Append(vbNewLine).Append("       ON ( BDT161.STK_PLACE_CD = BMT072.PLACE_CD ))")
                .Append(vbNewLine).Append("     LEFT JOIN")
                .Append(vbNewLine).Append("     ( SELECT * FROM SAT004")
                .Append(vbNewLine).Append("       WHERE KIND_CD = 'EQ_STATUS'")
                .Append(vbNewLine).Append("     ) AS TMP_401")
                .Append(vbNewLine).Append("       ON ( BDT161.STATUS = TMP_401.FLG_ID ))")
                .Append(vbNewLine).Append("LEFT JOIN ")
                .Append(vbNewLine).Append("    (")
                .Append(vbNewLine).Append("        SELECT * FROM SAT004")
                .Append(vbNewLine).Append("        WHERE KIND_CD = 'BDT162.EQUIPMENT_ID'")
                .Append(vbNewLine).Append("    )AS TMP_402")
                .Append(vbNewLine).Append("    ON ( BDT162.EQUIPMENT_ID = TMP_402.FLG_ID ))")
                ' Only equipment without a disposal date is listed, so every search starts from
                ' this condition and the optional filters below are added with AND.
                .Append(vbNewLine).Append("WHERE BDT161.DISPOSE_DT IS NULL")
                ' Each text filter is added only when its box is not empty, so leaving every field
                ' blank lists all equipment that has not been disposed; the Front and Middle
                ' arguments tell ToSql how the typed text is matched by LIKE.
                If iedSrcEqStkNo.Text.CompareTo(String.Empty) <> 0 Then
                    .Append(vbNewLine).Append("  AND BDT161.EQ_STK_NO LIKE ").Append(ToSql(iedSrcEqStkNo.Text, SqlStringMember.Front))
                End If
                If iedSrcEquipmentNm.Text.CompareTo(String.Empty) <> 0 Then
                    .Append(vbNewLine).Append("  AND BDT162.EQUIPMENT_NM LIKE ").Append(ToSql(iedSrcEquipmentNm.Text, SqlStringMember.Middle))
                End If
                If iedSrcModelNo.Text.CompareTo(String.Empty) <> 0 Then
                    .Append(vbNewLine).Append("  AND BDT162.MODEL_NO LIKE ").Append(ToSql(iedSrcModelNo.Text, SqlStringMember.Middle))
                End If
                ' The equipment type filter needs both a selected item and non-empty combo text,
                ' so text typed into the combo without a choice from the list adds no condition.
                If icoSrcEquipmentId.SelectedIndex > -1 AndAlso
                    icoSrcEquipmentId.Text.CompareTo(String.Empty) <> 0 Then
                    .Append(vbNewLine).Append("  AND BDT162.EQUIPMENT_ID = ").Append(icoSrcEquipmentId.SelectedItem.Value.ToString)
                End If
                .Append(vbNewLine).Append("ORDER BY BDT161.EQ_STK_NO")
            End With

            ' Redraw is turned off and every row removed before G_fncSqlToSheet fills the sheet,
            ' so an earlier result never stays mixed with a new one; the Finally block turns
            ' Redraw back on even when the query fails.
            eshSrcList.Redraw = False
            eshSrcList.MaxRows = 0

            G_fncSqlToSheet(strSQL.ToString, eshSrcList, False, -1, -1)

        Catch ex As Exception
            ''ユーザーに通知
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message _
                        , MsgBoxStyle.Critical _
                        , My.Application.Info.Title)

        Finally
            eshSrcList.Redraw = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens the double-clicked search result in the main list: it asks before dropping unsaved
    ''' edits, switches tab by status, selects the place node in the tree, then moves the cursor in
    ''' eshList.
    ''' </summary>
    Private Sub eshSrcList_CellDoubleClick(ByVal sender As System.Object,
                                     ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs) Handles eshSrcList.CellDoubleClick
        Dim enmCategory As EQ_CATEGORY
        ' The row comes from the sheet's active position, not from the event arguments.
        Dim intRow As Integer = eshSrcList.ActivePosition.Row

        Try
            If P_blnChangeFlg = True Then
                ' Any answer other than Yes leaves the current screen untouched; No is the default
                ' button, so pressing Enter keeps the unsaved edits.
                If G_fncMsgBox("保存されていません。よろしいですか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes Then Return
            End If

            ' The change flag is cleared only after the user has agreed to discard, so the tab
            ' switch below does not trigger the same question again.
            P_blnChangeFlg = False

            '----------------------------------------------------------------------
            '管理区分に沿ってタブを切り替える
            '----------------------------------------------------------------------
            If ToInt(eshSrcList(LIST_SRC_COL.STATUS, intRow).Text) = EQ_STATUS.OUT Then
                enmCategory = EQ_CATEGORY.USE
                btnTabUse.PerformClick()
            Else
                enmCategory = EQ_CATEGORY.STOCK
                btnTabStock.PerformClick()
            End If

            '----------------------------------------------------------------------
            '分類にフォーカスを移す
            '----------------------------------------------------------------------
            Dim strCat As String = eshSrcList(LIST_SRC_COL.STK_PLACE_CD, intRow).Text

            ' The row's place code is passed to P_fncSelectedNode together with the root nodes of
            ' treList, so that node is selected before the list is searched.
            Call Me.P_fncSelectedNode(treList.Nodes, strCat)

            '----------------------------------------------------------------------
            'リストにフォーカスを移す
            '----------------------------------------------------------------------
            Dim strEqStockNo As String = eshSrcList(LIST_SRC_COL.EQ_STK_NO, intRow).Text
            Dim intRowSpread As Integer

            ' Redraw stays off during the scan and is turned back on in Finally, which also runs
            ' when the method returns early from the unsaved-changes prompt.
            eshList.Redraw = False

            ' Every row is checked and the loop does not stop at a match, so if several rows share
            ' the number the last one ends up active; with no match the active position is left as
            ' it was.
            For intRowSpread = 0 To eshList.MaxRows - 1

                If eshList(LIST_COL_NO.EQ_STK_NO, intRowSpread).Text.CompareTo(strEqStockNo) = 0 Then
                    ' Moving first to row 0 in another column means the final assignment is always
                    ' a change of position.
                    eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(LIST_COL_NO.EQUIPMENT_NM, 0)
                    eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(LIST_COL_NO.EQ_STK_NO, intRowSpread)

                End If
            Next

        Catch ex As Exception

            ''ユーザーに通知
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message _
                        , MsgBoxStyle.Critical _
                        , My.Application.Info.Title)

        Finally
            eshList.Redraw = True
        End Try
    End Sub

    ''' <summary>
    ''' Shows only the detail group that belongs to the given tab button: basic, in/out or history.
    ''' A button that is none of these three hides all three groups. The final visibility depends
    ''' only on the Equals checks below, which overwrite the True values set first.
    ''' </summary>
    Private Function P_fncSetTab(ByRef btnButton As Button) As Boolean
        Try
            'フォーカスの設定
            Call G_fncButtonFocus(Me, btnButton)

            grpTabBasic.Visible = True
            grpTabDetail.Visible = True
            grpHistory.Visible = True

            'ボタンの選択状態判定
            grpTabBasic.Visible = btnButton.Equals(btnTabBasic)
            grpTabDetail.Visible = btnButton.Equals(btnTabInOut)
            grpHistory.Visible = btnButton.Equals(btnTabHistory)

            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Toggles the left pane so that exactly one group shows: the search group for btnTabSerch, the
    ''' category tree group for any other button.
    ''' </summary>
    Private Function P_fncSetTabList(ByRef btnButton As Button) As Boolean
        Try
            'フォーカスの設定
            Call G_fncButtonFocus(Me, btnButton)

            grpTabCategory.Visible = True
            grpTabSerch.Visible = True

            'ボタンの選択状態判定
            grpTabCategory.Visible = Not btnButton.Equals(btnTabSerch)
            grpTabSerch.Visible = btnButton.Equals(btnTabSerch)

            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Lays out the history sheet: fixed font and colours, no sorting, column headers and row
    ''' headers hidden, text editors on place, purpose and memo columns, date editors on the two
    ''' date columns and a time-date editor on UPDT_DT.
    ''' </summary>
    Private Function P_fncSheetFormatHistory(ByRef eshSheet As TORVAVIK.Win.Controls.SheetEx) As Boolean
        Try
            'シートの書式設定
            eshSheet.MaxColumns = LIST_HISTORY.MAX_COL
            eshSheet.MaxRows = 0
            eshSheet.Font = New Font("ＭＳ ゴシック", 9)
            eshSheet.ForeColor = Color.Black
            eshSheet.DisabledForeColor = Color.Black
            eshSheet.AutoSort = False
            eshSheet.HighlightEditText = False
            eshSheet.KeepHighlighted = False
            eshSheet.RowHeaders.Visible = True
            eshSheet.RowHeaders.AllowResize = False
            eshSheet.RowHeaders.HighLight = True
            eshSheet.EditType = CType(2, GrapeCity.Win.ElTabelle.EditType)
            eshSheet.ViewMode = CType(1, GrapeCity.Win.ElTabelle.ViewMode)
            eshSheet.AutoExtendLastColumn = True
            eshSheet.ColumnHeaders.Visible = False
            ' This later assignment decides the result, so row headers end up hidden even though
            ' they were set visible above.
            eshSheet.RowHeaders.Visible = False
            eshSheet.SelectionType = CType(0, GrapeCity.Win.ElTabelle.SelectionType)

            'シートの書式設定
            Call eshSheet.SetTextEditor(LIST_HISTORY.PLACE_CD_NM, 0, ImeMode.AlphaFull,
                                        False, True, True)

            Call eshSheet.SetTextEditor(LIST_HISTORY.OUT_PURP, 0, ImeMode.AlphaFull,
                                        False, True, True)

            Call eshSheet.SetTextEditor(LIST_HISTORY.EQ_IO_MEMO, 0, ImeMode.AlphaFull,
                                          False, True, True)

            Call eshSheet.SetDateEditor(LIST_HISTORY.PLATE_IO_DT, CType(0, GrapeCity.Win.ElTabelle.Editors.Visibility))
            Call eshSheet.SetDateEditor(LIST_HISTORY.RETURN_PLN_DT, CType(0, GrapeCity.Win.ElTabelle.Editors.Visibility))
            Call eshSheet.SetTimeDateEditor(LIST_HISTORY.UPDT_DT, CType(0, GrapeCity.Win.ElTabelle.Editors.Visibility))

            eshSheet.ColumnHeaders.Font = New Font("ＭＳ ゴシック", 9)

            Call eshSheet.SetColumn(LIST_HISTORY.PLATE_IO_ID_NM, "管理状況", 54)
            Call eshSheet.SetColumn(LIST_HISTORY.PLATE_IO_DT, "入出庫日", 70)
            Call eshSheet.SetColumn(LIST_HISTORY.PLACE_CD_NM, "所在場所", 90)
            Call eshSheet.SetColumn(LIST_HISTORY.OUT_PURP, "出庫目的", 90)
            Call eshSheet.SetColumn(LIST_HISTORY.RETURN_PLN_DT, "返却予定日", 70)
            Call eshSheet.SetColumn(LIST_HISTORY.STAFF_NM, "担当者名", 70)
            Call eshSheet.SetColumn(LIST_HISTORY.EQ_IO_MEMO, "入出庫備考", 64)

            '非表示でシート項目を設定
            Call eshSheet.SetColumn(LIST_HISTORY.UPDT_DT, LIST_HISTORY.UPDT_DT.ToString, 0, Nothing, Nothing, True)
            Call eshSheet.SetColumn(LIST_HISTORY.UPDT_USER, LIST_HISTORY.UPDT_USER.ToString, 0, Nothing, Nothing, True)

            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Lays out the equipment list sheet with eight columns: five visible captions plus three
    ''' hidden code columns, matching the eight SetColumn calls below.
    ''' </summary>
    Private Function P_fncSheetFormatList(ByRef eshSheet As TORVAVIK.Win.Controls.SheetEx) As Boolean
        Try
            'シートの書式設定
            eshSheet.MaxColumns = 8
            eshSheet.MaxRows = 0
            eshSheet.Font = New Font("ＭＳ ゴシック", 9)
            eshSheet.ForeColor = Color.Black
            eshSheet.DisabledForeColor = Color.Black
            eshSheet.AutoSort = False
            eshSheet.RowHeaders.Visible = False
            eshSheet.RowHeaders.AllowResize = False
            eshSheet.EditType = CType(2, GrapeCity.Win.ElTabelle.EditType)
            eshSheet.ViewMode = CType(1, GrapeCity.Win.ElTabelle.ViewMode)
            eshSheet.ColumnHeaders.Visible = False
            eshSheet.AutoExtendLastColumn = True
            eshSheet.SelectionType = CType(0, GrapeCity.Win.ElTabelle.SelectionType)

            '列ヘッダーの設定
            eshSheet.ColumnHeaders.Font = New Font("ＭＳ ゴシック", 9)

            Call eshSheet.SetColumn(LIST_COL_NO.EQ_STK_NO, "備品管理番号", 78)
            Call eshSheet.SetColumn(LIST_COL_NO.STATUS_NM, "管理状況", 54)
            Call eshSheet.SetColumn(LIST_COL_NO.EQUIPMENT_NM, "備品名称", 160)
            Call eshSheet.SetColumn(LIST_COL_NO.MODEL_NO, "型番", 78)
            Call eshSheet.SetColumn(LIST_COL_NO.STK_PLACE_NM, "現在所在場所", 138)

            ' The class code, place code and in/out detail number are kept in zero-width hidden
            ' columns so other code can read them from a row without showing them.
            Call eshSheet.SetColumn(LIST_COL_NO.EQ_CLASS_CD, LIST_COL_NO.EQ_CLASS_CD.ToString, 0, Nothing, Nothing, True)
            Call eshSheet.SetColumn(LIST_COL_NO.STK_PLACE_CD, LIST_COL_NO.STK_PLACE_CD.ToString, 0, Nothing, Nothing, True)
            Call eshSheet.SetColumn(LIST_COL_NO.IO_DETAIL_NO, LIST_COL_NO.IO_DETAIL_NO.ToString, 0, Nothing, Nothing, True)

            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the category tree from the rows returned by P_fncGetSqlBasic for the given
    ''' category. Each row is a path of code and name pairs, read level by level until an empty code
    ''' or the last level. A node is added only where the path differs from the previous row's, so
    ''' rows sharing a prefix must arrive one after another or duplicate branches appear. Each
    ''' node's Tag holds the codes of all its levels joined together.
    ''' </summary>
    Private Function P_fncDispTree(ByRef objTree As TreeView, ByVal enmCategory As EQ_CATEGORY) As Boolean
        Try
            ' BeginUpdate stops repainting while nodes are added; the outer Finally always calls
            ' EndUpdate, even when building the tree fails.
            objTree.BeginUpdate()

            'ツリービュー区分毎に初期化
            objTree.Nodes.Clear()

            Dim drResult As System.Data.Common.DbDataReader

            drResult = G_objDbClient.ExecuteReader(P_fncGetSqlBasic(enmCategory))

            Try
                ' objTreeNode(k) holds the last node created at level k+1 and serves as the parent
                ' for level k+2; the slots are kept across rows so later rows can reuse existing
                ' branches.
                Dim objTreeNode(COL_COUNT - 1) As TreeNode  'ノードの宣言
                objTreeNode(0) = Nothing
                Dim strKey As String = ""
                Dim strCatMaxValue As String = String.Empty

                While (drResult.Read)

                    Dim objResult As frmLST070.Lst070_Return = Nothing
                    objResult.Clear()

                    '----------------------------------------------------------------------
                    '選択データのロード
                    '----------------------------------------------------------------------
                    For intCnt As Integer = 0 To COL_COUNT
                        objResult.strCode(intCnt) = CStr(drResult(intCnt * 2) & "")
                        objResult.strName(intCnt) = CStr(drResult(intCnt * 2 + 1) & "")
                    Next intCnt

                    '----------------------------------------------------------------------
                    '項目毎にツリーノードを作成する
                    '----------------------------------------------------------------------
                    For intCurUnit As Integer = 1 To COL_COUNT
                        '項目レベルと重複する階層はスキップ
                        If Not (objTreeNode(intCurUnit - 1) IsNot Nothing AndAlso
                            objTreeNode(intCurUnit - 1).Name = objResult.strCode(intCurUnit)) Then

                            '下位の階層は削除
                            For delCnt As Integer = intCurUnit To COL_COUNT
                                objTreeNode(delCnt - 1) = Nothing
                            Next

                            strKey = ""
                            'キー作成
                            For strCnt As Integer = 1 To intCurUnit
                                strKey &= objResult.strCode(strCnt)
                            Next strCnt

                            If intCurUnit = 1 Then
                                objTreeNode(intCurUnit - 1) = treList.Nodes.Add(objResult.strCode(intCurUnit),
                                            objResult.strName(intCurUnit))
                            Else
                                'カウント取得
                                strCatMaxValue = String.Empty

                                ' Only in the equipment class tree, and only where the joined key
                                ' is six characters long (for example codes "01", "02" and "03"
                                ' give "010203"), the text from P_fncGetDataCount is appended to
                                ' the node name.
                                If enmCategory = EQ_CATEGORY.EQ_CLASS AndAlso
                                    strKey.Length = 6 Then
                                    strCatMaxValue = P_fncGetDataCount(strKey)
                                End If
                                objTreeNode(intCurUnit - 1) = objTreeNode(intCurUnit - 2).Nodes.Add(objResult.strCode(intCurUnit),
                                            objResult.strName(intCurUnit) & strCatMaxValue)

                            End If
                            objTreeNode(intCurUnit - 1).ForeColor = Color.Blue
                            objTreeNode(intCurUnit - 1).Tag = strKey
                        End If

                        '次値がない場合、ループを終わる
                        If intCurUnit = COL_COUNT OrElse
                            objResult.strCode(intCurUnit + 1) = "" Then
                            Exit For
                        End If
                    Next intCurUnit

                End While

            Finally

                ' The reader is disposed in this inner Finally, so it is closed whether the loop
                ' completes or throws.
                If drResult IsNot Nothing Then drResult.Dispose()

            End Try

            ' After loading, the first root node is selected so the tree always starts with a
            ' selection when it has any nodes.
            If objTree IsNot Nothing AndAlso
                objTree.Nodes.Count > 0 Then

                'ロード時はルートのノードにフォーカスを設定
                objTree.SelectedNode = objTree.Nodes.Item(0)

            End If


            Return True
        Catch ex As Exception
            Throw
        Finally
            objTree.EndUpdate()
        End Try
    End Function

    ''' <summary>
    ''' Loads one equipment number into the basic tab. It clears the group, resets the status label
    ''' and releases any previous picture first, then queries a single row that has no disposal
    ''' date. Returns False when no row matches, so the caller can tell that the number is missing
    ''' or the equipment has been disposed.
    ''' </summary>
    Private Function P_fncDispDetailMain(ByVal strNo As String) As Boolean
        Try
            Call G_fncClearControl(grpTabBasic)

            lblStatusNm.BackColor = SystemColors.Control

            ' The old image is disposed before a new one is loaded; Image.FromFile keeps its file
            ' open until the image is disposed.
            If picImage.Image IsNot Nothing Then
                picImage.Image.Dispose()
                picImage.Image = Nothing
            End If

            '----------------------------------------------------------------------
            'データロードSQL作成
            '----------------------------------------------------------------------
            Dim strSQL As New System.Text.StringBuilder
            With strSQL

                .Append(vbNewLine).Append("SELECT")
                .Append(vbNewLine).Append("     BDT162.EQUIPMENT_NM")
                .Append(vbNewLine).Append("    ,BDT162.MODEL_NO")
                .Append(vbNewLine).Append("    ,BDT161.STAFF_CD")
                .Append(vbNewLine).Append("    ,BDT161.STAFF_NM")
                .Append(vbNewLine).Append("    ,BMT002.SECTION_NM_S")
                .Append(vbNewLine).Append("    ,BMT072.PLACE_NM")
                .Append(vbNewLine).Append("    ,BMT074.EQ_CLASS_NM")
                .Append(vbNewLine).Append("    ,TMP_402.VALUE1 AS EQUIPMENT_ID_NM")
                .Append(vbNewLine).Append("    ,BDT161.STK_START_DT")
                .Append(vbNewLine).Append("    ,BDT161.STK_END_DT")
                .Append(vbNewLine).Append("    ,BDT161.DISPOSE_DT")
                .Append(vbNewLine).Append("    ,BDT161.DISPOSER_CD")
                .Append(vbNewLine).Append("    ,BDT161.DISPOSER_NM")
                .Append(vbNewLine).Append("    ,BDT162.DETAIL_MEMO")
                .Append(vbNewLine).Append("    ,TMP_401.VALUE1  AS STATUS_NM")
                .Append(vbNewLine).Append("    ,TMP_401.VALUE2  AS STATUS_COLOR")
                .Append(vbNewLine).Append("    ,TMP_401.VALUE3  AS STATUS_FORE_COLOR")
                .Append(vbNewLine).Append("    ,TMP_101.USER_NM AS UPDT_USER_NM")
                .Append(vbNewLine).Append("    ,BDT161.UPDT_DT")
                .Append(vbNewLine).Append("    ,BDT161.MEMO AS FILE_PATH")
                ' Eight opening parentheses match the eight joins below, each closed after its ON
                ' clause, so the count has to change with the number of joins.
                .Append(vbNewLine).Append("FROM((((((((")
                .Append(vbNewLine).Append("BDT161")
                .Append(vbNewLine).Append("INNER JOIN BDT162")
                .Append(vbNewLine).Append("    ON ( BDT161.EQ_STK_NO = BDT162.EQ_STK_NO ))")
                .Append(vbNewLine).Append("LEFT JOIN BMT072")
                .Append(vbNewLine).Append("    ON ( BDT161.STK_PLACE_CD = BMT072.PLACE_CD ))")
                .Append(vbNewLine).Append("LEFT JOIN BMT074")
                .Append(vbNewLine).Append("    ON ( BDT162.EQ_CLASS_CD = BMT074.EQ_CLASS_CD ))")
                .Append(vbNewLine).Append("LEFT JOIN")
                .Append(vbNewLine).Append("    (")
                .Append(vbNewLine).Append("        SELECT * FROM SAT004")
                .Append(vbNewLine).Append("        WHERE KIND_CD = 'EQ_STATUS'")
                .Append(vbNewLine).Append("    )AS TMP_401")
                .Append(vbNewLine).Append("    ON ( ").Append("IIF( ISNULL( BDT161.DISPOSE_DT ), BDT161.STATUS, ").Append(9).Append(" ) = TMP_401.FLG_ID ))")
                .Append(vbNewLine).Append("LEFT JOIN ")
                .Append(vbNewLine).Append("    (")
                .Append(vbNewLine).Append("        SELECT * FROM SAT004")
                .Append(vbNewLine).Append("        WHERE KIND_CD = 'BDT162.EQUIPMENT_ID'")
                .Append(vbNewLine).Append("    )AS TMP_402")
                .Append(vbNewLine).Append("    ON ( BDT162.EQUIPMENT_ID = TMP_402.FLG_ID ))")
                .Append(vbNewLine).Append("LEFT JOIN BMT001")
                .Append(vbNewLine).Append("    ON ( BDT161.STAFF_CD = BMT001.USER_CD))")
                .Append(vbNewLine).Append("LEFT JOIN BMT002")
                .Append(vbNewLine).Append("    ON ( BMT001.SECTION_CD = BMT002.SECTION_CD ))")
                ' BMT001 is joined twice: once through BMT002 to get the staff member's section,
                ' and again as TMP_101 to get the name of the user who last updated the record.
                .Append(vbNewLine).Append("LEFT JOIN BMT001 AS TMP_101")
                .Append(vbNewLine).Append("    ON ( BDT161.UPDT_USER = TMP_101.USER_CD ))")
                .Append(vbNewLine).Append("WHERE BDT161.DISPOSE_DT IS NULL")
                .Append(vbNewLine).Append("  AND BDT161.EQ_STK_NO   = ").Append(ToSql(strNo, 0))
            End With
            Using drData = G_objDbClient.ExecuteReader(strSQL.ToString)
                ' With no matching row the method returns False right away, leaving the controls
                ' cleared.
                If drData.HasRows = False Then Return False

                If drData.Read Then
                    iedEquipmentNm.Text = drData("EQUIPMENT_NM").ToString
                    iedModelNo.Text = drData("MODEL_NO").ToString
                    iedStaffCd.Text = drData("STAFF_CD").ToString
                    lblStaffNm.Text = drData("STAFF_NM").ToString
                    lblSectionNmS.Text = drData("SECTION_NM_S").ToString
                    lblLastPlaceNm.Text = drData("PLACE_NM").ToString
                    lblEqClassNm.Text = drData("EQ_CLASS_NM").ToString
                    lblEquipmentIdNm.Text = drData("EQUIPMENT_ID_NM").ToString
                    ' Date controls are set only when the column is not NULL, so a missing date
                    ' leaves the value that G_fncClearControl set.
                    If IsDBNull(drData("STK_START_DT")) = False Then idaStkStartDt.Value = UtilDate.ToDate(drData("STK_START_DT"))
                    If IsDBNull(drData("STK_END_DT")) = False Then idaStkEndDt.Value = UtilDate.ToDate(drData("STK_END_DT"))
                    iedMemo.Text = drData("DETAIL_MEMO").ToString
                    lblStatusNm.Text = drData("STATUS_NM").ToString
                    ' STATUS_COLOR and STATUS_FORE_COLOR hold colours as Win32 integer values,
                    ' which ColorTranslator.FromWin32 turns into the label's back and fore
                    ' colours.
                    lblStatusNm.BackColor = ColorTranslator.FromWin32(ToInt(drData("STATUS_COLOR").ToString))
                    lblStatusNm.ForeColor = ColorTranslator.FromWin32(ToInt(drData("STATUS_FORE_COLOR").ToString))

                    ' The MEMO column is read as an image path, and the picture is loaded only
                    ' when a file exists there. Tag keeps the path, so the picture box is left
                    ' empty and untagged when the file is absent.
                    If IO.File.Exists(drData("FILE_PATH").ToString) Then
                        picImage.Image = System.Drawing.Image.FromFile(drData("FILE_PATH").ToString)
                        picImage.Tag = drData("FILE_PATH").ToString
                    End If
                End If
            End Using
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
