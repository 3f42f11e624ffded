' Lets the user choose and order the equipment-ledger fields to export, then writes the matching
' records to an Excel workbook. Two sheets share the LIST_COL_NO layout. eshListBase holds every
' PRINT_PATTERN item read from SAT001, and eshListOutPut holds the chosen ones. A base row is
' disabled while its CODE sits in the output list, and the add, remove and double-click handlers
' keep that pairing in step. On export, P_fncGetSql turns the output rows' field names into a
' query, and F_fncExcelOut writes one Excel column per output row, drawing borders and page breaks
' between key groups. P_fncSetPrintPattern then stores the selection so that P_fncClear rebuilds
' it on the next load; most handlers switch sheet Redraw off and restore it in Finally, reporting
' exceptions in a message box.
Public Partial Class frmRPT161
    ''' <summary>リスト項目 列</summary>
    Private Enum LIST_COL_NO
        ''' <summary>
        ''' Column indices used by both sheets. COL_HEADER through OUT_ORDER follow the order of the
        ''' aliases that P_fncClear selects, and btnListUpAll_Click writes columns 0 to 5 in this
        ''' order. MAX_COL, with the value 6, is the column count given to MaxColumns in
        ''' P_fncSheetFormat.
        ''' </summary>
        COL_HEADER = 0
        CODE
        FILD_NM
        WIDTH
        DEL_FLG
        OUT_ORDER
        MAX_COL
    End Enum
    ''' <summary>
    ''' フォームClosedイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmRPT161_FormClosed( _
        ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) _
        Handles Me.FormClosed
        ' Closing is followed by Dispose, so the form cannot be shown again after btnClose_Click
        ' closes it. Any failure is shown in a message box rather than propagated.
        Try
            Me.Dispose()

        Catch ex As Exception
            ' This is the error message format used throughout: the form caption, then the
            ' exception text on a second line, with the application title as the box caption.
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, _
                        vbCritical, My.Application.Info.Title)
        End Try
    End Sub
    ''' <summary>
    ''' フォームLoadイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmRPT161_Load( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Passes icoEqCategory and its Tag as the only filled control group. The other five
            ' groups are passed as Nothing with the same trailing arguments.
            G_fncSetCombo( _
                4, _
                icoEqCategory, icoEqCategory.Tag, 1, True, _
                Nothing, "", 1, True, _
                Nothing, "", 1, True, _
                Nothing, "", 1, True, _
                Nothing, "", 1, True, _
                Nothing, "", 1, True)

            ' Redraw is switched off on both sheets while P_fncClear reloads them. The Finally
            ' block switches it back on even if loading throws.
            eshListBase.Redraw = False
            eshListOutPut.Redraw = False
            P_fncClear()

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, _
                        vbCritical, My.Application.Info.Title)
        Finally
            eshListBase.Redraw = True
            eshListOutPut.Redraw = True
        End Try
    End Sub

#Region "リスト操作ボタン 押下イベント"
    ''' <summary>
    ''' 追加ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAdd_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim intInsertRow As Integer = 0
        Try
            Dim aryBlock() As GrapeCity.Win.ElTabelle.Range
            Dim rngBlock As GrapeCity.Win.ElTabelle.Range
            Dim i As Integer

            ' The selection blocks are read before any row changes. Each block is a rectangular
            ' range, and every row from TopRow to BottomRow is visited.
            aryBlock = eshListBase.GetBlocks(GrapeCity.Win.ElTabelle.BlocksType.Selection)
            eshListBase.Redraw = False
            eshListOutPut.Redraw = False

            For Each rngBlock In aryBlock
                For i = rngBlock.TopRow To rngBlock.BottomRow
                    '削除フラグを見る その項目が出力されていない場合、出力する
                    intInsertRow = eshListOutPut.ActivePosition.Row + 1

                    ' A disabled base row is already in the output list, so skipping it keeps the
                    ' same item from being added twice.
                    If eshListBase.Rows(i).Enabled = False Then
                        Continue For
                    End If
                    '挿入
                    eshListOutPut.MaxRows += 1
                    eshListOutPut.InsertRow(intInsertRow, True)
                    ' Copies the header, code, field name, width and order into the new row.
                    ' DEL_FLG is not copied here, unlike in btnListUpAll_Click.
                    eshListOutPut(LIST_COL_NO.COL_HEADER, intInsertRow).Text = eshListBase(LIST_COL_NO.COL_HEADER, i).Text
                    eshListOutPut(LIST_COL_NO.CODE, intInsertRow).Text = eshListBase(LIST_COL_NO.CODE, i).Text
                    eshListOutPut(LIST_COL_NO.FILD_NM, intInsertRow).Text = eshListBase(LIST_COL_NO.FILD_NM, i).Text
                    eshListOutPut(LIST_COL_NO.WIDTH, intInsertRow).Text = eshListBase(LIST_COL_NO.WIDTH, i).Text
                    eshListOutPut(LIST_COL_NO.OUT_ORDER, intInsertRow).Text = eshListBase(LIST_COL_NO.OUT_ORDER, i).Text
                    ' Moving the active cell to the inserted row makes the next iteration insert
                    ' directly below it.
                    eshListOutPut.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, intInsertRow)
                    'マークをつける
                    eshListBase.Rows(i).Enabled = False
                Next
            Next
            ' Clears the base selection once every selected row has been handled.
            eshListBase.UIClearAllSelection()
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, _
                        vbCritical, My.Application.Info.Title)
        Finally
            eshListBase.Redraw = True
            eshListOutPut.Redraw = True
        End Try
    End Sub
    ''' <summary>
    ''' はずすボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDel_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.Click
        Try
            Dim aryBlock() As GrapeCity.Win.ElTabelle.Range
            Dim rngBlock As GrapeCity.Win.ElTabelle.Range
            Dim i, ii, intRow As Integer

            Dim lstDelRow As List(Of Integer)
            Dim strDelValue As String

            ' 選択範囲ブロック行数取得
            aryBlock = eshListOutPut.GetBlocks(GrapeCity.Win.ElTabelle.BlocksType.Selection)

            ' 選択範囲の行を取得(ished.selection利用すると１度しか取れない）
            lstDelRow = New List(Of Integer)
            For Each rngBlock In aryBlock
                For i = rngBlock.TopRow To rngBlock.BottomRow
                    lstDelRow.Add(i)
                Next
            Next
            ' The selection is cleared only after every selected row number has been copied into
            ' lstDelRow.
            eshListOutPut.UIClearAllSelection()

            '取得した行を保持
            ' Rows are removed from the bottom up, whatever order the blocks were selected in.
            lstDelRow.Sort()
            ' Reversing the ascending sort gives descending order. Deleting row 5 before row 2
            ' leaves row 2 where it was, whereas deleting row 2 first would shift the old row 5 to
            ' index 4 and remove the wrong row.
            lstDelRow.Reverse()

            strDelValue = String.Empty

            ' 行選択ブロック数繰り返し
            eshListBase.Redraw = False
            eshListOutPut.Redraw = False
            For Each intRow In lstDelRow
                ' CODE is read before RemoveRow, while intRow still points at the row being
                ' removed.
                strDelValue = eshListOutPut(LIST_COL_NO.CODE, intRow).Text

                ' This is a linear scan of the base list. String CompareTo returns 0 only for
                ' equal text, and the loop re-enables the first matching base row and then stops.
                For ii = 0 To eshListBase.MaxRows - 1
                    If eshListBase(LIST_COL_NO.CODE, ii).Text.CompareTo(strDelValue) = 0 Then
                        eshListBase.Rows(ii).Enabled = True
                        Exit For
                    End If
                Next
                ' The output row is removed after its base row has been re-enabled.
                eshListOutPut.RemoveRow(intRow, False)
            Next
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, _
                        vbCritical, My.Application.Info.Title)
        Finally
            eshListBase.Redraw = True
            eshListOutPut.Redraw = True
        End Try
    End Sub
    ''' <summary>
    ''' 上へ下へボタン押下イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnListUp_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnListUp.Click, btnListDown.Click
        ' The active output row is captured before the Try; it is the row that moves.
        Dim intSelectd As Integer = eshListOutPut.ActivePosition.Row
        Dim intGoToRow As Integer = 0

        Try
            '選択行
            Select Case True
                Case sender.Equals(btnListUp)
                    ' On row 0 there is nothing above, so the handler leaves. Exit Sub inside Try
                    ' still runs Finally, which restores Redraw and the cursor.
                    If intSelectd <= 0 Then Exit Sub
                    intGoToRow = intSelectd - 1
                Case sender.Equals(btnListDown)
                    ' On the last row, MaxRows - 1, there is nothing below. Example: with 5 rows
                    ' and row 4 active, the handler leaves.
                    If intSelectd = eshListOutPut.MaxRows - 1 Then Exit Sub
                    intGoToRow = intSelectd + 1
            End Select
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            eshListOutPut.Redraw = False
            '先へ移動
            eshListOutPut.Swap( _
                New GrapeCity.Win.ElTabelle.Range(0, intSelectd, _
                                                  eshListOutPut.MaxColumns - 1, intSelectd), _
                New GrapeCity.Win.ElTabelle.Position(0, intGoToRow), _
                GrapeCity.Win.ElTabelle.DataTransferMode.Move)
            'エーじの受け渡し
            eshListOutPut.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, intGoToRow)
        Catch ex As Exception
            G_fncMsgBox( _
                Me.Text & "でエラーが発生しました。" & vbCrLf & _
                "内容：" & ex.Message, _
                MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            eshListOutPut.Redraw = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' 一番上へ、一番下へボタン押下イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnListUpAll_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnListLast.Click, btnListTop.Click
        Dim intSelectd As Integer = eshListOutPut.ActivePosition.Row
        Dim intGoToRow As Integer = 0

        Try
            '選択行
            Select Case True
                ' On row 0 there is nothing to do. Otherwise the target is the first row.
                Case sender.Equals(btnListTop)
                    If intSelectd <= 0 Then Exit Sub
                    intGoToRow = 0

                ' On the last row there is nothing to do. Otherwise the target is MaxRows - 1,
                ' computed before the row is removed.
                Case sender.Equals(btnListLast)
                    If intSelectd = eshListOutPut.MaxRows - 1 Then Exit Sub
                    intGoToRow = eshListOutPut.MaxRows - 1
            End Select
            ' strValue is a jagged array with six slots, 0 to 5. Only slot 0 is filled, holding
            ' one row's six cell texts to match the one-row CellRange set below.
            Dim strValue(5)() As String

            '一旦データ取得
            strValue(0) = New String() { _
                eshListOutPut(LIST_COL_NO.COL_HEADER, intSelectd).Text, _
                eshListOutPut(LIST_COL_NO.CODE, intSelectd).Text, _
                eshListOutPut(LIST_COL_NO.FILD_NM, intSelectd).Text, _
                eshListOutPut(LIST_COL_NO.WIDTH, intSelectd).Text, _
                eshListOutPut(LIST_COL_NO.DEL_FLG, intSelectd).Text, _
                eshListOutPut(LIST_COL_NO.OUT_ORDER, intSelectd).Text}

            ' Remove then insert. The row leaves its old place, a blank row opens at the target,
            ' and the rows in between shift by one. Example: moving row 3 to the top removes it
            ' and inserts a blank at 0, so the old rows 0 to 2 become 1 to 3.
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            eshListOutPut.Redraw = False
            '取得データを削除
            eshListOutPut.RemoveRow(intSelectd, False)
            '元のデータを挿入
            eshListOutPut.InsertRow(intGoToRow, False)
            '先へコピー
            eshListOutPut.CellRange = New GrapeCity.Win.ElTabelle.Range(0, intGoToRow, 5, intGoToRow)
            ' Writes the saved texts into columns 0 to 5 of the new row, the range chosen by
            ' CellRange just before, so each value returns to its LIST_COL_NO column.
            eshListOutPut.ValueBlock = strValue

            'エーじの受け渡し
            eshListOutPut.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, intGoToRow)

        Catch ex As Exception
            G_fncMsgBox( _
                Me.Text & "でエラーが発生しました。" & vbCrLf & _
                "内容：" & ex.Message, _
                MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            eshListOutPut.Redraw = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
#End Region
#Region "シートダブルクリックイベント"
    ''' <summary>
    ''' リストダブルクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub eshListBase_CellDoubleClick( _
        ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs) _
        Handles eshListBase.CellDoubleClick
        ' e.Row is the double-clicked base row.
        Dim intSelectedRow As Integer = e.Row
        Dim intInsertRow As Integer

        ' If that row is disabled, the item is already in the output list. Exit Try then goes
        ' straight to Finally, so it is not added twice.
        Try
            'マークがついている場合は何もしない
            If eshListBase.Rows(intSelectedRow).Enabled = False Then Exit Try

            '出力項目に追加
            '選択行の下へ入れる
            intInsertRow = eshListOutPut.ActivePosition.Row + 1
            ' This mirrors btnAdd_Click for a single row: insert below the active output row, copy
            ' the cells, move the active position onto the new row, and disable the base row.
            eshListOutPut.Redraw = False
            '挿入
            eshListOutPut.MaxRows += 1
            eshListOutPut.InsertRow(intInsertRow, True)
            ' DEL_FLG is not copied, as in btnAdd_Click.
            eshListOutPut(LIST_COL_NO.COL_HEADER, intInsertRow).Text = eshListBase(LIST_COL_NO.COL_HEADER, intSelectedRow).Text
            eshListOutPut(LIST_COL_NO.CODE, intInsertRow).Text = eshListBase(LIST_COL_NO.CODE, intSelectedRow).Text
            eshListOutPut(LIST_COL_NO.FILD_NM, intInsertRow).Text = eshListBase(LIST_COL_NO.FILD_NM, intSelectedRow).Text
            eshListOutPut(LIST_COL_NO.WIDTH, intInsertRow).Text = eshListBase(LIST_COL_NO.WIDTH, intSelectedRow).Text
            eshListOutPut(LIST_COL_NO.OUT_ORDER, intInsertRow).Text = eshListBase(LIST_COL_NO.OUT_ORDER, intSelectedRow).Text
            eshListOutPut.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, intInsertRow)
            '選択項目に
            eshListBase.Rows(intSelectedRow).Enabled = False
        Catch ex As Exception
            G_fncMsgBox( _
                Me.Text & "でエラーが発生しました。" & vbCrLf & _
                "内容：" & ex.Message, _
                MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            eshListOutPut.Redraw = True
        End Try
    End Sub
    ''' <summary>
    ''' 出力項目ダブルクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub eshListOutPut_CellDoubleClick( _
        ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs) _
        Handles eshListOutPut.CellDoubleClick
        ' e.Row is the double-clicked output row.
        Dim intSelectedRow As Integer = e.Row
        Dim i As Integer
        Dim strDelValue As String

        Try
            ' CODE is read before RemoveRow, because after the removal the same index names the
            ' following row.
            strDelValue = eshListOutPut(LIST_COL_NO.CODE, intSelectedRow).Text
            eshListOutPut.Redraw = False
            '出力行からはずす
            eshListOutPut.RemoveRow(intSelectedRow, False)
            '選択項目のマークをはずす
            For i = 0 To eshListBase.MaxRows - 1
                ' Only the first base row with this CODE is re-enabled; the loop then stops.
                If eshListBase(LIST_COL_NO.CODE, i).Text.CompareTo(strDelValue) = 0 Then
                    eshListBase.Rows(i).Enabled = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            G_fncMsgBox( _
                Me.Text & "でエラーが発生しました。" & vbCrLf & _
                "内容：" & ex.Message, _
                MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            eshListOutPut.Redraw = True
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Excel出力ボタン押下イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnExcelOutput_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcelOutput.Click
        ' If the date-order check fails or the output list is empty, the handler leaves via Exit
        ' Try. In that case no query runs and the print pattern is not saved.
        Try
            Dim rdr As System.Data.Common.DbDataReader

            Dim strFILE_NM As String
            Dim strFilePath As String

            '日付逆転チェック
            If G_fncDateCompareCheck(idaStkEndDtFrom, idaStkEndDtTo, lblStkEndDt.Text) = False Then Exit Try
            '出力項目がリストの数が０ならエラー
            If eshListOutPut.MaxRows = 0 Then
                ' With no output items there are no columns to export, so the user is told and
                ' focus moves to the add button.
                G_fncMsgBox("出力項目を選択してください。", MsgBoxStyle.Exclamation, My.Application.Info.Title)
                btnAdd.Focus()
                Exit Try
            End If
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' The query is built from the selected category value, passed as EQ_CATEGORY, and from
            ' the output rows' field names. The reader is closed by the Using block below.
            rdr = G_objDbClient.ExecuteReader( _
                P_fncGetSql( _
                    icoEqCategory.SelectedItem.Value, eshListOutPut))

            ' The print pattern is saved after this block even when the reader had no rows or no
            ' file path was chosen. Only an exception or an early validation exit prevents the
            ' save.
            Using rdr
                If rdr.HasRows Then

                    ' The file name comes from the system configuration key made of the form's
                    ' Name plus ".FILE_NM". An empty result falls back to P_fncGetMeText.
                    strFILE_NM = G_fncGetSystemConfig(Me.Name & ".FILE_NM", "1", 1)
                    If strFILE_NM = "" Then
                        strFILE_NM = P_fncGetMeText()
                    End If
                    strFilePath = ""
                    ' G_fncGetFilePath fills strFilePath. The workbook is written only when the
                    ' call returns True; otherwise export is skipped and no message is shown.
                    If G_fncGetFilePath(strFILE_NM, strFilePath) Then
                        F_fncExcelOut(rdr, strFILE_NM, strFilePath, Me.eshListOutPut)
                    End If

                Else
                    ' The query returned nothing, so no workbook is created.
                    G_fncMsgBox("該当データが存在しません。", MsgBoxStyle.Information, _
                        My.Application.Info.Title)
                End If
            End Using

            '出力した項目リストを記憶
            P_fncSetPrintPattern(eshListBase, eshListOutPut)
        Catch ex As Exception
            G_fncMsgBox( _
                Me.Text & "でエラーが発生しました。" & vbCrLf & _
                "内容：" & ex.Message, _
                MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            ' The cursor is reset here because F_fncExcelOut and the query leave it as a wait
            ' cursor until this point.
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
#Region "ボタンイベント"
    ''' <summary>
    ''' 閉じるボタン押下イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            ' Close raises FormClosed, and frmRPT161_FormClosed then disposes the form.
            Me.Close()

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, _
                        vbCritical, My.Application.Info.Title)
        End Try
    End Sub
    ''' <summary>
    ''' クリアボタン押下イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClear_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            ' Clearing reloads both lists from the stored pattern, so selection changes that were
            ' not exported are discarded.
            eshListBase.Redraw = False
            eshListOutPut.Redraw = False
            P_fncClear()
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, _
                        vbCritical, My.Application.Info.Title)
        Finally
            eshListBase.Redraw = True
            eshListOutPut.Redraw = True
        End Try
    End Sub
#End Region
#Region "関数"

    ''' <summary>
    ''' Excel出力
    ''' </summary>
    ''' <param name="objRdr">出力するデータリーダー</param>
    ''' <param name="strFileName">ファイル名</param>
    ''' <param name="strFilePath">ファイルパス</param>
    ''' <param name="eshSheet">指定シート</param>
    ''' <returns>成功/失敗</returns>
    ''' <remarks>Excel出力を行う</remarks>
    Private Function F_fncExcelOut( _
                        ByVal objRdr As System.Data.Common.DbDataReader, _
                        ByVal strFileName As String, _
                        ByVal strFilePath As String, _
                        ByVal eshSheet As TORVAVIK.Win.Controls.SheetEx) As Boolean
        Try
            'ウィンドウの更新
            Me.Refresh()
            ' The wait cursor stays on until Finally, which resets it even when the Excel work
            ' throws.
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            'オブジェクト作成
            Using xls As New TORVAVIK.Win.Utility.Excel
                With xls
                    ' The path and name are set before Open, together with the page headers and
                    ' footer.
                    .FilePath = (strFilePath)                 'フォルダーパス
                    .FileName = (strFileName)                 'ファイル名

                    ' These are Excel page-setup codes: &"font,style" selects the font, &16 and
                    ' &10 set the point size, and &P/&N prints the page number over the page
                    ' count. The right header starts with vbCr and shows the database date as
                    ' yyyy/MM/dd.
                    .CenterHeader = "&""ＭＳ ゴシック,標準""&16" & strFileName
                    .RightHeader() = vbCr & "&""ＭＳ ゴシック,標準""&10 作成日：" & G_objDbClient.Sysdate().ToString("yyyy/MM/dd")
                    .CenterFooter() = "&P/&N"
                    ' The workbook is opened only after the file settings and headers are in
                    ' place. Cell writes need it open.
                    .Open()                                   'オープン

                    Dim intXlsRow As Integer = 1
                    Dim i As Integer

                    'ヘッダーの作成
                    For i = 0 To eshSheet.MaxRows - 1
                        ' Row 1 is the header row. The first argument is the Excel row, and
                        ' intXlsRow counts columns from 1, one for each output-list row.
                        .CellsHorizontalAlignment(1, intXlsRow, TORVAVIK.Win.Utility.Excel.XlHAlign.xlHAlignCenter)
                        .CellsValue(1, intXlsRow, eshSheet(LIST_COL_NO.COL_HEADER, i).Text)
                        .CellsWrapText(1, intXlsRow, False)
                        .ColumnsColumnWidth(Chr(i + 65) & ":" & Chr(i + 65), TORVAVIK.Common.Utility.UtilNumber.ToDouble(eshSheet(LIST_COL_NO.WIDTH, i).Text))
                        intXlsRow += 1
                    Next
                    'データ
                    Dim intRow As Integer = 1
                    ' strChkValue holds the previous record's KEY_CODE. A change draws a top
                    ' border across the new row and, after the first data row, starts a new page.
                    Dim strChkValue As String = String.Empty
                    ' The last column letter comes from the number of output items. Example: 3
                    ' items give Chr(2 + 65), which is "C", so every range runs from A to C.
                    Dim strLastCol As String = Chr(eshSheet.MaxRows - 1 + 65)
                    Do While objRdr.Read()
                        ' intRow starts at 1 and is raised before writing, so data begins in row 2
                        ' under the header. intXlsRow goes back to column 1 for each record.
                        intRow += 1
                        intXlsRow = 1
                        If strChkValue.CompareTo(objRdr("KEY_CODE").ToString) <> 0 Then
                            '罫線
                            .RangeBorders("A" & intRow.ToString & ":" & strLastCol & intRow.ToString, _
                                          TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeTop, _
                                          TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                            ' No break is added at row 2, the first data row. Example: keys A, A,
                            ' B are written to rows 2, 3 and 4, and only row 4 gets a page break,
                            ' plus a top border like row 2.
                            If intRow > 2 Then
                                .HPageBreaksAdd("A" & intRow.ToString)
                            End If
                        End If

                        For i = 0 To eshSheet.MaxRows - 1
                            ' Values are read by the name in FILD_NM, which P_fncGetSql selects
                            ' under the same name. The leading apostrophe makes Excel store the
                            ' value as text instead of converting it.
                            .CellsValue(intRow, intXlsRow, "'" & objRdr(eshSheet(LIST_COL_NO.FILD_NM, i).Text))
                            intXlsRow += 1
                        Next
                        ' The key is remembered after the row is written, ready for the next
                        ' record's comparison.
                        strChkValue = objRdr("KEY_CODE").ToString
                    Loop
                    '罫線
                    .RangeBorders("A1" & ":" & strLastCol & 1.ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeBottom, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                    ' Outline and grid lines cover A1 to the last column and the last data row.
                    ' With no records, intRow stays 1 and the range is the header row alone.
                    .RangeBorders("A1:" & strLastCol & intRow.ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeTop, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                    .RangeBorders("A1:" & strLastCol & intRow.ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeLeft, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                    .RangeBorders("A1:" & strLastCol & intRow.ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeRight, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                    .RangeBorders("A1:" & strLastCol & intRow.ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeBottom, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                    ' A one-column range has no inside vertical edge, so that border is set only
                    ' when there are at least two output items.
                    If eshSheet.MaxRows > 1 Then
                        .RangeBorders("A1:" & strLastCol & intRow.ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlInsideVertical, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                    End If
                    .RangeBorders("A1:" & strLastCol & intRow.ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlInsideHorizontal, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                    '保存とクローズ
                    .SaveClose(True)
                End With
            End Using

        Catch ex As Exception
            ' The exception is rethrown so that btnExcelOutput_Click reports it. Finally still
            ' restores the cursor.
            Throw
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' クリア
    ''' </summary>
    ''' <remarks></remarks>
    Private Function P_fncClear() As Boolean
        ' The order matters. Controls are cleared, the category is defaulted, both sheets are
        ' reformatted, then loaded, and only then are shared codes marked, which needs both lists
        ' filled.
        Try
            '画面のクリア
            G_fncClearControl(Me)

            '単位のデフォルト
            If icoEqCategory.Items.Count > 0 Then
                ' Picks the first category when the combo has any items.
                icoEqCategory.SelectedIndex = 0I
            End If
            '出力項目
            P_fncSheetFormat(eshListOutPut, "出力")
            ' Formatting first sets MaxRows to 0 and clears DataSource on each sheet, so the loads
            ' below start from empty lists.
            P_fncSheetFormat(eshListBase, "選択")

            Dim strSQL As System.Text.StringBuilder

            '項目
            strSQL = New System.Text.StringBuilder
            ' Base list: every PRINT_PATTERN row in SAT001. The aliases match the LIST_COL_NO
            ' names, and VALUE4 comes in as DEL_FLG.
            strSQL.Append(vbCrLf).Append("SELECT")
            strSQL.Append(vbCrLf).Append("     VALUE1 AS COL_HEADER")
            strSQL.Append(vbCrLf).Append("    ,CODE")
            strSQL.Append(vbCrLf).Append("    ,VALUE2  AS FILD_NM")
            strSQL.Append(vbCrLf).Append("    ,VALUE3  AS WIDTH")
            strSQL.Append(vbCrLf).Append("    ,VALUE4  AS DEL_FLG")
            strSQL.Append(vbCrLf).Append("    ,VALUE10 AS OUT_ORDER")
            strSQL.Append(vbCrLf).Append("FROM SAT001")
            strSQL.Append(vbCrLf).Append("WHERE KIND_CD = 'PRINT_PATTERN'")
            ' VALUE10 and OUT_ORDER name the same column, so rows are sorted by the stored order
            ' alone.
            strSQL.Append(vbCrLf).Append("ORDER BY VALUE10, OUT_ORDER")

            G_fncSqlToSheet(strSQL.ToString, eshListBase, True, -1, -1)

            ' Empties the StringBuilder so it can be reused for the second query.
            strSQL.Remove(0, strSQL.Length)
            strSQL.Append(vbCrLf).Append("SELECT")
            strSQL.Append(vbCrLf).Append("     VALUE1 AS COL_HEADER")
            strSQL.Append(vbCrLf).Append("    ,CODE")
            strSQL.Append(vbCrLf).Append("    ,VALUE2  AS FILD_NM")
            strSQL.Append(vbCrLf).Append("    ,VALUE3  AS WIDTH")
            strSQL.Append(vbCrLf).Append("    ,VALUE4  AS DEL_FLG")
            strSQL.Append(vbCrLf).Append("    ,VALUE10 AS OUT_ORDER")
            strSQL.Append(vbCrLf).Append("FROM SAT001")
            strSQL.Append(vbCrLf).Append("WHERE KIND_CD = 'PRINT_PATTERN' ")
            ' Only items stored with VALUE4 = '0' go to the output list; P_fncSetPrintPattern
            ' writes "0" for exported items and "1" for the rest.
            strSQL.Append(vbCrLf).Append("  AND VALUE4  = '0' ")
            strSQL.Append(vbCrLf).Append("ORDER BY OUT_ORDER")
            G_fncSqlToSheet(strSQL.ToString, eshListOutPut, True, -1, -1)

            '選択行にマーク
            Dim i, ii As Integer
            ' Nested scan comparing every output CODE with every base CODE. Every match is
            ' disabled, with no early exit. Example: 3 output rows and 10 base rows make 30
            ' comparisons.
            For i = 0 To eshListOutPut.MaxRows - 1
                For ii = 0 To eshListBase.MaxRows - 1
                    If eshListOutPut(LIST_COL_NO.CODE, i).Text.CompareTo(eshListBase(LIST_COL_NO.CODE, ii).Text) = 0 Then
                        eshListBase.Rows(ii).Enabled = False
                    End If
                Next
            Next

            Return True

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' シート書式定義
    ''' </summary>
    ''' <param name="eshSheet">指定シート</param>
    ''' <param name="strHeader">表示項目ヘッダーの名前</param>
    ''' <returns>成功/失敗</returns>
    ''' <remarks>シートの書式定義を行う。</remarks>
    Private Function P_fncSheetFormat( _
                        ByRef eshSheet As TORVAVIK.Win.Controls.SheetEx, _
                        ByVal strHeader As String) As Boolean
        Try

            With eshSheet
                ' MaxColumns is set to MAX_COL (6) before the columns are defined. Clearing
                ' DataSource and setting MaxRows to 0 drop any earlier rows.
                .MaxColumns = LIST_COL_NO.MAX_COL
                .DataSource = Nothing
                .MaxRows = 0

                '共通
                .AllowClipboard = False
                .Font = New Font("ＭＳ ゴシック", 9)
                .ColumnHeaders.Font = New Font("ＭＳ ゴシック", 9)
                .ForeColor = Color.Black
                ' Disabled rows also draw black text, so marked base rows keep the same text
                ' colour as the others.
                .DisabledForeColor = Color.Black
                .AutoSort = False

                '編集・参照可能の指定 
                .HighlightEditText = False

                'ヘッダー列
                .RowHeaders.Visible = False
                'ヘッダー行
                '列幅の変更不可
                .ColumnHeaders.AllowResize = False
                'ヘッダーの選択状態をなくす
                .RowHeaders.HighLight = False

                '最終行幅を自動的につめる機能
                .AutoExtendLastColumn = False
                '水平、垂直スクロールバー
                .ScrollBars = System.Windows.Forms.ScrollBars.Vertical

                .ViewMode = GrapeCity.Win.ElTabelle.ViewMode.Row
                .EditType = GrapeCity.Win.ElTabelle.EditType.Invisible

                .ColumnHeaders.Font = New Font("ＭＳ ゴシック", 9)
                ' Only COL_HEADER gets a width, (.Width - 22), and the caption strHeader & "項目".
                ' The other five columns get width 0 and carry the values that the handlers copy
                ' and compare.
                .SetColumn(LIST_COL_NO.COL_HEADER, strHeader & "項目", (.Width - 22))
                .SetColumn(LIST_COL_NO.CODE, LIST_COL_NO.CODE.ToString, 0, Nothing, True)
                .SetColumn(LIST_COL_NO.FILD_NM, LIST_COL_NO.FILD_NM.ToString, 0, Nothing, True)
                .SetColumn(LIST_COL_NO.WIDTH, LIST_COL_NO.WIDTH.ToString, 0, Nothing, True)
                .SetColumn(LIST_COL_NO.DEL_FLG, LIST_COL_NO.DEL_FLG.ToString, 0, Nothing, True)
                .SetColumn(LIST_COL_NO.OUT_ORDER, LIST_COL_NO.OUT_ORDER.ToString, 0, Nothing, True)
            End With
            Return True

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' SQL文取得
    ''' </summary>
    ''' <param name="enmCategory">カテゴリー</param>
    ''' <param name="eshSheet">選択項目のシート</param>
    ''' <returns>指定シートSQL文取得</returns>
    ''' <remarks>SQL文取得を行う。</remarks>
    Private Function P_fncGetSql( _
        ByVal enmCategory As EQ_CATEGORY, ByVal eshSheet As TORVAVIK.Win.Controls.SheetEx) As String

        ' The builder is declared outside Try so it can be returned after the block.
        Dim sbSQL As New System.Text.StringBuilder
        Try
            ' The outer SELECT returns KEY_CODE, KEY_VALUE and one column per output row, in list
            ' order. Each FILD_NM must name an alias of the inner SELECT, such as EQUIPMENT_NM or
            ' STATUS_NM, or the query fails.
            sbSQL.Append(vbCrLf).Append("SELECT")
            sbSQL.Append(vbCrLf).Append("     KEY_CODE")
            sbSQL.Append(vbCrLf).Append("    ,KEY_VALUE")
            Dim i As Integer
            For i = 0 To eshSheet.MaxRows - 1
                sbSQL.Append(vbCrLf).Append("    ,").Append(eshSheet(LIST_COL_NO.FILD_NM, i).Text)
            Next
            ' Opens the derived table that closes after the WHERE conditions, so the outer SELECT
            ' and ORDER BY see the inner aliases.
            sbSQL.Append(vbCrLf).Append("FROM(")
            'SELECT
            sbSQL.Append(vbCrLf).Append("SELECT")
            sbSQL.Append(vbCrLf).Append("         BDT161.EQ_STK_NO    AS EQ_STK_NO")
            sbSQL.Append(vbCrLf).Append("        ,BMT074.EQ_CLASS_CD  AS EQ_CLASS_CD")
            sbSQL.Append(vbCrLf).Append("        ,BMT074.EQ_CLASS_NM  AS EQ_CLASS_NM")
            sbSQL.Append(vbCrLf).Append("        ,BDT161.EQUIPMENT_NM AS EQUIPMENT_NM")
            sbSQL.Append(vbCrLf).Append("        ,BDT161.MODEL_NO     AS MODEL_NO")
            sbSQL.Append(vbCrLf).Append("        ,BDT161.STAFF_CD     AS STAFF_CD")
            sbSQL.Append(vbCrLf).Append("        ,BDT161.STAFF_NM     AS STAFF_NM")
            sbSQL.Append(vbCrLf).Append("        ,BMT072.PLACE_CD     AS STK_PLACE_CD")
            sbSQL.Append(vbCrLf).Append("        ,BMT072.PLACE_NM     AS PLACE_NM")
            sbSQL.Append(vbCrLf).Append("        ,BDT161.STK_START_DT AS STK_START_DT")
            sbSQL.Append(vbCrLf).Append("        ,BDT161.STK_END_DT   AS STK_END_DT")
            ' TMP401 supplies the label for EQUIPMENT_ID, and TMP402 below supplies the status
            ' label. Both come from SAT004 filtered by KIND_CD.
            sbSQL.Append(vbCrLf).Append("        ,TMP401.VALUE1       AS EQUIPMENT_ID_NM")
            sbSQL.Append(vbCrLf).Append("        ,BDT161.DETAIL_MEMO  AS DETAIL_MEMO")
            sbSQL.Append(vbCrLf).Append("        ,BDT161.FILE_PATH    AS FILE_PATH")
            sbSQL.Append(vbCrLf).Append("        ,BDT161.DISPOSE_DT   AS DISPOSE_DT")
            sbSQL.Append(vbCrLf).Append("        ,BDT161.DISPOSER_CD  AS DISPOSER_CD")
            sbSQL.Append(vbCrLf).Append("        ,BDT161.DISPOSER_NM  AS DISPOSER_NM")
            sbSQL.Append(vbCrLf).Append("        ,TMP402.VALUE1       AS STATUS_NM")
            '単位別項目
            Dim enmStaus As EQ_STATUS
            ' The cases are EQ_CATEGORY values. EQ_CLASS groups by equipment class. STOCK and USE
            ' group by place and also filter on status and on the BMT072 place kind. Every other
            ' unit gets an empty key and no grouping.
            Select Case enmCategory
                ' Each of the four opening brackets in "((((" is closed by one join's ON clause,
                ' and the inner "(" by ")AS BDT161". Adding or dropping a join means adjusting
                ' this count.
                Case EQ_CATEGORY.EQ_CLASS
                    sbSQL.Append(vbCrLf).Append("        ,BMT074.EQ_CLASS_CD  AS KEY_CODE")
                    sbSQL.Append(vbCrLf).Append("        ,BMT074.EQ_CLASS_NM  AS KEY_VALUE")
                    sbSQL.Append(vbCrLf).Append("FROM")
                    sbSQL.Append(vbCrLf).Append("((((")
                    sbSQL.Append(vbCrLf).Append("    (")
                    sbSQL.Append(vbCrLf).Append("        SELECT")
                    sbSQL.Append(vbCrLf).Append("             TMP001.EQ_STK_NO")
                    sbSQL.Append(vbCrLf).Append("            ,TMP002.EQ_CLASS_CD")
                    sbSQL.Append(vbCrLf).Append("            ,TMP002.EQUIPMENT_NM")
                    sbSQL.Append(vbCrLf).Append("            ,TMP002.EQUIPMENT_ID")
                    sbSQL.Append(vbCrLf).Append("            ,TMP002.MODEL_NO")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.STAFF_CD")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.STAFF_NM")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.STK_PLACE_CD")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.STK_START_DT")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.STK_END_DT")
                    sbSQL.Append(vbCrLf).Append("            ,TMP002.DETAIL_MEMO")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.MEMO AS FILE_PATH")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.DISPOSE_DT")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.DISPOSER_CD")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.DISPOSER_NM")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.STATUS")
                    sbSQL.Append(vbCrLf).Append("        FROM")
                    sbSQL.Append(vbCrLf).Append("        (")
                    sbSQL.Append(vbCrLf).Append("          BDT161 AS TMP001")
                    sbSQL.Append(vbCrLf).Append("          INNER JOIN BDT162 AS TMP002")
                    ' BDT161 and BDT162 are joined on EQ_STK_NO, and the result is renamed BDT161
                    ' so later joins and the WHERE see one combined row. The INNER JOIN drops
                    ' stock records that have no BDT162 row, and FILE_PATH is taken from the MEMO
                    ' column.
                    sbSQL.Append(vbCrLf).Append("              ON( TMP001.EQ_STK_NO = TMP002.EQ_STK_NO ))")
                    sbSQL.Append(vbCrLf).Append("        )AS BDT161")
                    sbSQL.Append(vbCrLf).Append("    LEFT JOIN ")
                    sbSQL.Append(vbCrLf).Append("    BMT074")
                    sbSQL.Append(vbCrLf).Append("        ON (BMT074.EQ_CLASS_CD = BDT161.EQ_CLASS_CD))")
                    sbSQL.Append(vbCrLf).Append("    LEFT JOIN BMT072")
                    sbSQL.Append(vbCrLf).Append("        ON ( BMT072.PLACE_CD = BDT161.STK_PLACE_CD ))")
                    sbSQL.Append(vbCrLf).Append("    LEFT JOIN")
                    sbSQL.Append(vbCrLf).Append("    ( SELECT * FROM SAT004")
                    sbSQL.Append(vbCrLf).Append("      WHERE KIND_CD = 'BDT162.EQUIPMENT_ID'")
                    sbSQL.Append(vbCrLf).Append("    ) AS TMP401")
                    sbSQL.Append(vbCrLf).Append("        ON ( BDT161.EQUIPMENT_ID = TMP401.FLG_ID ))")
                    sbSQL.Append(vbCrLf).Append("    LEFT JOIN")
                    sbSQL.Append(vbCrLf).Append("    ( SELECT * FROM SAT004")
                    sbSQL.Append(vbCrLf).Append("       WHERE KIND_CD = 'EQ_STATUS'")
                    sbSQL.Append(vbCrLf).Append("    ) AS TMP402")
                    ' Rows with a DISPOSE_DT look up the status label under flag 9 instead of
                    ' their own STATUS value.
                    sbSQL.Append(vbCrLf).Append("        ON ( IIF( ISNULL( BDT161.DISPOSE_DT ), BDT161.STATUS, 9 ) = TMP402.FLG_ID ))")
                Case EQ_CATEGORY.STOCK, EQ_CATEGORY.USE
                    ' STOCK filters on EQ_STATUS.STOCK and USE on EQ_STATUS.OUT. The numeric value
                    ' is appended to the SQL with CInt.
                    If enmCategory = EQ_CATEGORY.STOCK Then
                        enmStaus = EQ_STATUS.STOCK
                    Else
                        enmStaus = EQ_STATUS.OUT
                    End If
                    sbSQL.Append(vbCrLf).Append("        ,BMT072.PLACE_CD     AS KEY_CODE")
                    sbSQL.Append(vbCrLf).Append("        ,BMT072.PLACE_NM     AS KEY_VALUE")
                    sbSQL.Append(vbCrLf).Append("FROM")
                    sbSQL.Append(vbCrLf).Append("((((")
                    sbSQL.Append(vbCrLf).Append("    (")
                    sbSQL.Append(vbCrLf).Append("        SELECT")
                    sbSQL.Append(vbCrLf).Append("             TMP001.EQ_STK_NO")
                    sbSQL.Append(vbCrLf).Append("            ,TMP002.EQ_CLASS_CD")
                    sbSQL.Append(vbCrLf).Append("            ,TMP002.EQUIPMENT_NM")
                    sbSQL.Append(vbCrLf).Append("            ,TMP002.EQUIPMENT_ID")
                    sbSQL.Append(vbCrLf).Append("            ,TMP002.MODEL_NO")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.STAFF_CD")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.STAFF_NM")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.STK_PLACE_CD")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.STK_START_DT")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.STK_END_DT")
                    sbSQL.Append(vbCrLf).Append("            ,TMP002.DETAIL_MEMO")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.MEMO AS FILE_PATH")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.DISPOSE_DT")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.DISPOSER_CD")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.DISPOSER_NM")
                    sbSQL.Append(vbCrLf).Append("            ,TMP001.STATUS")
                    sbSQL.Append(vbCrLf).Append("        FROM")
                    sbSQL.Append(vbCrLf).Append("        (")
                    sbSQL.Append(vbCrLf).Append("            (")
                    sbSQL.Append(vbCrLf).Append("                SELECT * FROM BDT161")
                    ' Only stock records whose STATUS equals the chosen status enter the join.
                    sbSQL.Append(vbCrLf).Append("                WHERE STATUS = ").Append(CInt(enmStaus))
                    sbSQL.Append(vbCrLf).Append("            ) AS TMP001")
                    sbSQL.Append(vbCrLf).Append("          INNER JOIN BDT162 AS TMP002")
                    sbSQL.Append(vbCrLf).Append("              ON( TMP001.EQ_STK_NO = TMP002.EQ_STK_NO ))")
                    sbSQL.Append(vbCrLf).Append("        )AS BDT161")
                    sbSQL.Append(vbCrLf).Append("    LEFT JOIN ")
                    sbSQL.Append(vbCrLf).Append("    ( SELECT * FROM BMT072")
                    ' BMT072 is narrowed to the KIND_ID equal to the category's integer value.
                    ' Places of another kind leave PLACE_CD and PLACE_NM null through the LEFT
                    ' JOIN.
                    sbSQL.Append(vbCrLf).Append("      WHERE KIND_ID = ").Append(CInt(enmCategory))
                    sbSQL.Append(vbCrLf).Append("    ) AS BMT072")
                    sbSQL.Append(vbCrLf).Append("        ON (BMT072.PLACE_CD = BDT161.STK_PLACE_CD))")
                    sbSQL.Append(vbCrLf).Append("    LEFT JOIN BMT074")
                    sbSQL.Append(vbCrLf).Append("        ON ( BDT161.EQ_CLASS_CD = BMT074.EQ_CLASS_CD ))")
                    sbSQL.Append(vbCrLf).Append("    LEFT JOIN")
                    sbSQL.Append(vbCrLf).Append("    ( SELECT * FROM SAT004")
                    sbSQL.Append(vbCrLf).Append("      WHERE KIND_CD = 'BDT162.EQUIPMENT_ID'")
                    sbSQL.Append(vbCrLf).Append("    ) AS TMP401")
                    sbSQL.Append(vbCrLf).Append("        ON ( BDT161.EQUIPMENT_ID = TMP401.FLG_ID ))")
                    sbSQL.Append(vbCrLf).Append("    LEFT JOIN")
                    sbSQL.Append(vbCrLf).Append("    ( SELECT * FROM SAT004")
                    sbSQL.Append(vbCrLf).Append("       WHERE KIND_CD = 'EQ_STATUS'")
                    sbSQL.Append(vbCrLf).Append("    ) AS TMP402")
                    sbSQL.Append(vbCrLf).Append("        ON ( IIF( ISNULL( BDT161.DISPOSE_DT ), BDT161.STATUS, 9 ) = TMP402.FLG_ID ))")
                Case Else
                    '単位で絞らない
                    sbSQL.Append(vbCrLf).Append("        ,''                  AS KEY_CODE")
                    sbSQL.Append(vbCrLf).Append("        ,''                  AS KEY_VALUE")
                    sbSQL.Append(vbCrLf).Append("FROM")
                    ' Five brackets here, because the inner block is closed by a separate ")"
                    ' after ")AS BDT161". Each of the four joins below then closes one.
                    sbSQL.Append(vbCrLf).Append("(((((")
                    sbSQL.Append(vbCrLf).Append("     (")
                    sbSQL.Append(vbCrLf).Append("         SELECT")
                    sbSQL.Append(vbCrLf).Append("              TMP001.EQ_STK_NO")
                    sbSQL.Append(vbCrLf).Append("             ,TMP002.EQ_CLASS_CD")
                    sbSQL.Append(vbCrLf).Append("             ,TMP002.EQUIPMENT_NM")
                    sbSQL.Append(vbCrLf).Append("             ,TMP002.EQUIPMENT_ID")
                    sbSQL.Append(vbCrLf).Append("             ,TMP002.MODEL_NO")
                    sbSQL.Append(vbCrLf).Append("             ,TMP001.STAFF_CD")
                    sbSQL.Append(vbCrLf).Append("             ,TMP001.STAFF_NM")
                    sbSQL.Append(vbCrLf).Append("             ,TMP001.STK_PLACE_CD")
                    sbSQL.Append(vbCrLf).Append("             ,TMP001.STK_START_DT")
                    sbSQL.Append(vbCrLf).Append("             ,TMP001.STK_END_DT")
                    sbSQL.Append(vbCrLf).Append("             ,TMP002.DETAIL_MEMO")
                    sbSQL.Append(vbCrLf).Append("             ,TMP001.MEMO AS FILE_PATH")
                    sbSQL.Append(vbCrLf).Append("             ,TMP001.DISPOSE_DT")
                    sbSQL.Append(vbCrLf).Append("             ,TMP001.DISPOSER_CD")
                    sbSQL.Append(vbCrLf).Append("             ,TMP001.DISPOSER_NM")
                    sbSQL.Append(vbCrLf).Append("             ,TMP001.STATUS")
                    sbSQL.Append(vbCrLf).Append("         FROM")
                    sbSQL.Append(vbCrLf).Append("         (")
                    sbSQL.Append(vbCrLf).Append("             BDT161 AS TMP001")
                    sbSQL.Append(vbCrLf).Append("             INNER JOIN BDT162 AS TMP002")
                    sbSQL.Append(vbCrLf).Append("                 ON( TMP001.EQ_STK_NO = TMP002.EQ_STK_NO ))")
                    sbSQL.Append(vbCrLf).Append("         )AS BDT161")
                    sbSQL.Append(vbCrLf).Append("     )")
                    sbSQL.Append(vbCrLf).Append("     LEFT JOIN BMT074")
                    sbSQL.Append(vbCrLf).Append("       ON ( BDT161.EQ_CLASS_CD = BMT074.EQ_CLASS_CD ))")
                    sbSQL.Append(vbCrLf).Append("     LEFT JOIN BMT072")
                    sbSQL.Append(vbCrLf).Append("       ON ( BDT161.STK_PLACE_CD = BMT072.PLACE_CD ))")
                    sbSQL.Append(vbCrLf).Append("     LEFT JOIN")
                    sbSQL.Append(vbCrLf).Append("     ( SELECT * FROM SAT004")
                    sbSQL.Append(vbCrLf).Append("       WHERE KIND_CD = 'BDT162.EQUIPMENT_ID'")
                    sbSQL.Append(vbCrLf).Append("     ) AS TMP401")
                    sbSQL.Append(vbCrLf).Append("       ON ( BDT161.EQUIPMENT_ID = TMP401.FLG_ID ))")
                    sbSQL.Append(vbCrLf).Append("     LEFT JOIN")
                    sbSQL.Append(vbCrLf).Append("     ( SELECT * FROM SAT004")
                    sbSQL.Append(vbCrLf).Append("       WHERE KIND_CD = 'EQ_STATUS'")
                    sbSQL.Append(vbCrLf).Append("     ) AS TMP402")
                    ' Same status expression as in the other cases, with the 9 appended as a
                    ' number.
                    sbSQL.Append(vbCrLf).Append("       ON ( ").Append("IIF( ISNULL( BDT161.DISPOSE_DT ), BDT161.STATUS, ").Append(9).Append(" ) = TMP402.FLG_ID ))")
            End Select
            Dim sbSerchSQL As New System.Text.StringBuilder
            '抽出条件整形
            '保管期限日
            If Not idaStkEndDtFrom.Value Is Nothing Then
                ' The first condition gets WHERE and later ones get AND. Example: with a From date
                ' set, no To date, and disposal unchecked, the result is "WHERE STK_END_DT >=
                ' from" then "AND DISPOSE_DT IS NULL". With no conditions, nothing is added.
                sbSerchSQL.Append(IIf(sbSerchSQL.Length = 0, vbCrLf & "WHERE ", vbCrLf & "  AND "))
                sbSerchSQL.Append("STK_END_DT >= ").Append(idaStkEndDtFrom.ToSql)

            End If
            If Not idaStkEndDtTo.Value Is Nothing Then
                sbSerchSQL.Append(IIf(sbSerchSQL.Length = 0, vbCrLf & "WHERE ", vbCrLf & "  AND "))
                ' SqlDateMember.EndTime makes ToSql render the upper bound with its end-time part
                ' rather than the start of the day.
                sbSerchSQL.Append("STK_END_DT <= ").Append(idaStkEndDtTo.ToSql(TORVAVIK.Common.Utility.SqlDateMember.EndTime))
            End If
            ' When the dispose box is unchecked, records that have a DISPOSE_DT are excluded.
            If chkDispose.Checked = False Then
                sbSerchSQL.Append(IIf(sbSerchSQL.Length = 0, vbCrLf & "WHERE ", vbCrLf & "  AND "))
                sbSerchSQL.Append("DISPOSE_DT IS NULL")
            End If
            ' The conditions go before the closing bracket, so they filter the inner joined
            ' SELECT, where STK_END_DT and DISPOSE_DT are visible.
            sbSQL.Append(vbCrLf).Append(sbSerchSQL.ToString)
            sbSQL.Append(vbCrLf).Append(")")
            '並べ替え
            sbSQL.Append(vbCrLf).Append("ORDER BY ")
            Dim sbOrderSql As New System.Text.StringBuilder
            Dim strOrdColNm As String = ""
            ' The grouping column comes first: EQ_CLASS_CD or STK_PLACE_CD. Other categories add
            ' none, so the first selected field leads.
            Select Case enmCategory
                Case EQ_CATEGORY.EQ_CLASS
                    sbOrderSql.Append(IIf(sbOrderSql.Length = 0, vbCrLf & "     ", vbCrLf & "    ,"))
                    sbOrderSql.Append("EQ_CLASS_CD")
                    strOrdColNm = "EQ_CLASS_CD"
                Case EQ_CATEGORY.STOCK, EQ_CATEGORY.USE
                    sbOrderSql.Append(IIf(sbOrderSql.Length = 0, vbCrLf & "     ", vbCrLf & "    ,"))
                    sbOrderSql.Append("STK_PLACE_CD")
                    strOrdColNm = "STK_PLACE_CD"
            End Select

            ' The grouping column is skipped if it is also selected, so it is not listed twice.
            ' Example: EQ_CLASS with EQUIPMENT_NM, EQ_CLASS_CD and MODEL_NO selected gives ORDER
            ' BY EQ_CLASS_CD, EQUIPMENT_NM, MODEL_NO. This keeps rows with the same KEY_CODE
            ' adjacent for the group borders in F_fncExcelOut.
            For i = 0 To eshSheet.MaxRows - 1
                If strOrdColNm.CompareTo(eshSheet(LIST_COL_NO.FILD_NM, i).Text) = 0 Then
                    Continue For
                End If
                sbOrderSql.Append(IIf(sbOrderSql.Length = 0, vbCrLf & "     ", vbCrLf & "    ,"))
                sbOrderSql.Append(eshSheet(LIST_COL_NO.FILD_NM, i).Text)
            Next
            sbSQL.Append(vbCrLf).Append(sbOrderSql.ToString)

        Catch ex As Exception

            Throw
        End Try
        ' Returned after the Try, which rethrows any failure, so an incomplete string is never
        ' returned.
        Return sbSQL.ToString
    End Function
    ''' <summary>
    ''' プリントパターンをセット
    ''' </summary>
    ''' <param name="eshSheetBase"></param>
    ''' <param name="eshSheetOutPut"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function P_fncSetPrintPattern( _
        ByVal eshSheetBase As TORVAVIK.Win.Controls.SheetEx, _
        ByVal eshSheetOutPut As TORVAVIK.Win.Controls.SheetEx) As Boolean
        Try

            ' lstSelectRow collects the output CODEs so the second loop can tell exported items
            ' from the others.
            Dim lstSelectRow As New List(Of String)
            Dim i, ii As Integer

            '今回出力したデータの項目名を格納
            For i = 0 To eshSheetOutPut.MaxRows - 1
                lstSelectRow.Add(eshSheetOutPut(LIST_COL_NO.CODE, i).Text)
                ' Each output row is stored under PRINT_PATTERN with the flag "0" and its list
                ' index i. P_fncClear filters on that flag when it rebuilds the output list.
                G_fncSetSystemConfig( _
                    "PRINT_PATTERN", "備品管理台帳出力項目", eshSheetOutPut(LIST_COL_NO.CODE, i).Text, _
                    eshSheetOutPut(LIST_COL_NO.COL_HEADER, i).Text, _
                    eshSheetOutPut(LIST_COL_NO.FILD_NM, i).Text, _
                    eshSheetOutPut(LIST_COL_NO.WIDTH, i).Text, "0", "", "", "", "", "", eshSheetOutPut(LIST_COL_NO.OUT_ORDER, i).Text, i, "")
            Next
            '出力しなかった項目は出力可否フラグ更新
            For ii = 0 To eshSheetBase.MaxRows - 1
                ' IndexOf > -1 means this CODE was already stored as an output item in the first
                ' loop.
                If lstSelectRow.IndexOf(eshSheetBase(LIST_COL_NO.CODE, ii).Text) > -1 Then
                    '出力した項目は処理しない
                    Continue For
                End If
                ' Items not exported get the flag "1" and the number lstSelectRow.Count + ii,
                ' which is higher than every output index. Example: with 3 output items, base row
                ' 5 gets 8.
                G_fncSetSystemConfig( _
                    "PRINT_PATTERN", "備品管理台帳出力項目", eshSheetBase(LIST_COL_NO.CODE, ii).Text, _
                    eshSheetBase(LIST_COL_NO.COL_HEADER, ii).Text, _
                    eshSheetBase(LIST_COL_NO.FILD_NM, ii).Text, _
                    eshSheetBase(LIST_COL_NO.WIDTH, ii).Text, "1", "", "", "", "", "", eshSheetBase(LIST_COL_NO.OUT_ORDER, ii).Text, _
                    lstSelectRow.Count + ii, "")
            Next
        Catch ex As Exception
            ' The exception is rethrown so that btnExcelOutput_Click shows it.
            Throw
        End Try
    End Function
#End Region
End Class
