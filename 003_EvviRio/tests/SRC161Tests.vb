Imports System.Reflection
Imports NPOI.HSSF.UserModel

''' <summary>備品管理 (frmSRC161), with the items of REG162Tests.AddItems.</summary>
Public Class SRC161Tests

    ''' <summary>
    ''' Reads the Text of one column for every row from 0 to MaxRows - 1, so an assertion compares
    ''' the whole column in row order, and an empty sheet gives an empty array.
    ''' </summary>
    Private Shared Function Column(ByVal eshSheet As TORVAVIK.Win.Controls.SheetEx, ByVal intCol As Integer) As String()
        Return Enumerable.Range(0, eshSheet.MaxRows).Select(Function(r) eshSheet(intCol, r).Text).ToArray()
    End Function

    ''' <summary>
    ''' Searches depth first: a node is checked before its children, and an earlier sibling's whole
    ''' subtree before the later siblings. It returns the first node with that exact text, or
    ''' Nothing when none matches.
    ''' </summary>
    Private Shared Function FindNode(ByVal objNodes As TreeNodeCollection, ByVal strText As String) As TreeNode
        For Each objNode As TreeNode In objNodes
            If objNode.Text = strText Then Return objNode
            Dim objFound As TreeNode = FindNode(objNode.Nodes, strText)
            If objFound IsNot Nothing Then Return objFound
        Next
        Return Nothing
    End Function

    ''' <summary>Picks a place (or class) in the マスタ一覧 picker when it opens.</summary>
    Private Shared Sub PickInList(ByVal objAnswer As DialogAnswerer, ByVal strText As String)
        ' The action is queued, not run. It must be queued before the click that opens the list,
        ' because that click blocks in the modal loop until DialogAnswerer runs the action. The
        ' cast fails if the next modal form is not frmLST070.
        objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                    Dim frmList As frmLST070 = CType(frmOpen, frmLST070)
                                    frmList.treList.SelectedNode = FindNode(frmList.treList.Nodes, strText)
                                    frmList.btnOk.PerformClick()
                                End Sub)
    End Sub

    <Fact>
    Public Sub TreesListTheNodesItemsAndTheSearchJumpsToTheItem()
        ' Without an argument TestDb registers nothing in SAT001, so the screen runs as Trial.
        ' DialogAnswerer answers Yes or OK to any message box.
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            REG162Tests.AddItems(objDb)
            ' Puts 2600002 out before the form opens, so one item is stocked and one is out; the
            ' assertions below show status 3 as 出庫中 and place 101 as 会議室.
            objDb.Scalar("UPDATE BDT161 SET STATUS = 3, STK_PLACE_CD = '101' WHERE EQ_STK_NO = '2600002'")
            Dim frm As frmSRC161 = objDb.Open(Of frmSRC161)(objDb.MainForm.mnuSRC161)

            ' 備品分類: the classes with their counts; the first node lists all its items.
            frm.btnExpandAll.PerformClick()
            ' Each class holds one item, so each count in the full-width parentheses is 1.
            Assert.Equal({"机（1）", "椅子（1）"}, frm.treList.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal({"2600001", "2600002"}, Column(frm.eshList, 0))
            frm.btnCollapseAll.PerformClick()
            Assert.False(frm.treList.Nodes(0).IsExpanded)
            ' Choosing the second class narrows the list to its one item. The next line joins the
            ' first five columns of row 0 to compare the whole row at once.
            frm.treList.SelectedNode = frm.treList.Nodes(0).Nodes(1)
            Assert.Equal({"2600002|出庫中|事務椅子|C-20|会議室"}, {String.Join("|", Enumerable.Range(0, 5).Select(Function(c) frm.eshList(c, 0).Text))})

            ' 保管場所 and 使用場所: the places that hold items.
            frm.btnTabStock.PerformClick()
            ' Only 倉庫 remains, because 2600002 now sits at 101, which the 使用場所 tree lists instead.
            Assert.Equal({"倉庫"}, frm.treList.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal({"2600001"}, Column(frm.eshList, 0))
            frm.btnTabUse.PerformClick()
            Assert.Equal({"会議室"}, frm.treList.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal({"2600002"}, Column(frm.eshList, 0))

            ' 検索: number, name, model and kind narrow the list.
            frm.btnTabSerch.PerformClick()
            ' "26" is part of both numbers, so both rows are expected.
            frm.iedSrcEqStkNo.Text = "26"
            frm.btnSrcDisp.PerformClick()
            Assert.Equal({"2600001", "2600002"}, Column(frm.eshSrcList, 0))
            ' The number "26" is still set, so the conditions combine: both must hold, and only
            ' 2600001 is named 机.
            frm.iedSrcEquipmentNm.Text = "机"
            frm.btnSrcDisp.PerformClick()
            Assert.Equal({"2600001"}, Column(frm.eshSrcList, 0))
            ' With number and name cleared, the model "-" matches both D-100 and C-20. The kind at
            ' index 2 alone leaves 2600002, whose kind shows as 消耗品.
            frm.iedSrcEqStkNo.Text = ""
            frm.iedSrcEquipmentNm.Text = ""
            frm.iedSrcModelNo.Text = "-"
            frm.icoSrcEquipmentId.SelectedIndex = 2
            frm.btnSrcDisp.PerformClick()
            Assert.Equal({"2600002|事務椅子|C-20|消耗品"}, {String.Join("|", Enumerable.Range(0, 4).Select(Function(c) frm.eshSrcList(c, 0).Text))})

            ' A double click shows the item in the tree of its place.
            frm.btnTabStock.PerformClick()
            ' The last tree tab shown is 保管場所, while the item is at a place of use, so the jump
            ' below must choose the tree by the item's own place.
            frm.btnTabSerch.PerformClick()
            ' The sheet draws its cells in a child DataGridView. Its protected OnCellDoubleClick
            ' is invoked by reflection to raise the event a real double click on column 1, row 0
            ' would raise. DoEvents then lets the form finish work it queued.
            Dim grdSearch As DataGridView = frm.eshSrcList.Controls.OfType(Of DataGridView)().First()
            GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grdSearch, New Object() {New DataGridViewCellEventArgs(1, 0)})
            Application.DoEvents()
            Assert.True(frm.grpTabCategory.Visible)
            Assert.Equal("会議室", frm.treList.SelectedNode.Text)
            Assert.Equal("2600002", frm.eshList(0, frm.eshList.ActivePosition.Row).Text)
            Assert.Equal("事務椅子", frm.iedEquipmentNm.Text)

            ' A column header click sorts the list (first down, marked ▲ for the next click), again the other way.
            frm.btnTabClass.PerformClick()
            Dim grdList As DataGridView = frm.eshList.Controls.OfType(Of DataGridView)().First()
            Dim mthHeader As MethodInfo = GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' Each array is column 0 after one more header click, followed by the trimmed header
            ' text of column 3. First click: D-100 comes before C-20, so 2600001 leads and the
            ' header shows ▲. Second click: the order reverses and the header shows ▼.
            For Each strOrder As String() In {({"2600001", "2600002", "型番 ▲"}), ({"2600002", "2600001", "型番 ▼"})}
                ' Row -1 in DataGridViewCellMouseEventArgs is the header row; column 3 is the 型番
                ' column.
                mthHeader.Invoke(grdList, New Object() {New DataGridViewCellMouseEventArgs(3, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
                Assert.Equal(strOrder, Column(frm.eshList, 0).Concat({frm.eshList.ColumnHeaders(3).Value.ToString().Trim()}))
            Next
            ' 再表示 reloads the node's list in number order and keeps the chosen item.
            frm.eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(1, 0)
            frm.btnDisplay.PerformClick()
            ' After reloading, 2600002 moves to row 1 and the active row follows it. The header
            ' text comes back without a mark, so it is compared untrimmed.
            Assert.Equal({"2600001", "2600002", "型番", "2600002"}, Column(frm.eshList, 0).Concat({frm.eshList.ColumnHeaders(3).Value.ToString(), frm.eshList(0, frm.eshList.ActivePosition.Row).Text}))
            ' No message box may appear anywhere in this test.
            Assert.Empty(objAnswer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub CheckOutThenReturnWritesTheMovementsAndMovesTheItem()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            REG162Tests.AddItems(objDb)
            Dim frm As frmSRC161 = objDb.Open(Of frmSRC161)(objDb.MainForm.mnuSRC161)
            ' On opening, the form shows the first item, 2600001, in stock.
            Assert.Equal("片袖机", frm.iedEquipmentNm.Text)
            Assert.Equal("在庫", frm.lblStatusNm.Text)
            Assert.Equal(ColorTranslator.FromWin32(13434828), frm.lblStatusNm.BackColor)

            ' A stocked item goes out to a place of use; in Trial the staff is the user, fixed.
            Assert.Equal({"出庫日", "使用場所", "999", "管理者"}, {frm.lblPlateIoDt.Text, frm.btnPlaceCd.Text, frm.idaIoStaffCd.Text, frm.lblIoStaffNm.Text})
            Assert.False(frm.idaIoStaffCd.Enabled)
            ' btnOutPurp opens the frmMST015 list. The action types 貸出 into its first cell,
            ' registers and closes, so icoOutPurp then offers 貸出 at index 0. This also adds the
            ' OUT_PURP row counted at the end.
            objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                        Dim frmCombo As frmMST015 = CType(frmOpen, frmMST015)
                                        TestDb.TypeCell(frmCombo.eshList, 0, 0, "貸出")
                                        frmCombo.btnReg.PerformClick()
                                        frmCombo.btnClose.PerformClick()
                                    End Sub)
            frm.btnOutPurp.PerformClick()
            frm.icoOutPurp.SelectedIndex = 0
            PickInList(objAnswer, "会議室")
            frm.btnPlaceCd.PerformClick()
            frm.idaReturnPlnDt.Value = Today.AddDays(7)
            frm.idaEqIoMemo.Text = "会議用"
            ' The confirmation is answered Yes by default, so the movement is written.
            frm.btnReg.PerformClick()
            Assert.Equal("3|101", objDb.Scalar("SELECT STATUS || '|' || STK_PLACE_CD FROM BDT161 WHERE EQ_STK_NO = '2600001'"))
            ' Only one BDT163 row exists, so no WHERE is needed. DATE() drops the time, and
            ' PLATE_IO_ID 1 marks the movement out.
            Assert.Equal("1|1|999|管理者|101|貸出|会議用|" & Today.ToString("yyyy-MM-dd") & "|" & Today.AddDays(7).ToString("yyyy-MM-dd"), _
                         objDb.Scalar("SELECT IO_DETAIL_NO || '|' || PLATE_IO_ID || '|' || STAFF_CD || '|' || STAFF_NM || '|' || PLACE_CD || '|' || OUT_PURP || '|' || EQ_IO_MEMO || '|' || DATE(PLATE_IO_DT) || '|' || DATE(RETURN_PLN_DT) FROM BDT163"))

            ' The item is shown again, now out: the next movement is its return to a storage place.
            Assert.Equal({"2600001", "出庫中", "会議室"}, {frm.eshList(0, frm.eshList.ActivePosition.Row).Text, frm.eshList(1, frm.eshList.ActivePosition.Row).Text, frm.eshList(4, frm.eshList.ActivePosition.Row).Text})
            Assert.Equal({"入庫日", "保管場所"}, {frm.lblPlateIoDt.Text, frm.btnPlaceCd.Text})
            Assert.False(frm.idaReturnPlnDt.Enabled)
            ' Compares columns 0, 2, 3, 5 and 6 of the newest history row as one joined string.
            Assert.Equal({"出庫|会議室|貸出|管理者|会議用"}, {String.Join("|", {0, 2, 3, 5, 6}.Select(Function(c) frm.eshHistory(c, 0).Text))})
            PickInList(objAnswer, "倉庫")
            frm.btnPlaceCd.PerformClick()
            frm.btnReg.PerformClick()
            Assert.Equal("0|001", objDb.Scalar("SELECT STATUS || '|' || STK_PLACE_CD FROM BDT161 WHERE EQ_STK_NO = '2600001'"))
            ' The return is movement 2 with PLATE_IO_ID 0, to 倉庫, whose code is 001.
            Assert.Equal("2|0|001", objDb.Scalar("SELECT IO_DETAIL_NO || '|' || PLATE_IO_ID || '|' || PLACE_CD FROM BDT163 WHERE IO_DETAIL_NO = 2"))
            ' History is listed newest first.
            Assert.Equal({"入庫", "出庫"}, Column(frm.eshHistory, 0))
            ' Registering 貸出 once more in frmMST015 would add a second row; exactly one is
            ' expected.
            Assert.Equal(1L, objDb.Scalar("SELECT COUNT(*) FROM BMT015 WHERE KIND_CD = 'OUT_PURP' AND VALUE1 = '貸出'"))
            ' Each registration shows the same two messages, so Distinct reduces the four to the
            ' pair.
            Assert.Equal({"登録します。よろしいですか？", "登録しました。"}, objAnswer.Messages.Distinct())
        End Using
    End Sub

    <Fact>
    Public Sub RegisterChecksStaffPlaceAndDatesAndUnsavedInputIsAskedFor()
        ' True registers the database as Normal, so the staff field is open for input.
        Using objDb As New TestDb(True), objAnswer As New DialogAnswerer()
            REG162Tests.AddItems(objDb)
            objDb.Scalar("INSERT INTO BMT001 (USER_CD, USER_NM, DEL_FLG) VALUES ('001', '山田', 0)")
            ' A stored movement dated 2099-01-01 for 2600001. Any out date before it is refused
            ' below.
            objDb.Scalar("INSERT INTO BDT163 (EQ_STK_NO, IO_DETAIL_NO, PLATE_IO_ID, PLATE_IO_DT, PLACE_CD) VALUES ('2600001', 1, 0, '2099-01-01 00:00:00', '001')")
            Dim frm As frmSRC161 = objDb.Open(Of frmSRC161)(objDb.MainForm.mnuSRC161)
            ' No staff yet, which gives the first expected message.
            frm.btnReg.PerformClick()
            ' In Normal the staff is typed (a code, then Enter) or picked from the user list.
            frm.idaIoStaffCd.Focus()
            frm.idaIoStaffCd.Text = "555"
            ' 555 is no user, so the code is rejected and the field emptied.
            TestDb.PressKey(frm.idaIoStaffCd, Keys.Enter)
            Assert.Equal("", frm.idaIoStaffCd.Text)
            objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                        Dim frmUser As frmLST000 = CType(frmOpen, frmLST000)
                                        frmUser.lvwList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "001").Selected = True
                                        frmUser.btnOk.PerformClick()
                                    End Sub)
            frm.btnIoStaffCd.PerformClick()
            Assert.Equal({"001", "山田"}, {frm.idaIoStaffCd.Text, frm.lblIoStaffNm.Text})
            ' No place: the message, then the place list opens.
            PickInList(objAnswer, "会議室")
            frm.btnReg.PerformClick()
            Assert.Equal("会議室", frm.lblPlaceNm.Text)
            ' Marking place 101 deleted makes the picked place invalid for the next registration;
            ' it is restored right after.
            objDb.Scalar("UPDATE BMT072 SET DEL_FLG = 1 WHERE PLACE_CD = '101'")
            frm.btnReg.PerformClick()
            objDb.Scalar("UPDATE BMT072 SET DEL_FLG = 0 WHERE PLACE_CD = '101'")
            frm.idaReturnPlnDt.Value = Today.AddDays(-1)
            frm.btnReg.PerformClick()
            ' With no return date, that check passes. The out date is still today, before the
            ' stored 2099 movement, which gives the last message.
            frm.idaReturnPlnDt.Value = Nothing
            frm.btnReg.PerformClick()
            Assert.Equal({"担当者を入力してください。", "入力された担当者は該当データが存在しません。", "使用場所を入力してください。", _
                          "使用場所が誤っています。", "返却予定日の日付が正しくありません。", "出庫日の日付が正しくありません。"}, objAnswer.Messages)
            ' Six refused registrations wrote nothing, so only the seeded row remains.
            Assert.Equal(1L, objDb.Scalar("SELECT COUNT(*) FROM BDT163"))

            ' Leaving the item with its input asks first; No keeps it.
            objAnswer.Answers.Enqueue(DialogResult.No)
            frm.treList.SelectedNode = frm.treList.Nodes(0).Nodes(1)
            Assert.Equal("001", frm.idaIoStaffCd.Text)
            ' A date after the stored 2099-01-01 movement lets registration pass.
            frm.idaPlateIoDt.Value = #1/2/2099#
            frm.btnReg.PerformClick()
            ' The time filter skips the seeded midnight row. The new movement takes number 2,
            ' after the seeded 1.
            Assert.Equal("2|001|山田|101", objDb.Scalar("SELECT IO_DETAIL_NO || '|' || STAFF_CD || '|' || STAFF_NM || '|' || PLACE_CD FROM BDT163 WHERE PLATE_IO_DT > '2099-01-01 12:00:00'"))
            ' So does a click on another item of the list; No keeps the item shown, and its row selected.
            frm.treList.SelectedNode = frm.treList.Nodes(0)
            frm.idaEqIoMemo.Text = "修理"
            objAnswer.Answers.Enqueue(DialogResult.No)
            REG161Tests.Click(frm.eshList, 0, 1, MouseButtons.Left)
            ' 片袖机 stays shown, and row 0 stays both active and the only selected row.
            Assert.Equal("片袖机 0 0", frm.iedEquipmentNm.Text & " " & frm.eshList.ActivePosition.Row & " " & String.Join(",", REG161Tests.Grid(frm.eshList).SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.Index)))
            objAnswer.Answers.Enqueue(DialogResult.No)
            frm.btnBack.PerformClick()
            Assert.False(frm.IsDisposed)
            ' No answer is queued, so the question gets Yes and the form closes.
            frm.btnBack.PerformClick()
            Assert.True(frm.IsDisposed)
            ' Four questions: the node change, the list click and both 戻る clicks.
            Assert.Equal(Enumerable.Repeat("保存されていません。よろしいですか？", 4), objAnswer.Messages.Where(Function(s) s.StartsWith("保存")))
        End Using
    End Sub

    <Fact>
    Public Sub InfoOutputIsForNormalOnlyAndWritesTheItemItsHistoryAndPhoto()
        Using objDb As New TestDb()
            REG162Tests.AddItems(objDb)
            ' In Trial, information output is disabled.
            Assert.False(objDb.Open(Of frmSRC161)(objDb.MainForm.mnuSRC161).btnExcelOutput.Enabled)
        End Using
        Using objDb As New TestDb(True), objAnswer As New DialogAnswerer()
            REG162Tests.AddItems(objDb)
            ' An 8×8 PNG is saved, and its path is stored in MEMO, from which the form loads
            ' picImage.
            Dim strPhoto As String = Path.Combine(objDb.Folder, "desk.png")
            Using bmpPhoto As New Bitmap(8, 8)
                bmpPhoto.Save(strPhoto, Imaging.ImageFormat.Png)
            End Using
            objDb.Scalar("UPDATE BDT161 SET MEMO = '" & strPhoto & "', STK_START_DT = '2026-04-01 00:00:00' WHERE EQ_STK_NO = '2600001'")
            ' An out movement to 101 with 貸出 on 04-02, then a return to 001 on 04-03.
            objDb.Scalar("INSERT INTO BDT163 (EQ_STK_NO, IO_DETAIL_NO, PLATE_IO_ID, PLATE_IO_DT, PLACE_CD, OUT_PURP) VALUES ('2600001', 1, 1, '2026-04-02 00:00:00', '101', '貸出'), ('2600001', 2, 0, '2026-04-03 00:00:00', '001', NULL)")
            Dim frm As frmSRC161 = objDb.Open(Of frmSRC161)(objDb.MainForm.mnuSRC161)
            Assert.NotNull(frm.picImage.Image)
            ' The save dialog is given this name.
            objAnswer.FileName = Path.Combine(objDb.Folder, "info.xls")
            frm.btnExcelOutput.PerformClick()
            Using stmXls As New FileStream(objAnswer.FileName, FileMode.Open, FileAccess.Read)
                Dim objBook As New HSSFWorkbook(stmXls)
                Dim objSheet = objBook.GetSheetAt(0)
                ' Cells are named in A1 notation, and CellReference converts each to a row and
                ' column. Rows 12 and 13 hold the history newest first, with dates written as
                ' yyyy/MM/dd.
                Dim strCells As String() = {"C2", "C3", "C4", "C6", "C7", "K2", "K4", "A11", "A12", "C12", "E12", "A13", "E13", "K13"}
                Assert.Equal({"2600001", "片袖机", "D-100", "事務用品 机", "倉庫", "2026/04/01", "備品", "管理状況", "入庫", "2026/04/03", "倉庫", "出庫", "会議室", "貸出"}, _
                             strCells.Select(Function(a) objSheet.GetRow(New NPOI.SS.Util.CellReference(a).Row).GetCell(New NPOI.SS.Util.CellReference(a).Col).StringCellValue))
                ' The photo is the workbook's only picture.
                Assert.Equal(1, objBook.GetAllPictures().Count)
            End Using
            Assert.Empty(objAnswer.Messages)
        End Using
    End Sub

End Class
