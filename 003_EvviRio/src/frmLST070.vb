'''=============================================================================
'''<summary>マスタ一覧</summary>
Public Class frmLST070

#Region "定数定義"
    ''' <summary>階層の列数</summary>
    Private Const COL_COUNT As Integer = 10
#End Region

#Region "構造体定義"

    ''' <summary>戻り引数を格納した構造体</summary>
    Friend Structure Lst070_Return
        ''' <summary>戻り値返却フラグ</summary>
        Friend blnReturn As Boolean
        ''' <summary>コード項目</summary>
        Friend strCode() As String
        ''' <summary>名称項目</summary>
        Friend strName() As String

        ''' <summary>構造体を初期化します。</summary>
        Friend Sub Clear()
            blnReturn = False
            ' Gives the structure new arrays of COL_COUNT + 1 = 11 slots: slot 0 holds the row's
            ' own CODE/NAME columns and slots 1 to 10 hold the hierarchy levels. Every slot then
            ' starts as "", so later comparisons against "" also work on levels a row does not
            ' fill.
            ReDim strCode(COL_COUNT)
            ReDim strName(COL_COUNT)
            For i As Integer = 0 To strCode.Length - 1
                strCode(i) = ""
                strName(i) = ""
            Next
        End Sub
    End Structure

#End Region

#Region "メンバー変数"
    ''' <summary>
    '''表示モード
    ''' </summary>
    Dim P_bytMode As modBaseConstant.EQ_CATEGORY
    ''' <summary>呼び出し元に返す引数を格納した構造体</summary>
    Dim P_stcReturn As Lst070_Return
    ''' <summary>WHERE句=""</summary>
    Dim P_strWhere As String
    ''' <summary>コード初期選択項目=""</summary>
    Dim P_strCode As String = ""
#End Region

