' Builds an equipment-information Excel workbook from the form and also supports the form's list
' and search grids. P_fncExcelOut opens the Excel wrapper and calls P_fncExcelTemplate to lay out
' the labels, column widths, the history header row and the picture box. It then fills the
' basic-information values from form controls, writes one worksheet row per history grid row from
' row 12 down, borders them and saves. The other members sort the list grid when a column header
' is clicked, find which tab button is highlighted, format a search sheet, and count equipment
' rows per class through SQL. The enums give the column indexes that these grids use.
Imports TORVAVIK.Win.Controls
Imports TORVAVIK.Common.Utility

Partial Public Class frmSRC161
    Inherits EvviRio.frmBase

#Region "IDとオブジェクトのConst定義"

    '処理区分
    Private Enum LIST_SRC_COL
        ''' <summary>
        ''' Column indexes for the sheet formatted in P_fncSheetFormatSerch: the first eight are
        ''' visible captioned columns, STK_PLACE_CD and STATUS are set to width 0, and MAX_COL
        ''' follows STATUS, so it equals 10.
        ''' </summary>
        EQ_STK_NO = 0
        EQUIPMENT_NM
        MODEL_NO
        EQUIPMENT_ID_NM
        STAFF_CD
        STAFF_NM
        DETAIL_MEMO
        STATUS_NM
        STK_PLACE_CD
        STATUS
        MAX_COL
    End Enum

    '一覧リスト
    Private Enum LIST_COL_NO
        ''' <summary>
        ''' Column indexes into eshList; in this file only EQ_STK_NO is read, from the active row,
        ''' to fill cell C2 of the export.
        ''' </summary>
        EQ_STK_NO = 0
        STATUS_NM
        EQUIPMENT_NM
        MODEL_NO
        STK_PLACE_NM
        EQ_CLASS_CD
        STK_PLACE_CD
        IO_DETAIL_NO
    End Enum

    '履歴リスト
    Private Enum LIST_HISTORY
        ''' <summary>
        ''' Column indexes into eshHistory, used both for the header captions in worksheet row 11
        ''' and for each exported data row; UPDT_DT and UPDT_USER are not exported.
        ''' </summary>
        PLATE_IO_ID_NM = 0                                                '入出庫区分
        PLATE_IO_DT                                                       '入出庫日付
        PLACE_CD_NM                                                       '場所
        OUT_PURP                                                          '出庫目的
        RETURN_PLN_DT                                                     '返却予定日
        STAFF_NM                                                          '担当者名
        EQ_IO_MEMO                                                        '入出庫備考
        UPDT_DT                                                           '更新日時
        UPDT_USER                                                         '更新者名
        ''' <summary>
        ''' Follows UPDT_USER (index 8), so it equals 9.
        ''' </summary>
        MAX_COL
        ''' <summary>
        ''' Given explicitly as 50, so it is not a column index like the members before it; nothing
        ''' in this file reads it.
        ''' </summary>
        MAX_ROW = 50
    End Enum

    ' Excelヘッダサイズ

#End Region

