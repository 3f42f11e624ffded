Imports System.Reflection
Imports GrapeCity.Win.ElTabelle
Imports NPOI.HSSF.UserModel
Imports Ledger = TORVAVIK.Win.Controls.SheetEx

''' <summary>備品登録 (frmREG161) and its barcode labels.</summary>
Public Class REG161Tests

    ' The sheet's columns (frmREG161.LIST_COL_NO).
    Private Const NO = 0, CLS = 2, NM = 3, STAFF_CD = 5, STAFF_NM = 6, PLACE = 9, START_DT = 10, END_DT = 11, KIND = 13, _
                  MEMO = 16, DISP_DT = 17, DISP_CD = 18, DISP_NM = 19, STATUS = 20
    ''' <summary>
    ''' Binding flags that reach the grid's and controls' protected event raisers
    ''' (OnCellDoubleClick, OnMouseDown, OnMouseUp, OnClick), which the helpers invoke by reflection
    ''' to act as a user would without a real mouse.
    ''' </summary>
    Private Const FLAGS As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' Seeds the two masters the ledger checks against: equipment classes in BMT074 and places in
    ''' BMT072, all with DEL_FLG 0 so both the pickers and registration accept them.
    ''' </summary>
    Private Shared Sub AddMasters(ByVal objDb As TestDb)
        ' The sheet's 備品分類 column shows EQ_CLASS_NM, so 002001 appears as "机 木製"; the class picker
        ' finds nodes by the CLASS2_NM texts such as "ノート" and "木製".
        objDb.Scalar("INSERT INTO BMT074 (EQ_CLASS_CD, EQ_CLASS_NM, CLASS1_CD, CLASS1_NM, CLASS2_CD, CLASS2_NM, DEL_FLG) VALUES " & _
                     "('001001', 'PC ノート', '001', 'PC', '001', 'ノート', 0), ('002001', '机 木製', '002', '机', '001', '木製', 0)")
        ' Both places have KIND_ID 0; Pick chooses them by the node texts 倉庫 and 事務所, and their
        ' codes 001 and 002 are what land in STK_PLACE_CD.
        objDb.Scalar("INSERT INTO BMT072 (PLACE_CD, KIND_ID, PLACE_NM, PLACE1_CD, PLACE1_NM, DEL_FLG) VALUES ('001', 0, '倉庫', '001', '倉庫', 0), ('002', 0, '事務所', '002', '事務所', 0)")
    End Sub

    ' 2600001 机 in 倉庫 with an image, 2600002 椅子 disposed.
    Private Shared Sub AddItems(ByVal objDb As TestDb, ByVal strImage As String)
        ' strImage goes into MEMO, which the ledger loads into the memo cell's ImageEditor.
        ' 2600002 has STATUS 0, yet it shows 廃棄 because it carries a dispose date and a disposer.
        objDb.Scalar("INSERT INTO BDT161 (EQ_STK_NO, STATUS, STK_PLACE_CD, MEMO, DISPOSE_DT, DISPOSER_CD) VALUES ('2600001', 0, '001', '" & strImage & "', NULL, NULL), ('2600002', 0, '002', '', #2026/01/10#, '999')")
        ' EQUIPMENT_ID feeds the 備品区分 column: 1 shows as 備品 and 2 as 消耗品, as the first test's
        ' expected texts show.
        objDb.Scalar("INSERT INTO BDT162 (EQ_STK_NO, EQ_DETAIL_NO, EQUIPMENT_ID, EQ_CLASS_CD, EQUIPMENT_NM) VALUES ('2600001', 1, 1, '002001', '机'), ('2600002', 1, 2, '001001', '椅子')")
        ' Each item has one movement row in BDT163; the register test counts these rows to show
        ' that an update adds no new movement.
        objDb.Scalar("INSERT INTO BDT163 (EQ_STK_NO, IO_DETAIL_NO, PLACE_CD) VALUES ('2600001', 1, '001'), ('2600002', 1, '002')")
    End Sub

    ''' <summary>
    ''' Builds one SQL string: each row's column expressions are joined with spaces, and SQLite's
    ''' GROUP_CONCAT joins the rows with commas. For example, PLACE_CD and STAFF_CD over two rows
    ''' give "001 999,001 999". The columns may be expressions such as IFNULL(...).
    ''' </summary>
    Private Shared Function Rows(ByVal objDb As TestDb, ByVal strFrom As String, ParamArray strCols As String()) As String
        Return CStr(objDb.Scalar("SELECT GROUP_CONCAT(" & String.Join(" || ' ' || ", strCols) & ") FROM " & strFrom))
    End Function

    ''' <summary>
    ''' The sheet indexer takes the column first, then the row; the texts of the given columns in
    ''' one row are joined with "|".
    ''' </summary>
    Private Shared Function Cells(ByVal eshList As Ledger, ByVal intRow As Integer, ParamArray intCols As Integer()) As String
        Return String.Join("|", intCols.Select(Function(c) eshList(c, intRow).Text))
    End Function

    ' The image lies in a folder of its own: Mono's file dialog opens on the working folder and makes
    ' thumbnails of its images on a thread that deadlocks with an Open pressed before it ends.
    Private Shared Function NewImage(ByVal objDb As TestDb) As String
        ' CreateDirectory returns the folder whether or not it already exists, so each call writes
        ' images/photo.png under the test's own folder.
        Dim strPath As String = Path.Combine(Directory.CreateDirectory(Path.Combine(objDb.Folder, "images")).FullName, "photo.png")
        ' An 8×8 PNG is enough for the ledger's ImageEditor to load a non-null image.
        Call New Bitmap(8, 8).Save(strPath, Imaging.ImageFormat.Png)
        Return strPath
    End Function

    ''' <summary>
    ''' The sheet control hosts a DataGridView as a child; the helpers raise their events on the
    ''' first one.
    ''' </summary>
    Friend Shared Function Grid(ByVal eshSheet As Sheet) As DataGridView
        Return eshSheet.Controls.OfType(Of DataGridView)().First()
    End Function

    Private Shared Sub DoubleClickCell(ByVal eshSheet As Sheet, ByVal intCol As Integer, ByVal intRow As Integer)
        ' Raising OnCellDoubleClick directly runs the form's double-click handlers, such as the
        ' pickers and the image file dialog, on that cell.
        GetType(DataGridView).GetMethod("OnCellDoubleClick", FLAGS).Invoke(Grid(eshSheet), New Object() {New DataGridViewCellEventArgs(intCol, intRow)})
        ' Lets queued messages run, so a dialog opened by the handler has been shown and answered
        ' before the caller goes on.
        Application.DoEvents()
    End Sub

    ' A click on a cell, or on a row's header (intCol -1).
    Friend Shared Sub Click(ByVal eshSheet As Sheet, ByVal intCol As Integer, ByVal intRow As Integer, Optional ByVal enmButton As MouseButtons = MouseButtons.Right)
        ' The click point lies 5 pixels inside the top-left corner of the cell's displayed
        ' rectangle. Column -1 targets the row header.
        Dim rctCell As Rectangle = Grid(eshSheet).GetCellDisplayRectangle(intCol, intRow, False)
        ' Down and then Up are sent with the same button. The default right button is what opens
        ' the context menus; the label test passes Left to select a row.
        For Each strEvent As String In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(strEvent, FLAGS).Invoke(Grid(eshSheet), New Object() {New MouseEventArgs(enmButton, 1, rctCell.X + 5, rctCell.Y + 5, 0)})
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The picker handler is queued before the double-click because frmLST070 opens modally during
    ''' that call, and the DialogAnswerer hands it the next queued action.
    ''' </summary>
    Private Shared Sub Pick(ByVal objAnswer As DialogAnswerer, ByVal eshSheet As Sheet, ByVal intCol As Integer, ByVal intRow As Integer, ByVal strNode As String)
        objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                    Dim frmPick As frmLST070 = CType(frmOpen, frmLST070)
                                    Dim objTop = frmPick.treList.Nodes.Cast(Of TreeNode)
                                    ' Searches the top-level nodes first and then their direct
                                    ' children only, so the match goes two levels deep. First
                                    ' throws when no text matches, which fails the test at once.
                                    frmPick.treList.SelectedNode = objTop.Concat(objTop.SelectMany(Function(n) n.Nodes.Cast(Of TreeNode))).First(Function(n) n.Text = strNode)
                                    ' OK closes the picker, and the form then writes the chosen
                                    ' code and name into the row.
                                    frmPick.btnOk.PerformClick()
                                End Sub)
        DoubleClickCell(eshSheet, intCol, intRow)
    End Sub

    ' A new row as a user fills it: class and place picked (マスタ一覧), name typed, kind 備品.
    Private Shared Sub AddRow(ByVal objAnswer As DialogAnswerer, ByVal eshList As Ledger, ByVal intRow As Integer, ByVal strClass As String, ByVal strName As String)
        ' Fills the row in a set order: class, name, place, then kind. Value "1" of the 備品区分 combo
        ' is 備品, which is stored as EQUIPMENT_ID 1.
        Pick(objAnswer, eshList, CLS, intRow, strClass)
        TestDb.TypeCell(eshList, NM, intRow, strName)
        Pick(objAnswer, eshList, PLACE, intRow, "倉庫")
        eshList.SetSupComboValue(KIND, intRow, "1")
    End Sub

    <Fact>
    Public Sub LedgerShowsItemsRedisplaysExportsAndAsksBeforeClosing()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            AddMasters(objDb)
            AddItems(objDb, NewImage(objDb))
            ' The form is opened through its main-menu item, as a user would open it.
            Dim frm As frmREG161 = objDb.Open(Of frmREG161)(objDb.MainForm.mnuREG161)
            Dim eshList As Ledger = frm.eshList
            ' Both rows are compared in one string. 2600002 reads 廃棄 because of its dispose data,
            ' and 消耗品 because its EQUIPMENT_ID is 2.
            Assert.Equal("2600001|机 木製|机|倉庫|備品|在庫 2600002|PC ノート|椅子|事務所|消耗品|廃棄", _
                         Cells(eshList, 0, NO, CLS, NM, PLACE, KIND, STATUS) & " " & Cells(eshList, 1, NO, CLS, NM, PLACE, KIND, STATUS))
            ' The status cell of a stock row and of a disposed row get different back colours, and
            ' the disposed one has white text.
            Assert.Equal({ColorTranslator.FromWin32(13434828), ColorTranslator.FromWin32(8421504), Color.White}, _
                         {eshList(STATUS, 0).BackColor, eshList(STATUS, 1).BackColor, eshList(STATUS, 1).ForeColor})
            ' The memo path seeded by NewImage is loaded as the cell's image.
            Assert.NotNull(CType(eshList(MEMO, 0).Editor, Editors.ImageEditor).Image)
            Assert.False(frm.btnOutput.Enabled)   ' barcode labels are locked in Trial

            ' Excel出力: the sheet as shown, 備品区分 as text.
            objAnswer.FileName = Path.Combine(objDb.Folder, "ledger.xls")
            ' The DialogAnswerer supplies FileName to the save dialog the button opens.
            frm.btnExcelOutput.PerformClick()
            Using stmXls As New FileStream(objAnswer.FileName, FileMode.Open, FileAccess.Read)
                Dim objSheet = New HSSFWorkbook(stmXls).GetSheetAt(0)
                ' The header cells are read as text, so the data columns can be found by their
                ' captions.
                Dim lstHead As List(Of String) = objSheet.GetRow(0).Cells.Select(Function(c) c.StringCellValue).ToList()
                Assert.Equal({"備品管理番号", "備品分類", "備品名称"}, lstHead.Take(3))
                ' Columns are looked up by header text, so only the first three positions are
                ' fixed. 備品区分 is exported as its display text 備品, not as its combo value.
                Assert.Equal({"2600001", "机", "備品"}, {"備品管理番号", "備品名称", "備品区分"}.Select(Function(h) objSheet.GetRow(1).GetCell(lstHead.IndexOf(h)).StringCellValue))
            End Using
            ' The export raised no message box.
            Assert.Empty(objAnswer.Messages)

            ' Ctrl+F on this form moves the focus to the main form's search box.
            TestDb.PressKey(frm, Keys.Control Or Keys.F)
            Assert.Same(objDb.MainForm.txtSearch, objDb.MainForm.ActiveControl)

            ' 再表示 and 閉じる with unsaved edits ask first: No keeps the edits, Yes drops them.
            TestDb.TypeCell(eshList, NM, 0, "机2")
            ' Only one answer is queued. The first 再表示 gets No and keeps the edit; the second
            ' press has no answer queued and reloads, bringing back "机".
            objAnswer.Answers.Enqueue(DialogResult.No)
            frm.btnDisplay.PerformClick()
            Assert.Equal("机2", eshList(NM, 0).Text)
            frm.btnDisplay.PerformClick()
            Assert.Equal("机", eshList(NM, 0).Text)
            TestDb.TypeCell(eshList, NM, 0, "机2")
            objAnswer.Answers.Enqueue(DialogResult.No)
            ' Same pattern for 閉じる: No leaves the form open, and the next press closes and
            ' disposes it. That makes four identical confirmations in all.
            frm.btnClose.PerformClick()
            Assert.False(frm.IsDisposed)
            frm.btnClose.PerformClick()
            Assert.True(frm.IsDisposed)
            Assert.Equal(Enumerable.Repeat("保存されていません。よろしいですか？", 4), objAnswer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub EditedRowsAreRegisteredWithNumbersMovesAndTrialStaff()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            AddMasters(objDb)
            Dim frm As frmREG161 = objDb.Open(Of frmREG161)(objDb.MainForm.mnuREG161)
            Dim eshList As Ledger = frm.eshList
            ' Row 0 is filled through the pickers exactly as a user would fill it.
            AddRow(objAnswer, eshList, 0, "ノート", "ノートPC")
            TestDb.TypeCell(eshList, START_DT, 0, "2025/04/01")
            ' FileName set here is what the file dialog opened by the memo double-click returns.
            objAnswer.FileName = NewImage(objDb)
            DoubleClickCell(eshList, MEMO, 0)
            ' Columns 1 and 8 hold the picked class code and place code. The memo cell's text is
            ' the chosen image path.
            Assert.Equal("001001|PC ノート|001|" & objAnswer.FileName, Cells(eshList, 0, 1, CLS, 8, MEMO))
            Assert.NotNull(CType(eshList(MEMO, 0).Editor, Editors.ImageEditor).Image)

            ' A row header double click copies the row below it (codes cleared); its image goes by the right-click menu.
            MST072Tests.DoubleClickRowHeader(eshList, 0)
            ' The copy keeps the name and the image path, but its class code in column 1 is empty.
            Assert.Equal("|ノートPC|" & objAnswer.FileName, Cells(eshList, 1, 1, NM, MEMO))
            Click(eshList, MEMO, 1)
            Assert.True(frm.ToolStripDelete.Enabled)
            ' The context menu item is clicked through the protected OnClick. Close then dismisses
            ' the menu so it does not stay open for the later clicks.
            GetType(Control).GetMethod("OnClick", FLAGS).Invoke(frm.MenuDeleteContext, New Object() {EventArgs.Empty})
            frm.MenuDeleteContext.Close()
            Assert.Equal("", eshList(MEMO, 1).Text)
            ' Row 1 becomes a second item, of class 木製, with no image.
            Pick(objAnswer, eshList, CLS, 1, "木製")
            TestDb.TypeCell(eshList, NM, 1, "机")

            ' ↓ on the last row adds a row.
            eshList.ActivePosition = New Position(NM, eshList.MaxRows - 1)
            ' ↓ on the last row grows the sheet by one row, to 52.
            TestDb.PressKey(Grid(eshList), Keys.Down)
            Assert.Equal(52, eshList.MaxRows)

            ' One confirmation and one completion message are expected.
            frm.btnReg.PerformClick()
            Assert.Equal({"登録します。よろしいですか？", "登録しました。"}, objAnswer.Messages)
            ' With no SAT002 counter seeded, new numbers are the two-digit year of Sysdate
            ' followed by a five-digit counter from 00001. Rows are numbered in sheet order.
            Dim strYy As String = G_objDbClient.Sysdate.ToString("yy")
            Assert.Equal(strYy & "00001|" & strYy & "00002", Cells(eshList, 0, NO) & "|" & Cells(eshList, 1, NO))
            ' Both rows record the logged-in staff 999 管理者, place 001, STATUS 0 and the start
            ' date. The second row's memo is empty after the image was removed, which leaves two
            ' spaces in the string.
            Assert.Equal(strYy & "00001 999 管理者 001 0 " & objAnswer.FileName & " 2025/04/01," & strYy & "00002 999 管理者 001 0  2025/04/01", _
                         Rows(objDb, "BDT161", "EQ_STK_NO", "STAFF_CD", "STAFF_NM", "STK_PLACE_CD", "STATUS", "IFNULL(MEMO, '')", "IFNULL(STRFTIME('%Y/%m/%d', STK_START_DT), '')"))
            Assert.Equal("001001 ノートPC 1,002001 机 1", Rows(objDb, "BDT162", "EQ_CLASS_CD", "EQUIPMENT_NM", "EQUIPMENT_ID"))
            ' Each new item gets exactly one movement at its place, by the same staff.
            Assert.Equal("001 999,001 999", Rows(objDb, "BDT163", "PLACE_CD", "STAFF_CD"))

            ' A stored row is updated in place: no new number, no new move.
            TestDb.TypeCell(eshList, NM, 1, "木の机")
            Pick(objAnswer, eshList, PLACE, 1, "事務所")
            frm.btnReg.PerformClick()
            Assert.Equal("ノートPC 001,木の机 002 2", Rows(objDb, "BDT162 JOIN BDT161 USING (EQ_STK_NO)", "EQUIPMENT_NM", "STK_PLACE_CD") & " " & CStr(objDb.Scalar("SELECT COUNT(*) FROM BDT163")))
        End Using
    End Sub

    <Fact>
    Public Sub RowsMarkedDeletedAreGreyedUndoneOrRemovedOnRegister()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            AddMasters(objDb)
            AddItems(objDb, "")
            Dim frm As frmREG161 = objDb.Open(Of frmREG161)(objDb.MainForm.mnuREG161)
            Dim eshList As Ledger = frm.eshList
            ' Delete, UnDelete and Delete again on row 0; each pass checks the colours that
            ' follow.
            For Each mnuItem As ToolStripMenuItem In {frm.ToolMenuDelete, frm.ToolMenuUnDelete, frm.ToolMenuDelete}
                ' A right-click on row 0's header makes it the row the menu acts on.
                Click(eshList, -1, 0)
                mnuItem.PerformClick()
                ' A deleted row greys both cells. Undoing gives the name cell back its
                ' required-field colour and the status cell its stock colour.
                Assert.Equal(If(mnuItem Is frm.ToolMenuDelete, {G_stcUserInfo.objSheetDelRowColor, G_stcUserInfo.objSheetDelRowColor}, _
                                {G_stcUserInfo.objSheetNeedColor, ColorTranslator.FromWin32(13434828)}), {eshList(NM, 0).BackColor, eshList(STATUS, 0).BackColor})
            Next
            ' Registering removes the deleted item from all three tables; 2600002 is left in each.
            frm.btnReg.PerformClick()
            Assert.Equal("2600002 2600002 2600002", Rows(objDb, "BDT161", "EQ_STK_NO") & " " & Rows(objDb, "BDT162", "EQ_STK_NO") & " " & Rows(objDb, "BDT163", "EQ_STK_NO"))
            ' The sheet reloads with only 2600002, and the next row is empty.
            Assert.Equal("2600002|", Cells(eshList, 0, NO) & "|" & Cells(eshList, 1, NO))

            ' A checked-out item is not deleted.
            objDb.Scalar("UPDATE BDT161 SET STATUS = 3, DISPOSE_DT = NULL WHERE EQ_STK_NO = '2600002'")
            frm.btnDisplay.PerformClick()
            Click(eshList, -1, 0)
            frm.ToolMenuDelete.PerformClick()
            frm.btnReg.PerformClick()
            ' The refusal is the last message, and the row stays in BDT161.
            Assert.Equal("出庫中の備品は日付が正しくありません。", objAnswer.Messages.Last())
            Assert.Equal("2600002", Rows(objDb, "BDT161", "EQ_STK_NO"))
        End Using
    End Sub

    <Fact>
    Public Sub NormalStaffPickersTypedCodesDisposalAndBarcodeLabels()
        ' TestDb(True) is used only here. In this test the labels button is enabled, and the staff
        ' picker lists the users in BMT001.
        Using objDb As New TestDb(True), objAnswer As New DialogAnswerer()
            AddMasters(objDb)
            AddItems(objDb, "")
            objDb.Scalar("INSERT INTO BMT001 (USER_CD, USER_NM, DEL_FLG) VALUES ('001', '鈴木', 0)")
            Dim frm As frmREG161 = objDb.Open(Of frmREG161)(objDb.MainForm.mnuREG161)
            Dim eshList As Ledger = frm.eshList
            ' Records each dialog's title and contents in the order the dialogs open; the label
            ' runs are read with Skip(1).
            Dim strSeen As New List(Of String)
            objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                        Dim frmUser As frmLST000 = CType(frmOpen, frmLST000)
                                        ' Each list item is shown as its code and name; the first
                                        ' item, 001, is picked.
                                        strSeen.Add(frmUser.Text & ":" & String.Join(",", frmUser.lvwList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text)))
                                        frmUser.lvwList.Items(0).Selected = True
                                        frmUser.btnOk.PerformClick()
                                    End Sub)
            ' A double-click on the staff name opens the user list frmLST000.
            DoubleClickCell(eshList, STAFF_NM, 0)
            Assert.Equal("氏名一覧:001 鈴木,999 管理者 001|鈴木", strSeen(0) & " " & Cells(eshList, 0, STAFF_CD, STAFF_NM))

            ' Typed codes are padded and named from BMT001; an unknown one is cleared.
            TestDb.TypeCell(eshList, STAFF_CD, 1, "5")
            TestDb.TypeCell(eshList, DISP_CD, 0, "1")
            ' Moving the active cell ends the edit of the last typed cell so its check runs.
            eshList.ActivePosition = New Position(NM, 0)
            Assert.Equal("||001|鈴木", Cells(eshList, 1, STAFF_CD, STAFF_NM) & "|" & Cells(eshList, 0, DISP_CD, DISP_NM))

            ' A disposer wants a disposal date; with both the item is disposed.
            frm.btnReg.PerformClick()
            TestDb.TypeCell(eshList, DISP_DT, 0, "2026/02/01")
            frm.btnReg.PerformClick()
            Assert.Equal({"廃棄の場合は、廃棄日を入力してください。", "登録します。よろしいですか？", "登録しました。"}, objAnswer.Messages)
            ' Only 2600001 has staff 001, and the same user is its disposer.
            Assert.Equal("2600001 001 鈴木 001 鈴木", Rows(objDb, "BDT161 WHERE STAFF_CD = '001'", "EQ_STK_NO", "STAFF_CD", "STAFF_NM", "DISPOSER_CD", "DISPOSER_NM"))
            ' A disposer and a disposal date together make the row read 廃棄.
            Assert.Equal("廃棄", eshList(STATUS, 0).Text)

            ' Labels for all rows, or for the selected ones, printed as pages into printed/.
            Assert.True(frm.btnOutput.Enabled)
            For Each blnSelect As Boolean In {False, True}
                ' The first pass prints labels for every row. The second selects row 1 with a left
                ' click on its header, so only that row is printed.
                If blnSelect Then Click(eshList, -1, 1, MouseButtons.Left)   ' a row header click selects the row
                objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                            Dim frmPrint As frmRPT000 = CType(frmOpen, frmRPT000)
                                            ' The print dialog's count label shows how many labels
                                            ' it will print: 2 for all rows, 1 for the selection.
                                            strSeen.Add(frmPrint.Text & ":" & frmPrint.lblCount.Text)
                                            frmPrint.btnPrint.PerformClick()
                                        End Sub)
                frm.btnOutput.PerformClick()
            Next
            Assert.Equal({"バーコード出力（備品）:出力件数 2件", "バーコード出力（備品）:出力件数 1件"}, strSeen.Skip(1))
            ' Each print writes one PNG page under printed/, so the two runs leave two files.
            Assert.Equal(2, Directory.GetFiles(Path.Combine(objDb.Folder, "printed"), "バーコード出力（備品）_*.png").Length)
        End Using
    End Sub

    <Fact>
    Public Sub RegisterChecksEachRowInOrderWithTheCodesOwnMessages()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            AddMasters(objDb)
            Dim frm As frmREG161 = objDb.Open(Of frmREG161)(objDb.MainForm.mnuREG161)
            Dim eshList As Ledger = frm.eshList
            ' Each Register call below raises exactly one message. The nine expected messages line
            ' up with the calls in order.
            Dim Register As Action = Sub() frm.btnReg.PerformClick()
            ' Each step mends the last fault (or makes the next one) before 登録 is pressed again.
            TestDb.TypeCell(eshList, NM, 0, "机")
            ' Only a name is set, so the class is missing.
            Register()
            Pick(objAnswer, eshList, CLS, 0, "木製")
            ' With a class, the place is missing next; with a place, the kind.
            Register()
            Pick(objAnswer, eshList, PLACE, 0, "倉庫")
            Register()
            ' Row 0 is now complete. Row 1 gets a class but no name, so rows are checked top to
            ' bottom and row 1 fails.
            eshList.SetSupComboValue(KIND, 0, "2")
            Pick(objAnswer, eshList, CLS, 1, "ノート")
            Register()
            Click(eshList, -1, 1)
            ' Row 1 is excluded once marked deleted. Row 0 then fails because its start date is
            ' after its end date.
            frm.ToolMenuDelete.PerformClick()   ' a new row marked deleted is left out
            TestDb.TypeCell(eshList, START_DT, 0, "2026/04/02")
            TestDb.TypeCell(eshList, END_DT, 0, "2026/04/01")
            Register()
            TestDb.TypeCell(eshList, END_DT, 0, "2026/04/02")
            ' With the dates fixed, renaming the class in BMT074 makes the sheet's class name no
            ' longer match its code, so 備品分類は存在しません follows.
            objDb.Scalar("UPDATE BMT074 SET EQ_CLASS_NM = '机' WHERE EQ_CLASS_CD = '002001'")
            Register()
            objDb.Scalar("UPDATE BMT074 SET EQ_CLASS_NM = '机 木製' WHERE EQ_CLASS_CD = '002001'")
            ' The class is restored, and a renamed place fails the same way.
            objDb.Scalar("UPDATE BMT072 SET PLACE_NM = '旧倉庫' WHERE PLACE_CD = '001'")
            Register()
            ' Restoring the name but flagging the place deleted gives a different message,
            ' 現在所在場所が誤っています.
            objDb.Scalar("UPDATE BMT072 SET PLACE_NM = '倉庫', DEL_FLG = 1 WHERE PLACE_CD = '001'")
            Register()
            objDb.Scalar("UPDATE BMT072 SET DEL_FLG = 0")
            ' All checks pass, and the confirmation is answered No, so BDT161 stays empty.
            objAnswer.Answers.Enqueue(DialogResult.No)
            Register()
            Assert.Equal({"備品分類を入力してください。", "現在所在場所を入力してください。", "備品区分を入力してください。", _
                          "備品名称を入力してください。", "保管開始日の日付が正しくありません。", "備品分類は存在しません。", _
                          "現在所在場所は存在しません。", "現在所在場所が誤っています。", "登録します。よろしいですか？"}, objAnswer.Messages)
            Assert.Equal(0, CInt(objDb.Scalar("SELECT COUNT(*) FROM BDT161")))
        End Using
    End Sub

    <Fact>
    Public Sub NumbersFollowTheCounterTheDigitsAndTheYearPrefix()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            AddMasters(objDb)
            Dim datNow As Date = G_objDbClient.Sysdate
            Dim strYy As String = datNow.ToString("yy")
            ' The fiscal year rolls over after 31 March. With Sysdate in May of a year whose yy is
            ' 30, strFy is 31; in February it is 30. Mod 100 with "00" keeps it at two digits.
            Dim strFy As String = ((datNow.Year + If(datNow > New Date(datNow.Year, 3, 31), 1, 0)) Mod 100).ToString("00")
            ' Seeds this year's counter at yy00041, so the next two numbers are yy00042 and
            ' yy00043.
            objDb.Scalar("INSERT INTO SAT002 (CODE, SUB_CD, CRNT_NO, START_NO, END_NO) VALUES ('BDT161', '" & strYy & "000', " & strYy & "00041, " & strYy & "00001, " & strYy & "99999)")
            Dim frm As frmREG161 = objDb.Open(Of frmREG161)(objDb.MainForm.mnuREG161)
            Dim strNew As New List(Of String)
            ' The counter goes on; with 5 digits a new counter starts at prefix & 001; a start value
            ' makes the prefix the fiscal year (after 3/31: the next).
            For Each strSetup As String In {"", "UPDATE SAT001 SET VALUE1 = '5' WHERE KIND_CD = 'NUMBER_DIGIT'", _
                                            "INSERT INTO SAT001 (KIND_CD, CODE, VALUE1) VALUES ('SAT002.CRNT_NO', '*', '1')"}
                ' Three passes: the seeded counter; NUMBER_DIGIT 5, which gives yy and a
                ' three-digit counter; and a SAT002.CRNT_NO start value, which switches the prefix
                ' to the fiscal year. After each setup SAT002 is emptied, so the form must create
                ' a new counter.
                If strSetup <> "" Then
                    objDb.Scalar(strSetup)
                    objDb.Scalar("DELETE FROM SAT002")
                End If
                AddRow(objAnswer, frm.eshList, 0, "ノート", "PC")
                AddRow(objAnswer, frm.eshList, 1, "ノート", "PC")
                frm.btnReg.PerformClick()
                ' The numbers are collected and BDT161 is emptied. 再表示 clears the sheet so the
                ' next pass starts from new rows.
                strNew.Add(Rows(objDb, "BDT161", "EQ_STK_NO"))
                objDb.Scalar("DELETE FROM BDT161")
                frm.btnDisplay.PerformClick()
            Next
            Assert.Equal({strYy & "00042," & strYy & "00043", strYy & "001," & strYy & "002", strFy & "001," & strFy & "002"}, strNew)
            ' The counter created in the last pass is keyed fy000 and runs from 001 to 999; after
            ' two numbers its current value is 002.
            Assert.Equal(strFy & "000 " & strFy & "002 " & strFy & "001 " & strFy & "999", Rows(objDb, "SAT002", "SUB_CD", "CRNT_NO", "START_NO", "END_NO"))
        End Using
    End Sub

End Class