#Region "フォームモジュールイベント"
    ''' <summary>
    ''' <para>Formモジュール_FormClosedイベント</para>
    ''' </summary>
    Private Sub frmLST070_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
        Catch ex As Exception
            '例外が発生した時の処理
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "Loadイベント"
    ''' <summary>
    ''' <para>Formモジュール_Loadイベント</para>
    ''' </summary>
    Private Sub frmLST070_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' P_bytMode is already set here because F_fncShow assigns it before ShowDialog raises
        ' Load. The edit button is disabled when the master form for the current mode is already
        ' open as an MDI child of frmREG160. The first match is enough, hence each Exit For.
        Try
            '１．初期処理
            btnMST.Enabled = True
            '起動中のマスタ画面を確認
            For Each objForm As Form In frmREG160.MdiChildren
                '<<保管場所一覧>>
                If TypeOf objForm Is frmMST072 AndAlso _
                    CType(objForm, frmMST072).F_FORM_TYPE = modBaseConstant.FORM_TYPE.PLACE_IN AndAlso _
                    P_bytMode = modBaseConstant.EQ_CATEGORY.STOCK Then
                    'マスタ起動ボタン無効
                    btnMST.Enabled = False
                    Exit For
                End If
                '<<使用場所一覧>>
                If TypeOf objForm Is frmMST072 AndAlso _
                    CType(objForm, frmMST072).F_FORM_TYPE = modBaseConstant.FORM_TYPE.PLACE_OUT AndAlso _
                    P_bytMode = modBaseConstant.EQ_CATEGORY.USE Then
                    'マスタ起動ボタン無効
                    btnMST.Enabled = False
                    Exit For
                End If
                '<<備品分類一覧>>
                If TypeOf objForm Is frmMST074 AndAlso _
                    P_bytMode = modBaseConstant.EQ_CATEGORY.EQ_CLASS Then
                    'マスタ起動ボタン無効
                    btnMST.Enabled = False
                    Exit For
                End If
            Next

            '一覧描画 
            Call P_fncListDisp()

            '選択値指定がある場合、選択状態にする
            If P_strCode <> "" Then
                '該当ノードを選択
                Call P_fncSearchNode(treList.Nodes, P_strCode)
            End If
        Catch ex As Exception
            '例外が発生した時の処理
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "マスタ編集ボタンクリック"
    ''' <summary>
    ''' Opens the master edit form for the current mode modally, then rebuilds the tree so changes
    ''' made there appear. The list is rebuilt even when the mode matches none of the three cases.
    ''' </summary>
    Private Sub btnMST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMST.Click
        Try
            '<<保管場所一覧>>
            If P_bytMode = modBaseConstant.EQ_CATEGORY.STOCK Then
                ' Using disposes the modal form once it closes, so each click creates a fresh
                ' instance.
                Using frmMST072 As New frmMST072(modBaseConstant.FORM_TYPE.PLACE_IN)
                    frmMST072.ShowDialog()
                End Using
                '<<使用場所一覧>>
            ElseIf P_bytMode = modBaseConstant.EQ_CATEGORY.USE Then
                Using frmMST072 As New frmMST072(modBaseConstant.FORM_TYPE.PLACE_OUT)
                    frmMST072.ShowDialog()
                End Using
                '<<備品分類一覧>>
            ElseIf P_bytMode = modBaseConstant.EQ_CATEGORY.EQ_CLASS Then
                Using frmMST074 As New frmMST074
                    frmMST074.ShowDialog()
                End Using
            End If

            '一覧表示
            Call P_fncListDisp()

        Catch ex As Exception
            '例外が発生した時の処理
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "全表示ボタンクリック"
    Private Sub btnExpandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpandAll.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Hiding the tree while every node expands avoids redrawing it node by node. Finally
            ' restores the cursor even when an error occurs.
            treList.Visible = False
            'ツリー全展開
            treList.ExpandAll()
            treList.Visible = True
        Catch ex As Exception
            '例外が発生した時の処理
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "全非表示ボタンクリック"
    Private Sub btnCollapseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCollapseAll.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Hidden for the same reason as in the expand handler, while every node collapses.
            treList.Visible = False
            'ツリー全非表示
            treList.CollapseAll()
            treList.Visible = True
        Catch ex As Exception
            '例外が発生した時の処理
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "OKボタンクリック"
    ''' <summary>
    ''' Confirms the selected node. With no selection, or a node without a Lst070_Return tag, the
    ''' form stays open.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            '選択ノードに指定がある場合、戻り値を設定
            P_fncSelectNode(treList.SelectedNode)
        Catch ex As Exception
            '例外が発生した時の処理
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "戻るボタン押下時"
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Try
            'ウィンドウを閉じる
            Me.Close()

        Catch ex As Exception
            '例外が発生した時の処理
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "ツリービューマウスダブルクリック押下時"
    ''' <summary>
    ''' A double-click confirms the node along the same path as the OK button.
    ''' </summary>
    Private Sub treList_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles treList.NodeMouseDoubleClick
        Try
            '選択ノードに指定がある場合、戻り値を設定
            P_fncSelectNode(treList.SelectedNode)
        Catch ex As Exception
            '例外が発生した時の処理
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "Showメソッド"
    ''' <summary>
    ''' <para>Showメソッド</para>
    ''' </summary>
    ''' <param name="bytMode">[IN]表示モード</param>
    ''' <param name="strWhere">[IN]WHERE句</param>
    ''' <param name="strCode">[IN]初期選択項目</param>
    ''' <returns>Lst070_Return構造体(戻り値返却フラグ)</returns>
    Friend Overloads Function F_fncShow(ByRef bytMode As modBaseConstant.EQ_CATEGORY, Optional ByRef strWhere As String = "", Optional ByRef strCode As String = "") As Lst070_Return
        ' The fields must be set before ShowDialog, because Load reads P_bytMode and P_strCode,
        ' and P_fncListDisp reads P_strWhere.
        Try
            '引数設定
            Me.P_bytMode = bytMode
            Me.P_strWhere = strWhere
            Me.P_strCode = strCode

            '表示モード別にフォームのテキストを変更する
            Select Case bytMode
                Case modBaseConstant.EQ_CATEGORY.STOCK
                    '<<保管場所一覧>>
                    Me.Text = "保管場所一覧"
                Case modBaseConstant.EQ_CATEGORY.USE
                    '<<使用場所一覧>>
                    Me.Text = "使用場所一覧"
                Case modBaseConstant.EQ_CATEGORY.EQ_CLASS
                    '<<備品分類一覧>>
                    Me.Text = "備品分類一覧"
                ' An unknown mode leaves the title empty, and the check below uses that to skip
                ' showing the dialog.
                Case Else
                    'それ以外は表示させない
                    Me.Text = ""
            End Select

            'この画面を呼んだ場合に、戻り値を返却するフラグをFalseに
            P_stcReturn.Clear()

            ' When the dialog is skipped, the caller gets the cleared structure with blnReturn
            ' False.
            If Me.Text <> "" Then
                'モード選択がある時は、自画面を起動
                Me.ShowDialog()
            End If

        Catch ex As Exception
            Throw
        Finally
            ' Assigned in Finally, so the caller receives whatever P_fncSelectNode stored. If the
            ' user closes without choosing, it receives the cleared value.
            F_fncShow = P_stcReturn
        End Try
    End Function

#End Region

#Region "選択ノード確定処理"
    ''' <summary>
    ''' <para>選択ノードの設定値を設定</para>
    ''' </summary>
    ''' <param name="objNode">[IN]TreeNode</param>
    ''' <returns>True:正常終了、False:異常終了</returns>
    Private Function P_fncSelectNode(ByRef objNode As TreeNode) As Boolean
        ' Only nodes tagged by P_fncListDisp can be confirmed, which means the node where a row
        ' ends. Any other node does nothing, and the function still returns True.
        Try
            P_fncSelectNode = False

            'ノードにタグ値がある場合、それを設定する
            If objNode Is Nothing OrElse objNode.Tag Is Nothing OrElse _
               TypeOf (objNode.Tag) Is Lst070_Return = False Then
            Else
                ' CType unboxes a copy of the tagged structure, so setting blnReturn True changes
                ' only P_stcReturn and not the value kept in the node's Tag. Closing the form ends
                ' ShowDialog in F_fncShow, which then returns this value.
                P_stcReturn = CType(objNode.Tag, Lst070_Return)
                P_stcReturn.blnReturn = True
                'ウィンドウを閉じる
                Me.Close()
            End If

            P_fncSelectNode = True
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