#Region "クラス定数定義"

    ''' <summary>
    ''' Must be called after objEx.Open(), as P_fncExcelOut does; eshSheet only supplies header
    ''' captions, and the cell layout here must match the cells P_fncExcelOut writes into.
    ''' </summary>
    Private Function P_fncExcelTemplate(ByRef objEx As TORVAVIK.Win.Utility.Excel, ByRef eshSheet As SheetEx) As Boolean
        Try
            Dim ColCnt As Integer = 0
            ' Chr(ColCnt + 65) turns 0..23 into the letters A..X (for example 23 gives Chr(88) =
            ' "X"); this only works for single-letter columns, so the upper bound cannot pass 25.
            For ColCnt = 0 To 23
                objEx.ColumnsColumnWidth(Chr(ColCnt + 65) & ":" & Chr(ColCnt + 65), 5)
            Next
            Dim RowCnt As Integer = 0
            ' Rows 1 to 11 get a fixed height; data rows from 12 down are auto-fitted later by
            ' P_fncExcelOut instead.
            For RowCnt = 1 To 11
                objEx.RowsRowHeight(RowCnt.ToString & ":" & RowCnt.ToString, 15)
            Next

            objEx.RangeWrapText("A1", False)
            objEx.RangeFontBold("A1", True)
            objEx.RangeFontSize("A1", 12)
            objEx.RangeValue("A1", "基本情報")

            ' Labels go in A2:A8 and I2:I4, and P_fncExcelOut writes the matching values into
            ' C2:C8 and K2:K4, so both lists must stay in step.
            objEx.RangeValue("A2", "備品管理番号")
            objEx.RangeValue("A3", "備品名称")
            objEx.RangeValue("A4", "型番")
            objEx.RangeValue("A5", "備品管理者名")
            objEx.RangeValue("A6", "備品分類")
            objEx.RangeValue("A7", "現在所在場所")
            objEx.RangeValue("A8", "備考")

            objEx.RangeValue("I2", "保管開始日")
            objEx.RangeValue("I3", "保管期限日")
            objEx.RangeValue("I4", "備品区分")

            ' Wrapping stays off so labels and values spill across the neighbouring width-5
            ' columns instead of wrapping inside one narrow cell.
            objEx.RangeWrapText("A2", False)
            objEx.RangeWrapText("A3", False)
            objEx.RangeWrapText("A4", False)
            objEx.RangeWrapText("A5", False)
            objEx.RangeWrapText("A6", False)
            objEx.RangeWrapText("A7", False)
            objEx.RangeWrapText("A8", False)

            objEx.RangeWrapText("C2", False)
            objEx.RangeWrapText("C3", False)
            objEx.RangeWrapText("C4", False)
            objEx.RangeWrapText("C5", False)
            objEx.RangeWrapText("C6", False)
            objEx.RangeWrapText("C7", False)
            objEx.RangeWrapText("C8", False)

            objEx.RangeWrapText("I2", False)
            objEx.RangeWrapText("I3", False)
            objEx.RangeWrapText("I4", False)

            objEx.RangeWrapText("K2", False)
            objEx.RangeWrapText("K3", False)
            objEx.RangeWrapText("K4", False)

            objEx.RangeFontBold("A10", True)
            objEx.RangeFontSize("A10", 12)
            objEx.RangeWrapText("A10", False)
            objEx.RangeValue("A10", "履歴情報")

            ' Captions come from row 0 of the history grid's column headers, so the export repeats
            ' the on-screen titles; the start columns A, C, E, K, O, Q and T match the merges
            ' below and the data columns in P_fncExcelOut.
            objEx.RangeValue("A11", eshSheet.ColumnHeaders(LIST_HISTORY.PLATE_IO_ID_NM, 0).Value())
            objEx.RangeValue("C11", eshSheet.ColumnHeaders(LIST_HISTORY.PLATE_IO_DT, 0).Value())
            objEx.RangeValue("E11", eshSheet.ColumnHeaders(LIST_HISTORY.PLACE_CD_NM, 0).Value())
            objEx.RangeValue("K11", eshSheet.ColumnHeaders(LIST_HISTORY.OUT_PURP, 0).Value())
            objEx.RangeValue("O11", eshSheet.ColumnHeaders(LIST_HISTORY.RETURN_PLN_DT, 0).Value())
            objEx.RangeValue("Q11", eshSheet.ColumnHeaders(LIST_HISTORY.STAFF_NM, 0).Value())
            objEx.RangeValue("T11", eshSheet.ColumnHeaders(LIST_HISTORY.EQ_IO_MEMO, 0).Value())

            objEx.RangeHorizontalAlignment("A11:T11", TORVAVIK.Win.Utility.Excel.XlHAlign.xlHAlignCenter)

            ' The spans A:B, C:D, E:J, K:N, O:P, Q:S and T:W cover 2+2+6+4+2+3+4 = 23 columns,
            ' which is A through W; P_fncExcelOut repeats the same spans on every data row.
            objEx.RangeMergeCells("A11:B11", True)
            objEx.RangeMergeCells("C11:D11", True)
            objEx.RangeMergeCells("E11:J11", True)
            objEx.RangeMergeCells("K11:N11", True)
            objEx.RangeMergeCells("O11:P11", True)
            objEx.RangeMergeCells("Q11:S11", True)
            objEx.RangeMergeCells("T11:W11", True)

            'ヘッダーの罫線
            objEx.RangeBorders("A11:W11", TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeBottom, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
            objEx.RangeBorders("A11:W11", TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeTop, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
            objEx.RangeBorders("A11:W11", TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeLeft, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
            objEx.RangeBorders("A11:W11", TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeRight, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
            objEx.RangeBorders("A11:W11", TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlInsideVertical, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
            objEx.RangeInteriorColor("A11:W11", Color.CornflowerBlue)

            ' T2:W9 is framed and merged into one box, which P_fncExcelOut fills with the picture
            ' when there is one.
            objEx.RangeBorders("T2:W9", TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeBottom, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
            objEx.RangeBorders("T2:W9", TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeTop, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
            objEx.RangeBorders("T2:W9", TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeLeft, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
            objEx.RangeBorders("T2:W9", TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeRight, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)

            objEx.RangeMergeCells("T2:W9", True)

            ' Y:AB are helper columns: P_fncExcelOut copies the place, purpose, staff and memo
            ' texts into these unmerged cells while the rows are auto-fitted, and then deletes the
            ' columns before saving.
            objEx.ColumnsColumnWidth("Y:Y", 30.0)
            objEx.ColumnsColumnWidth("Z:Z", 20.0)
            objEx.ColumnsColumnWidth("AA:AA", 15.0)
            objEx.ColumnsColumnWidth("AB:AB", 20.0)

            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' ファイル出力ボタンが押された場合、一覧Excel出力実行を行う
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Function P_fncExcelOut(ByVal strFileName As String, ByVal strFilePath As String) As Boolean
        Try
            ' Repaints the form before the long, blocking Excel work starts.
            Me.Refresh()
            Me.Cursor = Cursors.WaitCursor

            ' Using disposes the Excel wrapper on every path, including when an exception is
            ' rethrown.
            Using objEx As New TORVAVIK.Win.Utility.Excel

                With objEx
                    .FilePath = strFilePath
                    .FileName = strFileName
                    ' These are Excel header and footer codes: &"font,style" sets the font, &U
                    ' underlines, &14 and &10 set the size, and &P/&N prints the page number and
                    ' page count; the two vbCr push the date down, and the date comes from the
                    ' database's Sysdate rather than the local clock.
                    .CenterHeader = "&""ＭＳ ゴシック,太字""&U&14備品情報"
                    .RightHeader = vbCr & vbCr & "&""ＭＳ ゴシック,標準""&10 作成日：" & G_objDbClient.Sysdate().ToString("yyyy/MM/dd")
                    .CenterFooter = "&P/&N"
                    ' Repeats worksheet row 11, the history header, at the top of every printed
                    ' page.
                    .PrintTitleRows = "$11:$11"
                    .Open()

                    ' Must run after Open; its Boolean result is ignored, so a failure surfaces
                    ' only as a rethrown exception.
                    P_fncExcelTemplate(objEx, eshHistory)

                    ' The leading apostrophe makes Excel store the value as text, so the number
                    ' and dates keep their displayed form; this line relies on eshList having an
                    ' active row.
                    .RangeValue("C2", "'" & eshList(LIST_COL_NO.EQ_STK_NO, eshList.ActivePosition.Row).Text())
                    .RangeValue("C3", iedEquipmentNm.Text())
                    .RangeValue("C4", iedModelNo.Text())
                    .RangeValue("C5", lblStaffNm.Text())
                    .RangeValue("C6", lblEqClassNm.Text())
                    .RangeValue("C7", lblLastPlaceNm.Text())
                    .RangeValue("C8", iedMemo.Text())
                    ' Dates are written only when present, so an empty date leaves K2 or K3 blank.
                    If idaStkStartDt.Value IsNot Nothing Then
                        .RangeValue("K2", "'" & idaStkStartDt.Value.ToString("yyyy/MM/dd"))
                    End If
                    If idaStkEndDt.Value IsNot Nothing Then
                        .RangeValue("K3", "'" & idaStkEndDt.Value.ToString("yyyy/MM/dd"))
                    End If
                    .RangeValue("K4", lblEquipmentIdNm.Text())

                    Dim intRowCNT As Integer = 0

                    ' History row i goes to worksheet row i + 12; for example, grid row 0 goes to
                    ' row 12 and grid row 2 goes to row 14. When the grid has no rows, nothing is
                    ' written.
                    For intRowCNT = 0 To eshHistory.MaxRows - 1

                        .RangeValue("A" & (intRowCNT + 12).ToString, eshHistory(LIST_HISTORY.PLATE_IO_ID_NM, intRowCNT).Text())

                        ' Date cells are skipped when the grid value is Nothing; otherwise the
                        ' displayed text is written as text via the apostrophe.
                        If eshHistory(LIST_HISTORY.PLATE_IO_DT, intRowCNT).Value IsNot Nothing Then
                            .RangeValue("C" & (intRowCNT + 12).ToString, "'" & eshHistory(LIST_HISTORY.PLATE_IO_DT, intRowCNT).Text())
                        End If

                        .RangeValue("E" & (intRowCNT + 12).ToString, eshHistory(LIST_HISTORY.PLACE_CD_NM, intRowCNT).Text())
                        ' The same text is also written into the unmerged helper column, which is
                        ' removed again after all rows are fitted.
                        .RangeValue("Y" & (intRowCNT + 12).ToString, eshHistory(LIST_HISTORY.PLACE_CD_NM, intRowCNT).Text())

                        .RangeValue("K" & (intRowCNT + 12).ToString, eshHistory(LIST_HISTORY.OUT_PURP, intRowCNT).Text())
                        .RangeValue("Z" & (intRowCNT + 12).ToString, eshHistory(LIST_HISTORY.OUT_PURP, intRowCNT).Text())

                        If eshHistory(LIST_HISTORY.RETURN_PLN_DT, intRowCNT).Value IsNot Nothing Then
                            .RangeValue("O" & (intRowCNT + 12).ToString, "'" & eshHistory(LIST_HISTORY.RETURN_PLN_DT, intRowCNT).Text())
                        End If

                        .RangeValue("Q" & (intRowCNT + 12).ToString, eshHistory(LIST_HISTORY.STAFF_NM, intRowCNT).Text())
                        .RangeValue("AA" & (intRowCNT + 12).ToString, eshHistory(LIST_HISTORY.STAFF_NM, intRowCNT).Text())

                        .RangeValue("T" & (intRowCNT + 12).ToString, eshHistory(LIST_HISTORY.EQ_IO_MEMO, intRowCNT).Text())
                        .RangeValue("AB" & (intRowCNT + 12).ToString, eshHistory(LIST_HISTORY.EQ_IO_MEMO, intRowCNT).Text())

                        ' Each data row gets the same merge spans as header row 11.
                        .RangeMergeCells("A" & (intRowCNT + 12).ToString & ":B" & (intRowCNT + 12).ToString, True)
                        .RangeMergeCells("C" & (intRowCNT + 12).ToString & ":D" & (intRowCNT + 12).ToString, True)
                        .RangeMergeCells("E" & (intRowCNT + 12).ToString & ":J" & (intRowCNT + 12).ToString, True)
                        .RangeMergeCells("K" & (intRowCNT + 12).ToString & ":N" & (intRowCNT + 12).ToString, True)
                        .RangeMergeCells("O" & (intRowCNT + 12).ToString & ":P" & (intRowCNT + 12).ToString, True)
                        .RangeMergeCells("Q" & (intRowCNT + 12).ToString & ":S" & (intRowCNT + 12).ToString, True)
                        .RangeMergeCells("T" & (intRowCNT + 12).ToString & ":W" & (intRowCNT + 12).ToString, True)

                        ' Wrapping is set on the top-left cell of each merged span, which holds
                        ' the span's value.
                        .RangeWrapText("A" & (intRowCNT + 12).ToString, True)
                        .RangeWrapText("C" & (intRowCNT + 12).ToString, True)
                        .RangeWrapText("E" & (intRowCNT + 12).ToString, True)
                        .RangeWrapText("K" & (intRowCNT + 12).ToString, True)
                        .RangeWrapText("O" & (intRowCNT + 12).ToString, True)
                        .RangeWrapText("Q" & (intRowCNT + 12).ToString, True)
                        .RangeWrapText("T" & (intRowCNT + 12).ToString, True)

                        ' The height is fitted per row, because the wrapped texts differ in
                        ' length.
                        .RowsEntireRowAutoFit((intRowCNT + 12).ToString & ":" & (intRowCNT + 12).ToString, True)
                    Next

                    ' The helper copies are deleted only after every row has been fitted; the
                    ' fitted row heights stay.
                    .ColumnsDelete("Y:AB")

                    ' After the loop, the counter is one past the last index (MaxRows), so
                    ' subtracting 1 gives the last grid index; with 3 rows it becomes 2 and the
                    ' range is A12:W14.
                    intRowCNT = intRowCNT - 1

                    .RangeBorders("A12:W" & (intRowCNT + 12).ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeBottom, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                    .RangeBorders("A12:W" & (intRowCNT + 12).ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeTop, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                    .RangeBorders("A12:W" & (intRowCNT + 12).ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeLeft, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                    .RangeBorders("A12:W" & (intRowCNT + 12).ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeRight, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                    .RangeBorders("A12:W" & (intRowCNT + 12).ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlEdgeBottom, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                    .RangeBorders("A12:W" & (intRowCNT + 12).ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlInsideVertical, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)

                    ' An inside horizontal border exists only when the range spans two or more
                    ' rows, which is when the last index is above 0.
                    If intRowCNT > 0 Then
                        .RangeBorders("A12:W" & (intRowCNT + 12).ToString, TORVAVIK.Win.Utility.Excel.XlBordersIndex.xlInsideHorizontal, TORVAVIK.Win.Utility.Excel.XlLineStyle.xlContinuous)
                    End If

                    ' Relies on picImage.Tag holding the picture's file path whenever an image is
                    ' shown.
                    If picImage.Image IsNot Nothing Then
                        .RangeAddPicture("T2:W9", picImage.Tag.ToString)
                    End If

                    .SaveClose(True)
                End With
            End Using
        Catch ex As Exception
            Throw
        Finally
            ' Runs whether the export finished or threw.
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' 履歴カラムヘッダー押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ColumnHeadersClick _
        (ByVal sender As System.Object, _
         ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs)

        Dim strMark As String = String.Empty
        Dim intCnt As Integer

        Try
            ' With unsaved changes, any answer other than Yes abandons the sort and leaves the
            ' change flag set.
            If P_blnChangeFlg = True Then

                If G_fncMsgBox("保存されていません。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    Return
                End If
            End If
            P_blnChangeFlg = False
            ' Redraw is turned off during the sort and the header rewrite; Finally turns it back
            ' on, even after the early Return.
            eshList.Redraw = False

            Dim sKey(0) As GrapeCity.Win.ElTabelle.SortItem
            ' A header with no value, or one already carrying SortAscString, sorts ascending and
            ' is marked with SortDescString; any other header sorts descending and is marked with
            ' SortAscString. So a plain caption first sorts descending, and each later click
            ' alternates.
            If eshList.ColumnHeaders(e.Column).Value() = Nothing OrElse eshList.ColumnHeaders(e.Column).Value().ToString().Contains(eshList.SortAscString) Then
                strMark = eshList.SortDescString
                sKey(0) = New GrapeCity.Win.ElTabelle.SortItem(e.Column, False, GrapeCity.Win.ElTabelle.SortOrder.Ascending)
            Else
                strMark = eshList.SortAscString
                sKey(0) = New GrapeCity.Win.ElTabelle.SortItem(e.Column, False, GrapeCity.Win.ElTabelle.SortOrder.Descending)
            End If
            eshList.Sort(sKey)

            ' Strips both marks from every header and trims it, so after this loop only the
            ' clicked column gets a mark again.
            For intCnt = 0 To eshList.MaxColumns - 1 'ソート後、列ヘッダーの文字列を整える。
                If eshList.ColumnHeaders(intCnt).Value() = Nothing Then
                    eshList.ColumnHeaders(intCnt).Value = ""
                Else
                    eshList.ColumnHeaders(intCnt).Value() = eshList.ColumnHeaders(intCnt).Value().ToString().Replace(eshList.SortAscString, "").Replace(eshList.SortDescString, "").Trim()
                End If
            Next
            ' The three leading spaces and the trailing space are removed by the Trim above on the
            ' next click.
            eshList.ColumnHeaders(e.Column).Value() = "   " & eshList.ColumnHeaders(e.Column).Value().ToString() & " " & strMark
            ' Calls the form's leave-cell handling directly for the current active position with
            ' ForcedMoveToTop, so whatever it refreshes follows the re-sorted rows.
            Dim LeaveCellEventArgs As New GrapeCity.Win.ElTabelle.LeaveCellEventArgs(eshList.ActivePosition, _
            GrapeCity.Win.ElTabelle.MoveStatus.ForcedMoveToTop, False)
            eshList_LeaveCell(sender, LeaveCellEventArgs)
        Catch ex As Exception
            Throw
        Finally
            eshList.Redraw = True
        End Try

    End Sub

    ''' <summary>
    ''' 押下されたボタンより検索用分類選択を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function P_fncGetButtonFocus() As EQ_CATEGORY

        ' Scans pnlTabSwitch for the button painted in the user's reverse colour and maps it to a
        ' category; a highlighted button that is none of the three gives -1, and when no button is
        ' highlighted, the default value of EQ_CATEGORY is returned.
        Dim blnFocus As Boolean

        Try
            For Each objControl As Control In pnlTabSwitch.Controls

                ' Compares the exact type, so only controls whose type is exactly Button are
                ' examined; everything else falls through the empty branch.
                If objControl.GetType IsNot GetType(Button) Then
                Else
                    If DirectCast(objControl, Button).BackColor = G_stcUserInfo.objReverceColor Then

                        blnFocus = True
                        ' blnFocus is True, so each test is true only when this control is that
                        ' particular tab button.
                        If blnFocus = DirectCast(objControl, Button).Equals(btnTabClass) Then
                            P_fncGetButtonFocus = EQ_CATEGORY.EQ_CLASS
                        ElseIf blnFocus = DirectCast(objControl, Button).Equals(btnTabStock) Then
                            P_fncGetButtonFocus = EQ_CATEGORY.STOCK
                        ElseIf blnFocus = DirectCast(objControl, Button).Equals(btnTabUse) Then
                            P_fncGetButtonFocus = EQ_CATEGORY.USE
                        Else
                            P_fncGetButtonFocus = -1
                        End If
                    End If

                    If objControl.HasChildren = True Then
                        P_fncGetButtonFocus()
                    End If
                End If
            Next

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' シート書式設定
    ''' </summary>
    ''' <param name="eshSheet">処理定義</param>
    ''' <remarks></remarks>
    Private Function P_fncSheetFormatSerch(ByRef eshSheet As TORVAVIK.Win.Controls.SheetEx) As Boolean

        ' Sets up the given sheet as read-only and multiline, with clipboard use off and automatic
        ' sorting on; it then adds the eight visible columns with captions and widths, followed by
        ' two zero-width columns.
        Dim intCol As Integer
        Dim NotShowColor As Color

        Try
            eshSheet.MaxColumns = COL_COUNT
            eshSheet.ViewMode = GrapeCity.Win.ElTabelle.ViewMode.ReadOnly
            eshSheet.EditType = GrapeCity.Win.ElTabelle.EditType.Multiline
            eshSheet.AllowClipboard = False
            eshSheet.MaxColumns = COL_COUNT     '列数を設定
            eshSheet.Font = New System.Drawing.Font("ＭＳ ゴシック", 9)
            eshSheet.ForeColor = Color.Black
            eshSheet.DisabledForeColor = Color.Black
            eshSheet.AutoSort = True
            eshSheet.RowHeaders.Visible = True
            eshSheet.ColumnHeaders.AllowResize = True
            eshSheet.RowHeaders.Font = New Font("ＭＳ ゴシック", 9)
            '列の設定
            '各列のIME入力制限
            For intCol = 0 To 7
                eshSheet.SetTextEditor(intCol, 0, ImeMode.AlphaFull, False, True, True)
            Next
            eshSheet.ColumnHeaders.Font = New Font("ＭＳ ゴシック", 9)

            eshSheet.SetColumn(LIST_SRC_COL.EQ_STK_NO, "備品管理番号", 82)
            eshSheet.SetColumn(LIST_SRC_COL.EQUIPMENT_NM, "備品名称", 200)
            eshSheet.SetColumn(LIST_SRC_COL.MODEL_NO, "型番", 100)
            eshSheet.SetColumn(LIST_SRC_COL.EQUIPMENT_ID_NM, "備品区分", 70)
            eshSheet.SetColumn(LIST_SRC_COL.STAFF_CD, "備品管理者ｺｰﾄﾞ", 80)
            eshSheet.SetColumn(LIST_SRC_COL.STAFF_NM, "備品管理者名", 80)
            eshSheet.SetColumn(LIST_SRC_COL.DETAIL_MEMO, "備考", 100)
            eshSheet.SetColumn(LIST_SRC_COL.STATUS_NM, "管理状況", 70)

            ' NotShowColor is never assigned, so it holds the default Color; with width 0, these
            ' columns stay out of view while their values remain readable by index.
            eshSheet.SetColumn(LIST_SRC_COL.STK_PLACE_CD, LIST_SRC_COL.STK_PLACE_CD.ToString, 0, NotShowColor, NotShowColor, True)
            eshSheet.SetColumn(LIST_SRC_COL.STATUS, LIST_SRC_COL.STATUS.ToString, 0, NotShowColor, NotShowColor, True)

            Return True
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' 備品に関連するデータの数を返す
    ''' </summary>
    ''' <param name="strCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function P_fncGetDataCount(ByVal strCode As String) As String

        Dim strReturn As String = String.Empty
        Dim strSQL As New System.Text.StringBuilder

        Try
            strSQL.Append(ControlChars.CrLf).Append("SELECT")
            ' COUNT counts joined rows, so one EQ_STK_NO with several matching BDT162 rows is
            ' counted once per row.
            strSQL.Append(ControlChars.CrLf).Append("    COUNT(BDT161.EQ_STK_NO) AS DATA_CNT")
            strSQL.Append(ControlChars.CrLf).Append("FROM ")
            strSQL.Append(ControlChars.CrLf).Append("(")
            strSQL.Append(ControlChars.CrLf).Append("     BDT161")
            strSQL.Append(ControlChars.CrLf).Append("     INNER JOIN BDT162")
            ' The closing parenthesis ends the "(" opened after FROM.
            strSQL.Append(ControlChars.CrLf).Append("       ON ( BDT161.EQ_STK_NO = BDT162.EQ_STK_NO ))")
            strSQL.Append(ControlChars.CrLf).Append("WHERE BDT161.DISPOSE_DT IS NULL")
            ' The class code is embedded in the SQL through UtilString.ToSql.
            strSQL.Append(ControlChars.CrLf).Append("  AND BDT162.EQ_CLASS_CD = ").Append(UtilString.ToSql(strCode))

            ' The scalar result goes through UtilNumber.ToLong before being wrapped in the
            ' parentheses.
            strReturn = "（" & UtilNumber.ToLong(G_objDbClient.ExecuteScalar(strSQL.ToString)) & "）"

        Catch ex As Exception
            Throw

        End Try

        Return strReturn
    End Function

#End Region

End Class
