' Maintains the BMT072 place master for one kind, the FORM_TYPE passed to the constructor and
' stored as KIND_ID, through an 11-column grid of five code/name level pairs plus a memo column.
' Load runs P_fncSheetFormat once and then P_fncDisp, which reads the kind's rows into the grid,
' pads it to at least 50 rows and rebuilds each row's grouping tags with P_fncCodeToTag. Cell and
' key events keep those tags current, zero-pad codes and copy names between rows that share the
' same code path, and set P_blnChangeFlg, which the close, redisplay and barcode actions check
' before going on. Saving validates the whole grid and stores a PlaceInfo in each row's Tag. Then,
' inside one transaction, it deletes every BMT072 row of the kind and inserts one row per filled
' grid row from those tags.
Imports System.Text
Imports EvviRio.modBaseVariable
Imports EvviRio.modBaseConstant
Imports EvviRio.modBaseFunction
Imports TORVAVIK.Common.Utility
Imports GrapeCity.Win.ElTabelle
Imports TORVAVIK.Win.Controls
Imports GrapeCity.Win.ElTabelle.Editors
Imports GrapeCity.Win.ElTabelle.Formulas
Imports GrapeCity.Win.ElTabelle.Editors.UnitTypes
Imports TORVAVIK.Win.Data

''' <summary>
''' 保管場所マスタメンテナンス
''' </summary>
''' <remarks></remarks>
Public Class frmMST072
    Inherits EvviRio.frmBaseMaster

#Region " 定数宣言 "

    ''' <summary>一覧で使用する桁数</summary>
    ''' <remarks></remarks>
    Private Const D_COUNT As Integer = 5

#End Region