#Region "一覧表示処理"
    ''' <summary>
    ''' <para>一覧の描画</para>
    ''' </summary>
    ''' <returns>True:正常終了、False:異常終了</returns>
    Private Function P_fncListDisp() As Boolean
        Try
            Me.Cursor = Cursors.WaitCursor
            P_fncListDisp = False

            ' The tree stays hidden while it is rebuilt. Finally shows it again even if the query
            ' throws.
            treList.Visible = False

            'ツリー項目初期化
            treList.Nodes.Clear()

            'ツリー要素取得用SQL作成
            Dim strSQL As New System.Text.StringBuilder
            ' Placeholders are filled by String.Format below: {0} is the table, {1} the prefix of
            ' the row's own code/name columns, {2} the prefix of the level columns, and {3} an
            ' extra kind condition.
            strSQL.Append(" SELECT {0}.{1}_CD AS CODE ")
            strSQL.Append("       ,{0}.{1}_NM AS NAME ")

            ' Adds CODE1/NAME1 through CODE10/NAME10, so the reader gets 22 columns in pairs. Pair
            ' 0 is the row's own code and name, and pair n is level n. For STOCK, level 3 reads
            ' BMT072.PLACE3_CD AS CODE3.
            For i As Integer = 1 To COL_COUNT Step 1
                strSQL.Append("   ,{0}.{2}").Append(i.ToString).Append("_CD AS CODE").Append(i.ToString)
                strSQL.Append("   ,{0}.{2}").Append(i.ToString).Append("_NM AS NAME").Append(i.ToString)
            Next

            strSQL.Append(" FROM   {0} ")
            strSQL.Append(" WHERE  {0}.DEL_FLG = 0 {3} ")
            'WHERE句指定がある場合は続ける
            If P_strWhere <> "" Then
                ' The caller's condition is ANDed inside parentheses, so an OR inside it cannot
                ' widen the DEL_FLG and kind filter.
                strSQL.Append(" AND (").Append(P_strWhere).Append(") ")
            End If
            ' Rows are read in own-code order. A row reuses an existing node only if the previous
            ' row left a node with the same code at that level. Rows sharing ancestors therefore
            ' build one branch only when they arrive one after another.
            strSQL.Append(" ORDER BY {0}.{1}_CD ")

            'SQL用引数初期化
            Dim strSQLBuf As String = ""

            '表示モードに応じ、利用テーブル名とオブジェクト名を取得する
            Select Case P_bytMode
                ' STOCK and USE share table BMT072 and differ only by KIND_ID 0 or 1. EQ_CLASS
                ' reads BMT074 with CLASS level columns and no kind filter.
                Case modBaseConstant.EQ_CATEGORY.STOCK
                    '<<受入先>>
                    strSQLBuf = String.Format(strSQL.ToString, "BMT072", "PLACE", "PLACE", " AND BMT072.KIND_ID = 0 ")
                Case modBaseConstant.EQ_CATEGORY.USE
                    '<<払出先>>
                    strSQLBuf = String.Format(strSQL.ToString, "BMT072", "PLACE", "PLACE", " AND BMT072.KIND_ID = 1 ")
                Case modBaseConstant.EQ_CATEGORY.EQ_CLASS
                    '<<備品分類一覧>>
                    strSQLBuf = String.Format(strSQL.ToString, "BMT074", "EQ_CLASS", "CLASS", "")
            End Select

            'DataReader取得
            Using dtrCategory As Common.DbDataReader = G_objDbClient.ExecuteReader(strSQLBuf)
                '利用ノード配列初期化
                Dim treData(COL_COUNT - 1) As TreeNode
                ' treData(n - 1) holds the node last added at level n in the current branch, with
                ' ten slots for levels 1 to 10. It serves as the path of the previous row.
                treData(0) = Nothing

                Dim ListData As Lst070_Return
                Dim i, j As Integer

                'カテゴリ情報を取得
                Do While dtrCategory.Read
                    ListData = Nothing
                    ' Clear allocates new arrays for every row, so each node's Tag keeps its own
                    ' codes instead of sharing arrays that the next row would overwrite.
                    ListData.Clear()

                    'コード、名称項目設定
                    For i = 0 To COL_COUNT Step 1
                        ' Appending "" turns a DBNull column into "", so a missing level reads as
                        ' an empty code. Index i * 2 is the code and i * 2 + 1 the name; for
                        ' example, i = 2 reads columns 4 and 5 (CODE2, NAME2).
                        ListData.strCode(i) = CStr(dtrCategory(i * 2) & "")
                        ListData.strName(i) = CStr(dtrCategory(i * 2 + 1) & "")
                    Next

                    '現在行と同じ要素がない場合は後続の要素を削除し、新規追加
                    For i = 1 To COL_COUNT Step 1
                        ' The node is reused only when the previous row's node at this level has
                        ' the same key. Otherwise every deeper slot is cleared and a new node is
                        ' added under the level above, or at the root for level 1. Example: with
                        ' previous row A/A1 and current row A/A2, level 1 reuses A, level 2 finds
                        ' A1 differs from A2, and A2 is added under A.
                        If Not (treData(i - 1) IsNot Nothing AndAlso treData(i - 1).Name = ListData.strCode(i)) Then
                            '深い階層の要素を削除
                            For j = i To COL_COUNT Step 1
                                treData(j - 1) = Nothing
                            Next
                            If i = 1 Then
                                treData(i - 1) = treList.Nodes.Add(ListData.strCode(i), ListData.strName(i))
                            Else
                                treData(i - 1) = treData(i - 2).Nodes.Add(ListData.strCode(i), ListData.strName(i))
                            End If
                        End If

                        '最終階層で、次のコードが存在しない場合（＝現在行が終端ノードの場合）コード情報を設定
                        If i = COL_COUNT OrElse ListData.strCode(i + 1) = "" Then
                            ' The row is stored on the deepest node it reaches: level 10, or the
                            ' last level before an empty code. For codes A, A1, "" the Tag goes on
                            ' A1 and the loop stops, so empty deeper levels never create nodes. A
                            ' tagged node can still gain children from later rows.
                            treData(i - 1).Tag = ListData
                            Exit For
                        End If
                    Next
                Loop
            End Using

            P_fncListDisp = True

        Catch ex As Exception
            ' Rethrown so the calling event handler shows the error message.
            Throw
        Finally
            treList.Visible = True
            Me.Cursor = Cursors.Default
        End Try
    End Function
