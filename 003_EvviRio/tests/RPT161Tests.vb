Imports System.Reflection
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

''' <summary>備品管理台帳 (the ledger workbook); ISJexインターフェース.</summary>
Public Class RPT161Tests

    ''' <summary>Two places, two classes, four items (one disposed, one out).</summary>
    Private Shared Sub AddEquipment(ByVal objDb As TestDb)
        ' Item 0000003 is disposed, and 0000004 (STATUS 3) is out at the place of use 101.
        ' 0000004's end date carries a time of day, which the date-range test relies on.
        For Each strSql As String In {
            "INSERT INTO BMT072 (PLACE_CD, KIND_ID, PLACE_NM, DEL_FLG) VALUES ('001', 0, '本社倉庫', 0), ('002', 0, '支店倉庫', 0), ('101', 1, '会議室', 0)",
            "INSERT INTO BMT074 (EQ_CLASS_CD, EQ_CLASS_NM, DEL_FLG) VALUES ('01', '机', 0), ('02', '椅子', 0)",
            "INSERT INTO BDT161 (EQ_STK_NO, STATUS, STK_PLACE_CD, STK_END_DT, DISPOSE_DT) VALUES " &
                "('0000001', 0, '002', '2030-04-01 00:00:00', NULL), ('0000002', 0, '001', '2030-06-30 00:00:00', NULL), " &
                "('0000003', 0, '001', '2031-01-01 00:00:00', '2024-05-01 00:00:00'), ('0000004', 3, '101', '2030-06-30 18:00:00', NULL)",
            "INSERT INTO BDT162 (EQ_STK_NO, EQ_DETAIL_NO, EQ_CLASS_CD, EQUIPMENT_NM, EQUIPMENT_ID) VALUES " &
                "('0000001', 1, '02', '回転椅子', 1), ('0000002', 1, '01', '事務机', 1), ('0000003', 1, '01', '古い机', 1), ('0000004', 1, '02', '会議椅子', 1)"}
            objDb.Scalar(strSql)
        Next
    End Sub

    Private Shared Sub DoubleClick(ByVal eshSheet As TORVAVIK.Win.Controls.SheetEx, ByVal intRow As Integer)
        ' Controls(0) is taken to be the grid. The double-click is raised on column 0 of the given
        ' row.
        GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(eshSheet.Controls(0), New Object() {New DataGridViewCellEventArgs(0, intRow)})
    End Sub

    Private Shared Sub SelectRows(ByVal eshSheet As TORVAVIK.Win.Controls.SheetEx, ByVal ParamArray intRows As Integer())
        ' The selection is set on the grid itself after clearing it, so only the given rows are
        ' selected.
        Dim grd As DataGridView = CType(eshSheet.Controls(0), DataGridView)
        grd.ClearSelection()
        For Each i As Integer In intRows
            grd.Rows(i).Selected = True
        Next
    End Sub

    Private Shared Function Captions(ByVal eshSheet As TORVAVIK.Win.Controls.SheetEx) As String()
        ' Column 0 of each row holds the field's caption.
        Return Enumerable.Range(0, eshSheet.MaxRows).Select(Function(i) eshSheet(0, i).Text).ToArray()
    End Function

    ''' <summary>The workbook's rows as text, row by row.</summary>
    Private Shared Function ReadBook(ByVal strFile As String, Optional ByRef objSheet As ISheet = Nothing) As String()()
        Using fs As New FileStream(strFile, FileMode.Open, FileAccess.Read)
            ' The sheet is handed back through objSheet for the style checks, and the stream is
            ' closed once the workbook is read.
            objSheet = New HSSFWorkbook(fs).GetSheetAt(0)
        End Using
        Dim lst As New List(Of String())
        For r As Integer = 0 To objSheet.LastRowNum
            Dim objRow As IRow = objSheet.GetRow(r)
            ' LastCellNum is one past the last cell index, so the range covers every cell; absent
            ' cells read as "".
            lst.Add(Enumerable.Range(0, objRow.LastCellNum).Select(Function(c) If(objRow.GetCell(c) Is Nothing, "", objRow.GetCell(c).ToString())).ToArray())
        Next
        Return lst.ToArray()
    End Function

    ''' <summary>Runs 出力 into a new file and reads the workbook back (Nothing when none was written).</summary>
    Private Shared Function Output(ByVal frm As frmRPT161, ByVal objAnswer As DialogAnswerer, Optional ByRef objSheet As ISheet = Nothing) As String()()
        ' A new file name each call lets File.Exists show whether this run wrote a workbook.
        Dim strFile As String = Path.Combine(Environment.CurrentDirectory, Guid.NewGuid.ToString("N") & ".xls")
        objAnswer.FileName = strFile
        frm.btnExcelOutput.PerformClick()
        Return If(File.Exists(strFile), ReadBook(strFile, objSheet), Nothing)
    End Function

    <Fact>
    Public Sub LedgerIsWrittenGroupedByPlaceAndTheChosenFieldsComeBack()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            AddEquipment(objDb)
            Dim frm As frmRPT161 = objDb.Open(Of frmRPT161)(objDb.MainForm.mnuRPT161)
            ' The grouping combo has a blank first option, meaning no grouping.
            Assert.Equal({"", "保管場所別", "使用場所別", "備品分類別"}, Enumerable.Range(0, frm.icoEqCategory.Items.Count).Select(Function(i) frm.icoEqCategory.Items(i).Text).ToArray())
            Assert.Equal({"備品管理番号", "備品分類", "備品名称", "型番", "現在所在場所"}, Captions(frm.eshListOutPut))

            ' Fields: 型番 out (double-click), 保管期限日 in after 備品名称 (double-click), 管理状況 added and moved to the top.
            DoubleClick(frm.eshListOutPut, 3)
            ' The active output row is 備品名称, so the field added next goes after it.
            frm.eshListOutPut.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, 2)
            DoubleClick(frm.eshListBase, 10)
            ' Base row 17 is 管理状況. It is added, then moved to the top.
            SelectRows(frm.eshListBase, 17)
            frm.btnAdd.PerformClick()
            frm.btnListTop.PerformClick()
            Assert.Equal({"管理状況", "備品管理番号", "備品分類", "備品名称", "保管期限日", "現在所在場所"}, Captions(frm.eshListOutPut))
            ' Base rows already in the output list are disabled. Row 4 (型番) is enabled again once
            ' 型番 is removed.
            Assert.False(frm.eshListBase.Rows(17).Enabled)
            Assert.True(frm.eshListBase.Rows(4).Enabled)

            ' Index 1 groups by storage place.
            frm.icoEqCategory.SelectedIndex = 1
            Dim objSheet As ISheet = Nothing
            Dim strRows As String()() = Output(frm, objAnswer, objSheet)
            Assert.Empty(objAnswer.Messages)
            ' Storage places in order of code, each its own page; the item out and the disposed one are left out.
            Assert.Equal({"管理状況", "備品管理番号", "備品分類", "備品名称", "保管期限日", "現在所在場所"}, strRows(0))
            ' 0000002 comes first because its place, 本社倉庫 (001), has the lower code.
            Assert.Equal({"在庫", "0000002", "机", "事務机", "2030/06/30", "本社倉庫"}, strRows(1))
            Assert.Equal({"0000001", "支店倉庫"}, {strRows(2)(1), strRows(2)(5)})
            ' Header plus two items: 0000003 is disposed and 0000004 is out.
            Assert.Equal(3, strRows.Length)
            ' A break after row 1 starts each place on its own page.
            Assert.Equal({1}, objSheet.RowBreaks)
            ' Column widths are kept in 1/256 of a character, so integer division by 256 gives
            ' whole characters.
            Assert.Equal({10, 12, 20, 30, 12, 24}, Enumerable.Range(0, 6).Select(Function(c) objSheet.GetColumnWidth(c) \ 256).ToArray())
            Assert.Equal(BorderStyle.Thin, objSheet.GetRow(2).GetCell(5).CellStyle.BorderBottom)
            Assert.Contains("備品管理台帳", objSheet.Header.Center)
            ' The date on the header's second line.
            Assert.Equal(vbLf & "&""ＭＳ ゴシック,標準""&10 作成日：" & Now.ToString("yyyy/MM/dd"), objSheet.Header.Right)
            ' &P/&N prints the page number over the page count.
            Assert.Equal("&P/&N", objSheet.Footer.Center)
            frm.btnClose.PerformClick()

            ' Next time (a new start of the screen) the fields and their order come back.
            frm = objDb.Open(Of frmRPT161)(objDb.MainForm.mnuRPT161)
            Assert.Equal({"管理状況", "備品管理番号", "備品分類", "備品名称", "保管期限日", "現在所在場所"}, Captions(frm.eshListOutPut))
            Assert.False(frm.eshListBase.Rows(10).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub LedgerGroupsByClassOrUsePlaceOrNotAtAll()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            AddEquipment(objDb)
            Dim frm As frmRPT161 = objDb.Open(Of frmRPT161)(objDb.MainForm.mnuRPT161)
            Dim objSheet As ISheet = Nothing
            ' No unit: every item not disposed, by number, on one page.
            Dim strRows As String()() = Output(frm, objAnswer, objSheet)
            Assert.Equal({"0000001", "0000002", "0000004"}, strRows.Skip(1).Select(Function(r) r(0)).ToArray())
            Assert.Empty(objSheet.RowBreaks)
            ' Use places: only the item out, at its use place.
            frm.icoEqCategory.SelectedIndex = 2
            strRows = Output(frm, objAnswer, objSheet)
            ' Only 0000004 is at a place of use. With the default fields, column 4 is the place.
            Assert.Equal({"0000004", "会議室"}, {strRows(1)(0), strRows(1)(4)})
            Assert.Equal(2, strRows.Length)
            ' Classes: 机 (01) then 椅子 (02), a page each.
            frm.icoEqCategory.SelectedIndex = 3
            strRows = Output(frm, objAnswer, objSheet)
            ' Classes go by code, 01 (机) before 02 (椅子). A break after row 1 and a top border on
            ' row 2 mark the new group.
            Assert.Equal({"0000002 机", "0000001 椅子", "0000004 椅子"}, strRows.Skip(1).Select(Function(r) r(0) & " " & r(1)).ToArray())
            Assert.Equal({1}, objSheet.RowBreaks)
            Assert.Equal(BorderStyle.Thin, objSheet.GetRow(2).GetCell(0).CellStyle.BorderTop)
            Assert.Empty(objAnswer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub DateRangeAndDisposedItemsChooseTheRows()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            AddEquipment(objDb)
            Dim frm As frmRPT161 = objDb.Open(Of frmRPT161)(objDb.MainForm.mnuRPT161)
            ' The end day counts whole (0000004 ends at 18:00 that day).
            frm.idaStkEndDtFrom.Value = New GrapeCity.Win.Input.DateTimeEx(#6/1/2030#)
            frm.idaStkEndDtTo.Value = New GrapeCity.Win.Input.DateTimeEx(#6/30/2030#)
            ' The whole To day counts, so 0000004, ending that evening, is included; 0000001's end
            ' lies outside the range.
            Assert.Equal({"0000002", "0000004"}, Output(frm, objAnswer).Skip(1).Select(Function(r) r(0)).ToArray())
            ' Disposed items only when asked for.
            frm.idaStkEndDtTo.Value = New GrapeCity.Win.Input.DateTimeEx(#1/1/2031#)
            Assert.Equal({"0000002", "0000004"}, Output(frm, objAnswer).Skip(1).Select(Function(r) r(0)).ToArray())
            frm.chkDispose.Checked = True
            ' 0000003 appears only once disposed items are asked for.
            Assert.Equal({"0000002", "0000003", "0000004"}, Output(frm, objAnswer).Skip(1).Select(Function(r) r(0)).ToArray())
            Assert.Empty(objAnswer.Messages)
            ' A start after the end, and a range with nothing in it: no workbook.
            frm.idaStkEndDtFrom.Value = New GrapeCity.Win.Input.DateTimeEx(#1/2/2031#)
            ' A From date after the To date gives a message and no workbook; Output returns
            ' Nothing.
            Assert.Null(Output(frm, objAnswer))
            frm.idaStkEndDtTo.Value = Nothing
            ' With To cleared, nothing matches the remaining range, so a second message appears
            ' and again nothing is written.
            Assert.Null(Output(frm, objAnswer))
            Assert.Equal({"保管期限日の日付が正しくありません。", "該当データが存在しません。"}, objAnswer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub FieldOrderIsSavedWithTheLedgerAndClearGoesBackToIt()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            AddEquipment(objDb)
            Dim frm As frmRPT161 = objDb.Open(Of frmRPT161)(objDb.MainForm.mnuRPT161)
            ' 備品分類 down one, then to the bottom; 現在所在場所 up one; 型番 removed.
            frm.eshListOutPut.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, 1)
            ' The active row follows the moved field. 備品分類 goes down one, to 3rd, and then to the
            ' bottom.
            frm.btnListDown.PerformClick()
            frm.btnListLast.PerformClick()
            frm.eshListOutPut.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, 3)
            frm.btnListUp.PerformClick()
            SelectRows(frm.eshListOutPut, 3)
            frm.btnDel.PerformClick()
            ' After 現在所在場所 moves up and 型番 is removed, four fields are left.
            Assert.Equal({"備品管理番号", "備品名称", "現在所在場所", "備品分類"}, Captions(frm.eshListOutPut))
            Assert.True(frm.eshListBase.Rows(4).Enabled)
            ' クリア before 出力 brings back the saved fields.
            frm.btnClear.PerformClick()
            Assert.Equal({"備品管理番号", "備品分類", "備品名称", "型番", "現在所在場所"}, Captions(frm.eshListOutPut))
            Assert.False(frm.eshListBase.Rows(4).Enabled)

            SelectRows(frm.eshListOutPut, 3)
            frm.btnDel.PerformClick()
            frm.eshListOutPut.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, 3)
            frm.btnListTop.PerformClick()
            ' Output saves the field order, and its header row follows that order.
            Assert.Equal({"現在所在場所", "備品管理番号", "備品分類", "備品名称"}, Output(frm, objAnswer)(0))
            ' Saved: chosen fields flagged 0 in their order, the others 1.
            Assert.Equal("09,01,03,04", String.Join(",", Enumerable.Range(0, 4).Select(Function(i) objDb.Scalar("SELECT CODE FROM SAT001 WHERE KIND_CD = 'PRINT_PATTERN' AND VALUE4 = '0' AND OUT_ORDER = " & i))))
            Assert.Equal(14L, objDb.Scalar("SELECT COUNT(*) FROM SAT001 WHERE KIND_CD = 'PRINT_PATTERN' AND VALUE4 = '1'"))
            ' クリア now brings back the order saved by the last output.
            frm.btnClear.PerformClick()
            Assert.Equal({"現在所在場所", "備品管理番号", "備品分類", "備品名称"}, Captions(frm.eshListOutPut))

            ' No field at all: the code's own message, nothing written.
            SelectRows(frm.eshListOutPut, 0, 1, 2, 3)
            frm.btnDel.PerformClick()
            ' With no fields left, only the field message appears and no file is written.
            Assert.Null(Output(frm, objAnswer))
            Assert.Equal({"出力項目を選択してください。"}, objAnswer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub IsjexInterfaceOpensWithOnlyCloseEnabledAndCloses()
        Using objDb As New TestDb()
            Dim frm As frmSYS902 = objDb.Open(Of frmSYS902)(objDb.MainForm.mnuSYS902)
            Dim lstAll As New List(Of Control)
            ' The lambda refers to addAll itself; by the time it first runs, the variable already
            ' holds the lambda, so the recursion walks every nested control.
            Dim addAll As Action(Of Control) = Sub(c)
                                                   lstAll.Add(c)
                                                   For Each ctl As Control In c.Controls
                                                       addAll(ctl)
                                                   Next
                                               End Sub
            addAll(frm)
            ' Among buttons, text and date inputs and sheets, 閉じる is the only one enabled.
            Assert.Equal({"閉じる"}, lstAll.Where(Function(c) c.Enabled AndAlso (TypeOf c Is ButtonBase OrElse TypeOf c Is TextBoxBase OrElse TypeOf c Is TORVAVIK.Win.Controls.EditEx OrElse TypeOf c Is TORVAVIK.Win.Controls.DateEx OrElse TypeOf c Is TORVAVIK.Win.Controls.SheetEx)).Select(Function(c) c.Text).ToArray())
            frm.btnClose.PerformClick()
            ' Closing leaves the main form with no MDI children.
            Assert.Empty(objDb.MainForm.MdiChildren)
        End Using
    End Sub

End Class