#Region " 構造体 "
    ''' <summary>
    ''' 項目情報
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure PlaceInfo
        ''' <summary>
        ''' True only when the row has both a level 1 code and a level 1 name; P_fncInsert and the
        ''' code/name duplicate check skip every row where it is False.
        ''' </summary>
        Dim blnExists As Boolean
        ''' <summary>
        ''' Non-empty level codes joined in level order, e.g. "001" and "002" give "001002"; this is
        ''' the value saved as PLACE_CD.
        ''' </summary>
        Dim sblPlaceCd As StringBuilder
        ''' <summary>
        ''' Each non-empty level's name preceded by one space, e.g. " A B"; P_fncInsert drops the
        ''' leading space when it saves PLACE_NM.
        ''' </summary>
        Dim sblPlaceNm As StringBuilder

        ''' <summary>
        ''' Gives the value fresh builders rather than emptying the old ones. Because the structure
        ''' is boxed as a copy into each row's Tag, new builders keep rows from sharing and
        ''' overwriting the same StringBuilder objects.
        ''' </summary>
        Friend Sub Clear()
            Me.blnExists = False
            Me.sblPlaceCd = New StringBuilder
            Me.sblPlaceNm = New StringBuilder
        End Sub
    End Structure
#End Region

#Region " 列挙体 "

    ''' <summary>
    ''' シートの列番号
    ''' </summary>
    ''' <remarks>2009/03/17</remarks>
    Private Enum LIST_COL_NO

        ''' <summary>
        ''' Level 1 code column. Codes sit in the even columns 0 to 8 and each name sits in the next
        ''' odd column; the event handlers rely on this layout through Mod 2 and the +1/-1 pairing.
        ''' </summary>
        PLACE1_CD = 0
        PLACE1_NM
        ''' <summary>
        ''' Memo column, the last of the 11 columns. P_fncInsert reads the memo from MaxColumns - 1,
        ''' so it must stay last.
        ''' </summary>
        MEMO = 10

        ''' <summary>
        ''' Used as a row count, not a column: the grid is formatted with this many rows and padded
        ''' to at least this many after each load.
        ''' </summary>
        MAX_ROW = 50
    End Enum
#End Region

#Region " フィールド "
    ''' <summary>
    ''' Kind of place this form edits, set only in the constructor. Its integer value is the KIND_ID
    ''' that the load, delete and insert statements filter on or write.
    ''' </summary>
    Private P_enmFormType As modBaseConstant.FORM_TYPE

    ''' <summary>
    ''' Read-only view of the kind, so code outside the form can read it but not change it.
    ''' </summary>
    Friend ReadOnly Property F_FORM_TYPE() As modBaseConstant.FORM_TYPE
        Get
            Return Me.P_enmFormType
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The kind is fixed per instance. Load uses it for the title, and P_fncGetMstCode uses it to
    ''' pick the opposite kind.
    ''' </summary>
    Public Sub New(ByVal enmType As modBaseConstant.FORM_TYPE)

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()
        Try
            Me.P_enmFormType = enmType
        Catch ex As Exception
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' フォームクローズ時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmMST072_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' DefaultButton2 asks for No as the default answer, so a quick Enter keeps the form open
        ' when edits are unsaved.
        Try
            '変更されている場合終了確認メッセージ
            If (Me.P_blnChangeFlg) AndAlso _
                (G_fncMsgBox("保存されていません。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes) Then
                'キャンセル 
                e.Cancel = True
            End If
        Catch ex As Exception
            ' Errors are only reported; the close then goes ahead because e.Cancel stays unset.
            MsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' オンロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmMST072_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Try

                ' Only PLACE_OUT gets the replacement title; any other kind keeps the title
                ' already on the form.
                If Me.P_enmFormType = FORM_TYPE.PLACE_OUT Then
                    'タイトル設定
                    Me.P_fncSetMeText("使用場所マスタメンテナンス")
                End If

                ' The barcode button is enabled only when G_stcUserInfo.bytISJcalType equals
                ' ISJCAL_TYPE.Normal.
                Me.btnOutput.Enabled = (G_stcUserInfo.bytISJcalType = ISJCAL_TYPE.Normal)

                ' Wired here rather than with Handles because the event belongs to RowHeaders; a
                ' double-click on a row header duplicates that row below it.
                AddHandler Me.eshList.RowHeaders.HeaderDoubleClick, AddressOf eshListRowHeaders_HeadersClick

                '一覧初期設定
                Me.eshList.Redraw = False

                ' Formatting must come before P_fncDisp, because it sets the column count and the
                ' editors whose MaxLength LeaveCell uses for zero padding.
                Me.P_fncSheetFormat(Me.eshList)

                '一覧表示
                Me.P_fncDisp(Me.eshList)

            Catch ex As Exception
                MsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
            End Try
        Finally
            ' P_fncDisp also turns Redraw back on, but this Finally restores it when formatting
            ' throws before the display runs.
            Me.eshList.Redraw = True
        End Try

    End Sub

    ''' <summary>
    ''' セル入力開始前の処理(コピー&ペースト時)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub eshList_EnteredCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles eshList.EnteredCell
        ' Text and Value are joined into one snapshot so that LeaveCell can tell whether either of
        ' them changed while the cell was active.
        Try
            'セル入力前のコードを取得
            Me.P_strNoTmp = Me.eshList.ActiveCell.Text & Me.eshList.ActiveCell.Value
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                         "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    ''' <summary>
    ''' セル離れたときの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub eshList_LeaveCell(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.LeaveCellEventArgs) Handles eshList.LeaveCell
        Try
            'セル内容が変わってない場合抜ける
            If (Me.P_strNoTmp.CompareTo(Me.eshList.ActiveCell.Text & Me.eshList.ActiveCell.Value) = 0) Then
                Exit Sub
            End If

            'データがなければ終了
            If Me.eshList.ActiveCell.Text = "" Then
                Exit Sub
            Else

                Dim intCol As Integer = Me.eshList.ActivePosition.Column
                Dim intRow As Integer = Me.eshList.ActivePosition.Row

                '最終列の場合何もしない
                If intCol = LIST_COL_NO.MEMO Then
                    Exit Sub
                Else
                    ' Even columns below 10 are code columns. A code is left-padded with "0" to
                    ' the editor's MaxLength, which is 3 for code columns, so "7" becomes "007"
                    ' before the row is re-tagged.
                    Cursor = Cursors.WaitCursor

                    '入力列がコードの場合
                    If intCol Mod 2 = 0 Then
                        'コードのゼロ詰め
                        Me.eshList.ActiveCell.Text = Me.eshList.ActiveCell.Text.PadLeft(DirectCast(Me.eshList.ActiveCell.Editor, TextEditor).MaxLength, "0"c)

                        '行コードのタグ設定
                        eshList.Item(intCol, intRow).Text = eshList.ActiveCell.Text
                        eshList.Item(intCol, intRow).Value = eshList.ActiveCell.Value

                        '同じ値を持つ列をグルーピング
                        Me.P_fncCodeToTag(eshList, intRow)

                        ' After re-tagging, any other row whose tag at this column matches has the
                        ' same code path up to this level. Its name is copied into this row, and
                        ' when several rows match, the last one scanned wins.
                        For Cnt_Row As Integer = 0 To eshList.MaxRows - 1
                            '行入力時にグルーピング
                            If Not Cnt_Row = intRow AndAlso _
                               Not eshList.Item(intCol, Cnt_Row).Tag Is Nothing Then
                                If eshList.Item(intCol, intRow).Tag.ToString.CompareTo(eshList.Item(intCol, Cnt_Row).Tag.ToString) = 0 Then
                                    eshList.Item(intCol + 1, intRow).Text = eshList.Item(intCol + 1, Cnt_Row).Text
                                End If
                            End If
                        Next
                    End If

                    '入力列がコードの後ろの列の場合
                    If Not intCol Mod 2 = 0 AndAlso _
                        Not eshList.Item(intCol - 1, intRow).Text.CompareTo(String.Empty) = 0 Then
                        ' For a name column whose code is filled, the new name is pushed to every
                        ' other row whose tag at this column matches. This keeps names consistent
                        ' for the same-path check in btnReg_Click.
                        For i As Integer = 0 To Me.eshList.MaxRows - 1
                            '行入力時に下の行が未入力、
                            '上の行とグルーピングされている場合、
                            '入力された列の上の行と同じ内容をセット
                            If Not i = intRow Then
                                ' Rows never tagged (Tag Nothing) are skipped. P_fncCodeToTag
                                ' gives both columns of a pair the same string, so a match on the
                                ' name column means a match on the code path.
                                If Not eshList.Item(intCol, i).Tag Is Nothing Then
                                    If Not eshList.Item(intCol, intRow).Tag Is Nothing AndAlso _
                                       eshList.Item(intCol, intRow).Tag.ToString.CompareTo(eshList.Item(intCol, i).Tag.ToString) = 0 Then
                                        eshList.Item(intCol, i).Text = eshList.Item(intCol, intRow).Text
                                    End If
                                End If
                            End If
                        Next
                    End If
                    '変更されたフラグを立てる
                    Me.P_blnChangeFlg = True
                End If
            End If

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                         "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            ' Restores the cursor on every path, including the Exit Sub returns taken after the
            ' wait cursor was set.
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' 値変更時のグルーピング
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub eshList_ValueChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangedEventArgs) Handles eshList.ValueChanged
        Try
            ' Re-tags the whole changed row, so the tags of the later levels include the new code.
            Me.P_fncCodeToTag(eshList, e.Position.Row)
            P_blnChangeFlg = True
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                         "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    ''' <summary>
    ''' 再表示ボタンが押されたときの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisplay.Click
        Try
            Try
                'メッセージを表示
                If (Me.P_blnChangeFlg) AndAlso _
                (G_fncMsgBox("保存されていません。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes) Then
                    ' Answering anything but Yes keeps the unsaved edits on screen.
                    Exit Sub
                End If

                '一覧初期設定
                Me.eshList.Redraw = False
                ' Reloads from the database, which drops the edits and clears the change flag.
                P_fncDisp(eshList)

            Catch ex As Exception
                MsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
            End Try
        Finally
            Me.eshList.Redraw = True
        End Try
    End Sub

    ''' <summary>
    ''' Deleteキー押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub eshList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles eshList.KeyDown

        ' These are read before the Try. The Finally below also casts sender, so this handler
        ' expects to be attached only to a SheetEx.
        Dim intRow As Integer = DirectCast(sender, TORVAVIK.Win.Controls.SheetEx).ActivePosition.Row
        Dim intRowMax As Integer = DirectCast(sender, TORVAVIK.Win.Controls.SheetEx).MaxRows - 1
        Dim rg As Range
        Dim aryRng() As Range

        Try
            '↓キー(必ず登録行を入力可能にする)
            If e.KeyCode = Keys.Down Then
                ' Acts only while no cell editor is open; during editing the Down key is left to
                ' the editor.
                If DirectCast(sender, TORVAVIK.Win.Controls.SheetEx).EditType <> EditType.None Then
                    Exit Sub
                End If
                '入力続行行の場合行追加
                If intRow = intRowMax Then
                    ' No row is added while the sheet reports an edit in progress.
                    If eshList.EditState Then
                        Exit Sub
                    End If

                    DirectCast(sender, TORVAVIK.Win.Controls.SheetEx).Redraw = False

                    'MaxRows追加
                    sender.MaxRows += 1
                    '罫線設定
                    DirectCast(sender, TORVAVIK.Win.Controls.SheetEx).Rows(sender.MaxRows - 1).SetBorder( _
                            New BorderLine(G_stcUserInfo.objSheetLineColor, BorderLineStyle.Thin), _
                             Borders.All)

                    ' An added blank row counts as a change, so closing or redisplaying asks for
                    ' confirmation.
                    P_blnChangeFlg = True
                End If
                'Deleteキー
            ElseIf e.KeyCode = Keys.Delete Then

                ' Delete clears the grouping tags of every cell in every selected block; this
                ' handler touches only the tags.
                aryRng = eshList.GetBlocks(BlocksType.All)

                If aryRng Is Nothing OrElse aryRng.Length = 0 Then
                    Exit Sub
                End If

                For Each rg In aryRng
                    'セル単位でループ
                    For cnt_col As Integer = rg.LeftColumn To rg.RightColumn
                        'タグのクリア
                        If cnt_col = LIST_COL_NO.MEMO Then Continue For
                        For cnt_row As Integer = rg.TopRow To rg.BottomRow
                            Me.eshList.Item(cnt_col, cnt_row).Tag = Nothing
                            ' Both columns of a level share one tag, so the tag of the partner
                            ' column is cleared too. Otherwise a stale tag could make LeaveCell
                            ' copy names from rows that no longer match.
                            If cnt_col Mod 2 = 0 Then
                                Me.eshList.Item(cnt_col + 1, cnt_row).Tag = Nothing
                            Else
                                Me.eshList.Item(cnt_col - 1, cnt_row).Tag = Nothing
                            End If
                        Next
                    Next
                Next
            End If
        Catch ex As Exception
            MsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally

            ' Redraw is set back on for every key, not only for the Down branch that turned it
            ' off.
            DirectCast(sender, TORVAVIK.Win.Controls.SheetEx).Redraw = True

        End Try
    End Sub

    ''' <summary>
    ''' 閉じるボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            ' FormClosing still runs, so unsaved edits prompt for confirmation before the form
            ' closes.
            Me.Close()
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                         "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    ''' <summary>
    ''' 登録ボタンが押されたときの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReg.Click

        ' Validation runs in a fixed order and stops at the first failure, with the cursor on the
        ' offending cell. The order is: level 1 presence, each level's code/name pairing and
        ' 3-character codes, gaps between levels, names per code path, duplicate joined codes or
        ' names, and clashes with the other kind's level 1 codes. Only then is the user asked to
        ' confirm and the replace-all save run.
        Try
            '整列している場合、キャンセル
            Me.eshList.ClearSortString()

            ' Index of the first empty level in the gap check.
            Dim intCheckNO As Integer                               '位置
            Dim lstTemp As List(Of String)                          'データ入れ物
            ' New on a structure leaves its StringBuilder fields Nothing; Clear in the row loop
            ' allocates them before any Append.
            Dim rcInfo As New PlaceInfo
            Dim rcTmp As PlaceInfo
            Dim i_row As Integer, i_col As Integer, j_row As Integer, j_col As Integer


            '登録
            Dim strMsg As String = ""

            'ステータス表示をクリア
            G_fncSetStatusLabel(strMsg)

            ' Level 1 codes already stored for the other kind.
            Dim lstMst As List(Of String)

            '-------------------------------
            'メッセージに設定するシート名称
            Dim strFormName As String

            'メッセージ用カーソル位置の初期化
            Dim posCursor As Position

            'コード入力必須チェック
            For i_row = 0 To Me.eshList.MaxRows - 1
                '一行でもデータが存在する
                If eshList.Item(LIST_COL_NO.PLACE1_CD, i_row).Text.CompareTo(String.Empty) = 0 AndAlso _
                   eshList.Item(LIST_COL_NO.PLACE1_NM, i_row).Text.CompareTo(String.Empty) = 0 Then
                    ' Level 1 needs both code and name. A row with neither is skipped here; the gap
                    ' check below refuses it when a lower level is filled.
                    Continue For
                ElseIf eshList.Item(LIST_COL_NO.PLACE1_CD, i_row).Text.CompareTo(String.Empty) = 0 AndAlso _
                       Not eshList.Item(LIST_COL_NO.PLACE1_NM, i_row).Text.CompareTo(String.Empty) = 0 Then
                    ' Redraw is turned back on before each message so the grid is painted when the
                    ' cursor moves to the error cell.
                    Me.eshList.Redraw = True
                    ' The message names the column through its header text, e.g. "場所1コード".
                    strMsg = Me.eshList.ColumnHeaders(LIST_COL_NO.PLACE1_CD, 0).Value & "を入力してください。"
                    G_fncMsgBox(strMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
                    posCursor = New Position(LIST_COL_NO.PLACE1_CD, i_row)
                    Me.eshList.ActivePosition = posCursor
                    Me.eshList.Focus()
                    Exit Sub
                ElseIf Not eshList.Item(LIST_COL_NO.PLACE1_CD, i_row).Text.CompareTo(String.Empty) = 0 AndAlso _
                           eshList.Item(LIST_COL_NO.PLACE1_NM, i_row).Text.CompareTo(String.Empty) = 0 Then
                    Me.eshList.Redraw = True
                    strMsg = Me.eshList.ColumnHeaders(LIST_COL_NO.PLACE1_NM, 0).Value & "を入力してください。"
                    G_fncMsgBox(strMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
                    posCursor = New Position(LIST_COL_NO.PLACE1_NM, i_row)
                    Me.eshList.ActivePosition = posCursor
                    Me.eshList.Focus()
                    Exit Sub
                End If
                ' Reached only for rows with both a level 1 code and a level 1 name. The code must
                ' be exactly 3 characters, so a stored "12" that was never padded fails here.
                If Not UtilNumber.ToInt(eshList.Item(LIST_COL_NO.PLACE1_CD, i_row).Text.Length) = 3 Then
                    Me.eshList.Redraw = True
                    strMsg = Me.eshList.ColumnHeaders(LIST_COL_NO.PLACE1_CD, 0).Value & "が誤っています。"
                    G_fncMsgBox(strMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
                    posCursor = New Position(LIST_COL_NO.PLACE1_CD, i_row)
                    Me.eshList.ActivePosition = posCursor
                    Me.eshList.Focus()
                    Exit Sub
                End If
            Next i_row

            '単独チェック
            For i_row = 0 To eshList.MaxRows - 1
                ' In this loop i_row walks the rows and j_col walks the code columns 0, 2, 4, 6
                ' and 8. Each level needs its code and name together, and the code must be 3
                ' characters.
                For j_col = 0 To 9 Step 2
                    If eshList.Item(j_col, i_row).Text.CompareTo(String.Empty) = 0 AndAlso _
                           Not eshList.Item(j_col + 1, i_row).Text.CompareTo(String.Empty) = 0 Then
                        Me.eshList.Redraw = True
                        strMsg = Me.eshList.ColumnHeaders(j_col, 0).Value & "を入力してください。"
                        G_fncMsgBox(strMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
                        posCursor = New Position(j_col, i_row)
                        Me.eshList.ActivePosition = posCursor
                        Me.eshList.Focus()
                        Exit Sub
                    ElseIf Not eshList.Item(j_col, i_row).Text.CompareTo(String.Empty) = 0 AndAlso _
                               eshList.Item(j_col + 1, i_row).Text.CompareTo(String.Empty) = 0 Then
                        Me.eshList.Redraw = True
                        strMsg = Me.eshList.ColumnHeaders(j_col + 1, 0).Value & "を入力してください。"
                        G_fncMsgBox(strMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
                        posCursor = New Position(j_col + 1, i_row)
                        Me.eshList.ActivePosition = posCursor
                        Me.eshList.Focus()
                        Exit Sub
                    End If
                    ' Empty codes are allowed; the length check applies only when a code is
                    ' present, e.g. "07" in level 3 fails.
                    If Not eshList.Item(j_col, i_row).Text.CompareTo(String.Empty) = 0 AndAlso _
                       Not UtilNumber.ToInt(eshList.Item(j_col, i_row).Text.Length) = 3 Then
                        Me.eshList.Redraw = True
                        strMsg = Me.eshList.ColumnHeaders(j_col, 0).Value & "が誤っています。"
                        G_fncMsgBox(strMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
                        posCursor = New Position(j_col, i_row)
                        Me.eshList.ActivePosition = posCursor
                        Me.eshList.Focus()
                        Exit Sub
                    End If
                Next j_col
            Next i_row

            '行重複チェック(明細)
            lstTemp = New List(Of String) '初期化
            ' lstTemp is refilled for each row with its five codes in level order.
            For i_row = 0 To Me.eshList.MaxRows - 1
                lstTemp.Clear()
                ' A row with a lower level but no level 1 is checked below, so it is not lost on save.
                If eshList.Item(LIST_COL_NO.PLACE1_CD, i_row).Text.CompareTo(String.Empty) = 0 AndAlso _
                   eshList.Item(LIST_COL_NO.PLACE1_NM, i_row).Text.CompareTo(String.Empty) = 0 AndAlso _
                   (eshList.Item(2, i_row).Text & eshList.Item(4, i_row).Text & eshList.Item(6, i_row).Text & eshList.Item(8, i_row).Text).CompareTo(String.Empty) = 0 Then
                    Continue For
                End If
                For j_col = 0 To 9 Step 2
                    lstTemp.Add(eshList.Item(j_col, i_row).Text)
                Next j_col

                ' Finds the first empty level, and every level after it must also be empty.
                ' Example: codes "001", "", "", "004", "" give intCheckNO 1; the scan meets "004"
                ' at index 3, and the cursor goes to column (3 - 1) * 2 = 4, the empty level 3
                ' code just before it.
                intCheckNO = lstTemp.IndexOf(String.Empty)
                ' All five levels filled means there is no gap.
                If intCheckNO < 0 Then Continue For

                '同一行にデータが複数存在するかチェック
                For i_col = intCheckNO To lstTemp.Count - 1
                    If Not lstTemp(i_col).CompareTo(String.Empty) = 0 Then
                        Me.eshList.Redraw = True
                        strMsg = Me.eshList.ColumnHeaders((i_col - 1) * 2, 0).Value & "を入力してください。"
                        G_fncMsgBox(strMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
                        posCursor = New Position((i_col - 1) * 2, i_row)
                        Me.eshList.ActivePosition = posCursor
                        Me.eshList.Focus()
                        Exit Sub
                    End If
                Next i_col
            Next i_row

            '重複チェック
            For i_row = 0 To eshList.MaxRows - 1
                ' Tags are rebuilt for every row with level 1 data, so the comparison below uses
                ' the current codes and not tags left over from earlier edits.
                If eshList.Item(LIST_COL_NO.PLACE1_CD, i_row).Text.CompareTo(String.Empty) = 0 AndAlso _
                   eshList.Item(LIST_COL_NO.PLACE1_NM, i_row).Text.CompareTo(String.Empty) = 0 Then
                    Continue For
                Else
                    Call P_fncCodeToTag(eshList, i_row)
                End If
            Next
            For i_row = 0 To eshList.MaxRows - 1
                If eshList.Item(LIST_COL_NO.PLACE1_CD, i_row).Text.CompareTo(String.Empty) = 0 AndAlso _
                   eshList.Item(LIST_COL_NO.PLACE1_NM, i_row).Text.CompareTo(String.Empty) = 0 Then
                    Continue For
                Else
                    ' j_row starts at i_row, so a row is also compared with itself, which never
                    ' fails because its names equal themselves.
                    For j_row = i_row To eshList.MaxRows - 1
                        If eshList.Item(LIST_COL_NO.PLACE1_CD, j_row).Text.CompareTo(String.Empty) = 0 AndAlso _
                           eshList.Item(LIST_COL_NO.PLACE1_NM, j_row).Text.CompareTo(String.Empty) = 0 Then
                            Continue For
                        Else
                            For cnt As Integer = 0 To 9 Step 2
                                ' Equal tags at column cnt mean both rows share the same codes
                                ' from level 1 through that level, and they must then carry the
                                ' same name there. Example: rows with "001 A" and "001 B" share
                                ' tag "001" at column 0, so the second row's name column is
                                ' reported.
                                If eshList.Item(cnt, i_row).Tag.ToString.CompareTo(eshList.Item(cnt, j_row).Tag.ToString) = 0 AndAlso _
                                   eshList.Item(cnt + 1, i_row).Text <> eshList.Item(cnt + 1, j_row).Text Then
                                    Me.eshList.Redraw = True
                                    strMsg = eshList.ColumnHeaders(cnt, 0).Value & "が一致していない為、" & "登録できません。" & vbCrLf & _
                                                    "（" & (i_row + 1) & "行目と" & (j_row + 1) & "行目）"
                                    G_fncMsgBox(strMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
                                    posCursor = New Position(cnt + 1, j_row)
                                    Me.eshList.ActivePosition = posCursor
                                    Me.eshList.Focus()
                                    Exit Sub
                                End If
                            Next
                        End If
                    Next
                End If
            Next
            '構造体に代入
            For i_row = 0 To eshList.MaxRows - 1
                ' Rows without both a level 1 code and a level 1 name get a cleared PlaceInfo with
                ' blnExists False. Every row's Tag is overwritten here, replacing any PlaceInfo
                ' from an earlier attempt.
                rcInfo.Clear()
                If eshList.Item(LIST_COL_NO.PLACE1_CD, i_row).Text.CompareTo(String.Empty) <> 0 AndAlso _
                   eshList.Item(LIST_COL_NO.PLACE1_NM, i_row).Text.CompareTo(String.Empty) <> 0 Then
                    For j_col = 0 To 9 Step 2
                        If eshList.Item(j_col, i_row).Text.CompareTo(String.Empty) <> 0 Then
                            ' Example: levels "001"/"A" and "002"/"B" give the code "001002" and
                            ' the name " A B"; empty levels are left out entirely.
                            rcInfo.sblPlaceCd.Append(eshList.Item(j_col, i_row).Text)
                            rcInfo.sblPlaceNm.Append(" ").Append(Me.eshList.Item(j_col + 1, i_row).Text)
                        End If
                    Next j_col
                    rcInfo.blnExists = True
                End If
                ' P_fncInsert reads exactly these row tags, so this loop must run before the save.
                Me.eshList.Rows(i_row).Tag = rcInfo
            Next i_row
            '名称重複チェック
            For i_row = 0 To eshList.MaxRows - 1
                rcInfo.Clear()
                ' The PlaceInfo stored just above for row i_row.
                rcTmp = CType(Me.eshList.Rows(i_row).Tag, PlaceInfo)
                '【重複チェック】
                'データが存在しない行はスキップ
                If Not rcTmp.blnExists Then Continue For
                ' Each pair of filled rows is compared once, with j_row always after i_row.
                For j_row = i_row + 1 To eshList.MaxRows - 1
                    '【重複チェック】
                    'データが存在しない行はスキップ
                    If Not CType(Me.eshList.Rows(j_row).Tag, PlaceInfo).blnExists Then Continue For
                    'コード重複チェック
                    If rcTmp.sblPlaceCd.ToString.CompareTo(CType(Me.eshList.Rows(j_row).Tag, PlaceInfo).sblPlaceCd.ToString) = 0 Then
                        ' Equal joined codes would insert the same PLACE_CD twice for this kind.
                        Me.eshList.Redraw = True
                        strMsg = "コードが重複している為、登録できません。" & vbCrLf & _
                             "（" & CStr(i_row + 1) & "行目と" & CStr(j_row + 1) & "行目）"
                        G_fncMsgBox(strMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
                        posCursor = New Position(0, j_row)
                        Me.eshList.ActivePosition = posCursor
                        Me.eshList.Focus()
                        Exit Sub
                    ElseIf rcTmp.sblPlaceCd.ToString.CompareTo(CType(Me.eshList.Rows(j_row).Tag, PlaceInfo).sblPlaceCd.ToString) <> 0 AndAlso _
                    rcTmp.sblPlaceNm.ToString.CompareTo(CType(Me.eshList.Rows(j_row).Tag, PlaceInfo).sblPlaceNm.ToString) = 0 Then
                        ' Rows with different codes but identical joined names, e.g. " A B" on
                        ' both, are refused too.
                        Me.eshList.Redraw = True
                        strMsg = "名称が重複している為、登録できません。" & vbCrLf & _
                             "（" & CStr(i_row + 1) & "行目と" & CStr(j_row + 1) & "行目）"
                        G_fncMsgBox(strMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
                        posCursor = New Position(0, j_row)
                        Me.eshList.ActivePosition = posCursor
                        Me.eshList.Focus()
                        Exit Sub
                    End If
                Next j_row
            Next

            ' P_fncGetMstCode reads the opposite KIND_ID, so this list holds the other kind's
            ' level 1 codes.
            lstMst = Me.P_fncGetMstCode("PLACE1_CD")

            If lstMst.Count > 0 Then
                ' The message names the other kind: a PLACE_IN form clashes with 使用場所 codes, which
                ' matches the title Load gives PLACE_OUT forms.
                If Me.P_enmFormType = FORM_TYPE.PLACE_IN Then
                    strFormName = "使用場所"
                Else
                    strFormName = "保管場所"
                End If
                For Cnt As Integer = 0 To Me.eshList.MaxRows - 1
                    '【整合性チェック】
                    'データが存在しない行はスキップ
                    If eshList.Item(LIST_COL_NO.PLACE1_CD, Cnt).Text.CompareTo(String.Empty) = 0 AndAlso _
                       eshList.Item(LIST_COL_NO.PLACE1_NM, Cnt).Text.CompareTo(String.Empty) = 0 Then
                        Continue For
                    End If

                    ' Refuses a row whose level 1 code already exists under the other kind, e.g.
                    ' "001" here when the other kind also has the level 1 code "001".
                    If lstMst.IndexOf(eshList.Item(LIST_COL_NO.PLACE1_CD, Cnt).Text) > -1 Then
                        Me.eshList.Redraw = True
                        strMsg = strFormName & "で使用されている為、登録できません。" & vbCrLf & "（" & CStr(Cnt + 1) & "行目）"
                        G_fncMsgBox(strMsg, MsgBoxStyle.Exclamation, My.Application.Info.Title)
                        posCursor = New Position(0, Cnt)
                        Me.eshList.ActivePosition = posCursor
                        Me.eshList.Focus()
                        Exit Sub
                    End If
                Next
            End If

            '-------------------------------

            '-------------------------------
            '登録確認メッセージ
            If (G_fncMsgBox("登録します。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Application.Info.Title) <> MsgBoxResult.Yes) Then
                ' Declining leaves the grid and its row tags as they are; nothing is written.
                Exit Sub
            End If

            '-------------------------------
            '更新開始

            Me.Cursor = Cursors.WaitCursor

            'トランザクション開始
            G_objDbClient.BeginTransaction()

            ' The delete and all inserts run inside the transaction begun just above, so a failure
            ' in any insert also rolls back the delete, and the stored rows stay as they were.
            Try

                '更新
                If Not Me.P_fncInsert(eshList) Then
                    ' P_fncInsert returns True or throws; a False result is still turned into an
                    ' exception so it takes the rollback path.
                    Throw New ApplicationException("更新エラー")
                End If

                'コミット
                G_objDbClient.Commit()

                '登録完了メッセージ
                G_fncMsgBox("登録しました。", MsgBoxStyle.Information, My.Application.Info.Title)

                'フォームデータ再表示
                Me.eshList.Redraw = False
                ' The redisplay reloads from the database, re-tags the rows and clears
                ' P_blnChangeFlg.
                P_fncDisp(eshList)

            Catch ex As Exception
                'ロールバック
                G_objDbClient.Rollback()
                ' Rethrown after the rollback so that the outer Catch shows the error; the grid
                ' keeps the user's edits for another attempt.
                Throw
            Finally
            End Try
            '更新終了
            '-------------------------------
        Catch ex As Exception
            ' Reports both validation-time errors and rethrown save errors.
            MsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                        "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)

        Finally
            ' Restores drawing and the cursor on every path, including the early Exit Sub returns
            ' after a validation message.
            Me.eshList.Redraw = True
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' 「Excel出力」ボタンがクリックされた後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnExcelOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcelOutput.Click
        Try
            Try
                'カーソルを砂時計にする
                Me.Cursor = Cursors.WaitCursor

                Me.eshList.Redraw = False

                ' Redraw is on only for the export call and off again after it; the outer Finally
                ' turns it back on.
                Me.eshList.Redraw = True
                'ワークブック出力
                G_fncExcelOutput(Me.eshList, Me.P_fncGetMasterExcelName())

                Me.eshList.Redraw = False

            Catch ex As Exception
                G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                             "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
            End Try
        Finally
            Me.eshList.Redraw = True
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' 「バーコード」ボタンがクリックされた後の処理
    ''' </summary>
    ''' <remarks>2009/09/08</remarks>
    Private Sub btnOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutput.Click

        Dim rngBlocks() As Range
        Dim lstRowCode As List(Of String)
        Dim intCnt As Integer
        Dim intCol As Integer
        Dim sblRowCode As StringBuilder
        Dim rngTmp As Range


        Try
            '入力行が正常にＤＢへ登録できているか？
            If Me.P_blnChangeFlg Then
                ' With unsaved edits, the barcode output goes on only if the message box returns
                ' Yes.
                If G_fncMsgBox("入力中の為、実行できません。登録後、再度実行してください。", MsgBoxStyle.Exclamation, My.Application.Info.Title) <> MsgBoxResult.Yes Then Exit Sub
            End If

            '選択範囲を取得
            rngBlocks = eshList.GetBlocks(BlocksType.Data)
            ' One entry per output row, each being that row's joined codes.
            lstRowCode = New List(Of String)
            sblRowCode = New StringBuilder

            ' With no selected block, every row with a level 1 code is used; with a selection,
            ' only the selected rows that have both a level 1 code and a level 1 name are used.
            If rngBlocks Is Nothing OrElse rngBlocks.Length = 0 Then
                For intCnt = 0 To eshList.MaxRows - 1
                    'データが存在しない行はスキップ
                    If eshList.Item(LIST_COL_NO.PLACE1_CD, intCnt).Text.CompareTo(String.Empty) = 0 Then
                        Continue For
                    End If

                    ' The builder is emptied for each row. An entry joins the row's non-empty
                    ' codes, e.g. "001" and "002" give "001002", the same form as PLACE_CD.
                    sblRowCode.Remove(0, sblRowCode.Length)
                    For intCol = 0 To 9 Step 2
                        If Me.eshList.Item(intCol, intCnt).Text.CompareTo(String.Empty) = 0 Then
                            Continue For
                        End If
                        sblRowCode.Append(Me.eshList.Item(intCol, intCnt).Text)
                    Next intCol
                    '代入
                    lstRowCode.Add(sblRowCode.ToString)
                Next intCnt
            Else
                For Each rngTmp In rngBlocks

                    For intCnt = rngTmp.TopRow To rngTmp.BottomRow
                        'データが存在しない行はスキップ
                        If Me.eshList.Item(LIST_COL_NO.PLACE1_CD, intCnt).Text.CompareTo(String.Empty) = 0 OrElse _
                                Me.eshList.Item(LIST_COL_NO.PLACE1_NM, intCnt).Text.CompareTo(String.Empty) = 0 Then
                        Else
                            sblRowCode.Remove(0, sblRowCode.Length)
                            For intCol = 0 To 9 Step 2 '5列分
                                If Me.eshList.Item(intCol, intCnt).Text.CompareTo(String.Empty) = 0 Then
                                    Continue For
                                End If
                                sblRowCode.Append(Me.eshList.Item(intCol, intCnt).Text)
                            Next intCol
                            '代入
                            lstRowCode.Add(sblRowCode.ToString)
                        End If

                    Next intCnt
                Next
            End If

            ' Nothing to print, e.g. a selection of only empty rows.
            If lstRowCode.Count = 0 Then
                G_fncMsgBox(Me.btnOutput.Text & "データが存在しません。", MsgBoxStyle.Exclamation, My.Application.Info.Title)
                Exit Sub
            End If

            Using frmRPT000 As New EvviRio.frmRPT000
                With frmRPT000
                    ' The caption is the form title without "マスタメンテナンス", and the form type is
                    ' passed as a byte with the collected codes last.
                    Call .F_fncShow(Me, String.Concat("バーコード出力（", Me.Text.Replace("マスタメンテナンス", ""), "）"), _
                                        "", "", "", "", "", CByte(Me.P_enmFormType), 0, 0, 0, 0, lstRowCode)
                End With
            End Using

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                         "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    ''' <summary>
    ''' シートの書式設定
    ''' </summary>
    ''' <param name="eshSheet">対象シート</param>
    ''' <returns>True:設定成功</returns>
    ''' <remarks></remarks>
    Private Function P_fncSheetFormat(ByRef eshSheet As TORVAVIK.Win.Controls.SheetEx) As Boolean

        Dim aryIndex() As Integer

        Try

            aryIndex = New Integer() {12}
            eshSheet.ShortCuts.Add(Keys.Enter, aryIndex)

            'コピー用にセルを追加
            eshSheet.AllowClipboard = True '追加

            '行列数設定
            eshSheet.MaxColumns = LIST_COL_NO.MEMO + 1
            ' The grid starts with 50 rows; P_fncDisp resets the count and pads it again on each
            ' load.
            eshSheet.MaxRows = LIST_COL_NO.MAX_ROW

            '書式設定
            eshSheet.Font = New Font("ＭＳ ゴシック", 9)
            eshSheet.ForeColor = Drawing.Color.Black
            eshSheet.DisabledForeColor = Drawing.Color.Black

            ' Column sorting is allowed, and btnReg_Click clears any sort before it validates.
            eshSheet.AutoSort = True

            eshSheet.HighlightEditText = True

            eshSheet.RowHeaders.Visible = True

            eshSheet.ColumnHeaders.AllowResize = True

            eshSheet.RowHeaders.HighLight = True
            eshSheet.AutoExtendLastColumn = True

            '行ヘッダーにフォーム指定
            eshSheet.RowHeaders.Font = New Font("ＭＳ ゴシック", 9)
            eshSheet.ColumnHeaders.Font = New Font("ＭＳ ゴシック", 9)

            ' Level number used in the header text, 1 to 5.
            Dim i As Integer = 1

            'セル配置、幅、未入力項目がある場合の色、文字数
            For j As Integer = 0 To 9 Step 2
                ' Each level gets a code column 80 wide and a name column 100 wide, titled with
                ' the level number, e.g. "場所1コード" and "場所1名称".
                eshList.SetColumn(j, "場所" + i.ToString + "コード", 80, Nothing, False)
                eshList.SetColumn(j + 1, "場所" + i.ToString + "名称", 100, Nothing, False)
                ' Code editors take 3 characters with IME disabled, which is the MaxLength
                ' LeaveCell pads to. Name editors take 20 characters with Hiragana input.
                eshList.SetTextEditor(j, 3, System.Windows.Forms.ImeMode.Disable, True)
                eshList.SetTextEditor(j + 1, 20, System.Windows.Forms.ImeMode.Hiragana, False)
                i += 1
            Next j
            eshList.SetColumn(LIST_COL_NO.MEMO, "備考", 0, Nothing, False)
            eshList.SetTextEditor(LIST_COL_NO.MEMO, 100, System.Windows.Forms.ImeMode.Hiragana, False)

            '必須列背景色設定
            eshSheet.Columns(LIST_COL_NO.PLACE1_CD).BackColor = G_stcUserInfo.objSheetNeedColor
            ' Only the level 1 columns get the required colour, matching btnReg_Click's rule that
            ' level 1 code and name are mandatory.
            eshSheet.Columns(LIST_COL_NO.PLACE1_CD).DisabledBackColor = G_stcUserInfo.objSheetNeedColor
            eshSheet.Columns(LIST_COL_NO.PLACE1_NM).BackColor = G_stcUserInfo.objSheetNeedColor
            eshSheet.Columns(LIST_COL_NO.PLACE1_NM).DisabledBackColor = G_stcUserInfo.objSheetNeedColor
            '罫線
            eshSheet.SetBorder(New Range("*:*"), New BorderLine(G_stcUserInfo.objSheetLineColor, BorderLineStyle.Thin), Borders.All)
            ' Returns True on success; any failure is rethrown to Load's handler.
            Return True

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' 表示処理
    ''' </summary>
    ''' <param name="eshSheet">対象シート</param>
    ''' <param name="blnMsg">メッセージフラグ</param>
    ''' <returns>True:表示成功</returns>
    ''' <remarks></remarks>
    Private Function P_fncDisp(ByRef eshSheet As TORVAVIK.Win.Controls.SheetEx, Optional ByVal blnMsg As Boolean = True) As Boolean

        Dim sql As StringBuilder
        Dim i As Integer
        Try
            sql = New StringBuilder

            ' Builds SELECT PLACE1_CD, PLACE1_NM through PLACE5_NM, then MEMO for the form's
            ' KIND_ID, in the same order as the grid's 11 columns that G_fncSqlToSheet fills.
            sql.Append(Chr(13) & Chr(10)).Append("SELECT ")

            For i = 1 To D_COUNT
                If i > 1 Then
                    sql.Append(",")
                End If
                sql.Append(String.Format(" BMT072.PLACE{0}_CD ", i.ToString()))
                sql.Append(String.Format(",BMT072.PLACE{0}_NM ", i.ToString()))
            Next
            sql.Append(" ,BMT072.MEMO ")
            sql.Append(" FROM   BMT072 ")
            sql.Append(" WHERE BMT072.KIND_ID = ").Append(CInt(Me.P_enmFormType))
            ' Ordered by the joined code PLACE_CD, so child levels follow their parent level.
            sql.Append(" ORDER BY PLACE_CD")

            '行をクリア
            eshSheet.MaxRows = 0

            ' The row count is reset to 0 and the data source detached before filling, so no old
            ' rows or tags survive a redisplay.
            eshSheet.DataSource = Nothing

            ' blnMsg is passed through and defaults to True.
            Call G_fncSqlToSheet(sql.ToString(), eshSheet, blnMsg, -1, -1)

            'グルーピング
            For intCnt As Integer = 0 To Me.eshList.MaxRows - 1
                ' Tags are built for every loaded row, so LeaveCell and the save checks can group
                ' them at once.
                Call P_fncCodeToTag(eshList, intCnt)
            Next intCnt

            'データが 50 行未満なら 50 行にする
            If eshSheet.MaxRows < LIST_COL_NO.MAX_ROW Then
                ' Example: 12 loaded rows become 50, while 60 loaded rows stay 60.
                eshSheet.MaxRows = LIST_COL_NO.MAX_ROW
            End If

            '罫線
            eshSheet.SetBorder(New Range("*:*"), New BorderLine(G_stcUserInfo.objSheetLineColor, BorderLineStyle.Thin), Borders.All)
            'カーソル位置の初期化
            If eshSheet.MaxRows > 0 AndAlso eshSheet.MaxColumns > 0 Then
                ' Places the cursor on the first cell whenever the sheet has any cells.
                eshSheet.ActivePosition = New Position(0, 0)
            End If

            ' Snapshot for the first active cell, so LeaveCell compares against the loaded
            ' content.
            Me.P_strNoTmp = Me.eshList.ActiveCell.Text & Me.eshList.ActiveCell.Value

            ' The freshly loaded grid counts as unchanged.
            Me.P_blnChangeFlg = False

            Return True
        Catch ex As Exception
            Throw
        Finally
            ' Always turns Redraw on, so callers that set it False before calling get it back on
            ' even when the load throws.
            eshSheet.Redraw = True
        End Try
    End Function

    ''' <summary>
    ''' データ挿入
    ''' </summary>
    ''' <param name="eshSheet"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function P_fncInsert(ByVal eshSheet As TORVAVIK.Win.Controls.SheetEx) As Boolean

        Dim sql As StringBuilder
        Dim rcTmp As PlaceInfo
        Dim i_row As Integer, i_col As Integer, j_col As Integer

        ' Replace-all save: every BMT072 row of this KIND_ID is deleted, then one row is inserted
        ' per grid row whose Tag PlaceInfo has blnExists set. The caller must have built those
        ' tags and opened the transaction.
        Try

            '既存データを削除
            Call Me.P_fncDelete()

            sql = New StringBuilder
            rcTmp = New PlaceInfo


            For i_row = 0 To eshSheet.MaxRows - 1

                ' Reads the PlaceInfo that btnReg_Click stored; the per-level codes and names
                ' below come from the cells themselves.
                rcTmp = CType(eshSheet.Rows(i_row).Tag, PlaceInfo)

                'データが存在する行のみ処理
                If Not rcTmp.blnExists Then Continue For

                ' The builder is emptied and reused for each statement.
                sql.Remove(0, sql.Length)

                sql.Append(Chr(13) & Chr(10)).Append("INSERT INTO BMT072")

                sql.Append(Chr(13) & Chr(10)).Append("( ")
                sql.Append(Chr(13) & Chr(10)).Append("     [PLACE_CD]")       'コード
                sql.Append(Chr(13) & Chr(10)).Append("    ,[DEL_FLG]")        '削除フラグ
                sql.Append(Chr(13) & Chr(10)).Append("    ,[DEL_DT]")         '削除日時
                sql.Append(Chr(13) & Chr(10)).Append("    ,[UPDT_DT]")        '更新日時
                sql.Append(Chr(13) & Chr(10)).Append("    ,[UPDT_USER]")      '更新者
                sql.Append(Chr(13) & Chr(10)).Append("    ,[ISRT_DT]")        '作成日時
                sql.Append(Chr(13) & Chr(10)).Append("    ,[ISRT_USER]")      '作成者
                sql.Append(Chr(13) & Chr(10)).Append("    ,[KIND_ID]")        '種類ID
                sql.Append(Chr(13) & Chr(10)).Append("    ,[PLACE_NM]")       '名称              
                For i_col = 1 To D_COUNT
                    sql.Append(Chr(13) & Chr(10)).Append("    ,").Append(String.Format("[PLACE{0}_CD]", i_col.ToString()))
                    sql.Append(Chr(13) & Chr(10)).Append("    ,").Append(String.Format("[PLACE{0}_NM]", i_col.ToString()))
                Next

                sql.Append(Chr(13) & Chr(10)).Append("    ,[OUT_ORDER]")      '表示順
                sql.Append(Chr(13) & Chr(10)).Append("    ,[MEMO]")           '備考
                sql.Append(Chr(13) & Chr(10)).Append(")")

                sql.Append(Chr(13) & Chr(10)).Append("VALUES")

                sql.Append(Chr(13) & Chr(10)).Append("( ")
                ' PLACE_CD is the joined code, e.g. "001002"; the values follow the same order as
                ' the column list above.
                sql.Append(Chr(13) & Chr(10)).Append("     ").Append(UtilString.ToSql(rcTmp.sblPlaceCd.ToString, SqlStringMember.Normal))              'PLACE_CD
                sql.Append(Chr(13) & Chr(10)).Append("    ,0 ")                                                                 'DEL_FLG
                sql.Append(Chr(13) & Chr(10)).Append("    ,NULL ")                                                              'DEL_DT
                sql.Append(Chr(13) & Chr(10)).Append("    ,NOW()")                                                              'UPDT_DT
                sql.Append(Chr(13) & Chr(10)).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd))                 'UPDT_USER
                sql.Append(Chr(13) & Chr(10)).Append("    ,NOW()")                                                              'ISRT_DT
                sql.Append(Chr(13) & Chr(10)).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd))                 'ISRT_USER
                sql.Append(Chr(13) & Chr(10)).Append("    ,").Append(CInt(Me.P_enmFormType))                                    'KIND_ID
                ' Substring(1) removes the space that precedes the first name, so " A B" is saved
                ' as "A B".
                sql.Append(Chr(13) & Chr(10)).Append("    ,").Append(UtilString.ToSql(rcTmp.sblPlaceNm.ToString.Substring(1), SqlStringMember.Normal))  'PLACE_NM
                ' Each level writes its cell text, empty levels included, as PLACEn_CD and
                ' PLACEn_NM.
                For j_col = 0 To 9 Step 2
                    sql.Append(Chr(13) & Chr(10)).Append("    ,").Append(UtilString.ToSql(Me.eshList.Item(j_col, i_row).Text, SqlStringMember.Normal))                                'PLACEn_CD
                    sql.Append(Chr(13) & Chr(10)).Append("    ,").Append(UtilString.ToSql(Me.eshList.Item(j_col + 1, i_row).Text, SqlStringMember.Normal))                            'PLACEn_NM
                Next j_col

                ' OUT_ORDER is written as 0 for every row.
                sql.Append(Chr(13) & Chr(10)).Append("    ,0")                                                                  'OUT_ORDER
                ' MEMO comes from the last column, LIST_COL_NO.MEMO.
                sql.Append(Chr(13) & Chr(10)).Append("    ,").Append(UtilString.ToSql(Me.eshList.Item(Me.eshList.MaxColumns - 1, i_row).Text)) 'MEMO
                sql.Append(Chr(13) & Chr(10)).Append(")")

                ' Runs on G_objDbClient inside the caller's transaction; a failure propagates to
                ' btnReg_Click's rollback.
                G_objDbClient.ExecuteNonQuery(sql.ToString)

            Next

            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' データを削除
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function P_fncDelete() As Boolean

        Try

            Dim sql As New StringBuilder

            ' Removes only the rows of this kind; rows of the other kind stay.
            sql.Append(Chr(13) & Chr(10)).Append("DELETE FROM BMT072")
            sql.Append(Chr(13) & Chr(10)).Append("WHERE BMT072.KIND_ID = ").Append(CInt(Me.P_enmFormType))

            G_objDbClient.ExecuteNonQuery(sql.ToString)

            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' RowHeadersをダブルクリックされたときの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' [2009/03/17] 複数画面対応に伴う修正
    ''' </remarks>
    Private Sub eshListRowHeaders_HeadersClick(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs)

        ' The new row goes directly below the double-clicked one.
        Dim intRowCnt As Integer = e.Row + 1

        Try
            ' Acts only in normal view mode and only for a real row; a negative row index returns
            ' at once.
            If Me.eshList.ViewMode <> GrapeCity.Win.ElTabelle.ViewMode.Normal Then Exit Sub

            'ガイド時は処理を行わない
            If e.Row < 0 Then Exit Sub

            '一覧初期設定
            Me.eshList.Redraw = False

            '行追加
            Me.eshList.InsertRow(intRowCnt, False)

            '行コード等もコピー
            Me.eshList.Copy(New Range(0, e.Row, LIST_COL_NO.MEMO, e.Row), New Position(0, intRowCnt), GrapeCity.Win.ElTabelle.DataTransferMode.InputData)

            '変更されたフラグを立てる
            Me.P_blnChangeFlg = True

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                         "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            ' Redraw is restored whatever happened during the insert and copy.
            Me.eshList.Redraw = True
        End Try

    End Sub

    ''' <summary>
    ''' レポートオブジェクト返し
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function G_fncGetReport() As Object
        Try
            ' Returns a new rptREG161 instance on each call.
            Return New rptREG161
        Catch ex As Exception
            G_fncGetReport = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' 同じ値を持つ列をグルーピング
    ''' </summary>
    ''' <param name="eshList"></param>
    ''' <param name="intTargetRow"></param>
    ''' <returns></returns>
    ''' <remarks>[2009/03/17] 複数画面対応に伴う修正</remarks>
    Private Function P_fncCodeToTag(ByRef eshList As SheetEx, ByVal intTargetRow As Integer) As Boolean
        Dim Cnt_Col As Integer
        Dim strTmp As String = String.Empty
        Try
            ' Builds a cumulative key from left to right: a filled code is appended as it is, an
            ' empty one as three backslash characters, and both columns of each level get the key
            ' so far. Example: codes "001", "", "003" give the tags "001", "001\\\" and
            ' "001\\\003" for levels 1 to 3.
            For Cnt_Col = 0 To 9 Step 2
                strTmp += IIf(eshList.Item(Cnt_Col, intTargetRow).Text.CompareTo(String.Empty) = 0, "\".PadLeft(3, "\"c), eshList.Item(Cnt_Col, intTargetRow).Text)
                eshList.Item(Cnt_Col, intTargetRow).Tag = strTmp
                eshList.Item(Cnt_Col + 1, intTargetRow).Tag = strTmp
            Next
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>	
    ''' 保管場所/使用場所のﾏｽﾀを取得	
    ''' </summary>
    ''' <returns></returns>
    ''' <history>
    '''  2009.04.08 新規作成
    ''' </history>
    Private Function P_fncGetMstCode(ByVal strFildNm As String) As List(Of String)

        Dim intKindID As Integer
        Dim lstMst As New List(Of String)
        Dim sql As StringBuilder
        Dim drRow As System.Data.Common.DbDataReader

        Try
            '種類ＩＤ設定
            If Me.P_enmFormType = FORM_TYPE.PLACE_IN Then
                intKindID = FORM_TYPE.PLACE_OUT
            Else
                intKindID = FORM_TYPE.PLACE_IN
            End If

            sql = New StringBuilder

            sql.Append(Chr(13) & Chr(10)).Append("SELECT")
            ' strFildNm is placed into the SQL text as a column name and aliased CODE_VALUE.
            sql.Append(Chr(13) & Chr(10)).Append("      ").Append(strFildNm).Append(" AS CODE_VALUE")
            sql.Append(Chr(13) & Chr(10)).Append("FROM BMT072")
            sql.Append(Chr(13) & Chr(10)).Append("WHERE KIND_ID = ").Append(intKindID)

            drRow = G_objDbClient.ExecuteReader(sql.ToString)

            ' Using disposes the reader when reading ends or throws.
            Using drRow
                While drRow.Read

                    '*******************************************************
                    'コード値を追加
                    lstMst.Add(drRow.Item("CODE_VALUE").ToString)

                    '*******************************************************

                End While
            End Using

            ' The list may be empty; btnReg_Click then skips the check against the other kind.
            Return lstMst

        Catch ex As Exception
            Throw
        End Try

    End Function

End Class