#End Region

#Region "任意の要素を検索し選択する"
    ''' <summary>
    ''' <para>任意の要素を検索し選択する</para>
    ''' </summary>
    ''' <param name="objNodes">[IN]対象ノード</param>
    ''' <param name="strCode">[IN]任意コード</param>
    ''' <returns>True:正常終了、False:異常終了</returns>
    Private Function P_fncSearchNode(ByRef objNodes As TreeNodeCollection, ByRef strCode As String) As Boolean
        Try
            P_fncSearchNode = False

            ' A depth-first search comparing strCode(0), the row's own code column, not the level
            ' codes. Only tagged nodes can match.
            For Each WkNode As TreeNode In objNodes
                'ノードにタグ値がある場合 
                If WkNode IsNot Nothing AndAlso WkNode.Tag IsNot Nothing AndAlso _
                   TypeOf (WkNode.Tag) Is Lst070_Return Then
                    Dim WkReturn As Lst070_Return = CType(WkNode.Tag, Lst070_Return)

                    'コードが一致する場合は、対象ノードを選択
                    If WkReturn.strCode(0) = strCode Then
                        treList.SelectedNode = WkNode
                        ' Exit For stops only the current collection and also skips this node's
                        ' children. The recursive call's result is ignored, so the parent level
                        ' goes on to later siblings, and a later match would replace SelectedNode.
                        Exit For
                    End If
                End If

                '子要素がある場合、再帰コールする
                If WkNode.GetNodeCount(False) > 0 Then
                    P_fncSearchNode(WkNode.Nodes, strCode)
                End If
            Next

            P_fncSearchNode = True

        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

End Class
