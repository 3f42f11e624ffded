''' <summary>The main window: every screen from the menu, the search box, the place check.</summary>
Public Class MainWindowTests

    <Fact>
    Public Sub MenuOpensEachScreenOnceAndTheSearchBoxListsTheNumber()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            Dim frmMain As EvviRio.frmREG160 = objDb.MainForm
            ' Nine menu items are clicked, including both place-master items, which open the same
            ' form type.
            Dim mnuAll As ToolStripMenuItem() = {frmMain.mnuSRC161, frmMain.mnuREG161, frmMain.mnuREG162, frmMain.mnuRPT161, _
                                                 frmMain.mnuMST011, frmMain.mnuMST072In, frmMain.mnuMST072Out, frmMain.mnuMST074, frmMain.mnuSYS902}
            For Each mnuItem As ToolStripMenuItem In mnuAll
                mnuItem.PerformClick()
                Application.DoEvents()
            Next
            ' Each item opens one window, and the two place-master items give two separate
            ' frmMST072 windows.
            Assert.Equal(9, frmMain.MdiChildren.Length)
            Assert.Equal(2, frmMain.MdiChildren.OfType(Of frmMST072).Count())
            ' Clicking an item whose screen is already open adds no window. It brings the existing
            ' one to the front, as the active child's title shows.
            frmMain.mnuMST072Out.PerformClick()
            Assert.Equal(9, frmMain.MdiChildren.Length)
            Assert.Equal("使用場所マスタメンテナンス", frmMain.ActiveMdiChild.Text)
            ' The empty place and class masters say so when they open.
            Assert.Equal({"該当データが存在しません。", "該当データが存在しません。", "該当データが存在しません。"}, objAnswer.Messages)

            objDb.Scalar("INSERT INTO BDT161 (EQ_STK_NO, STATUS, STK_PLACE_CD) VALUES ('2600001', 0, '001')")
            objDb.Scalar("INSERT INTO BDT162 (EQ_STK_NO, EQ_DETAIL_NO, EQUIPMENT_NM) VALUES ('2600001', 1, '机')")
            ' Enter in the search box opens the search screen with "26" as the stock number
            ' criterion, and that finds stock 2600001.
            frmMain.txtSearch.Text = "26"
            TestDb.PressKey(frmMain.txtSearch, Keys.Enter)
            Dim frmSearch As frmSRC161 = CType(frmMain.ActiveMdiChild, frmSRC161)
            Assert.Equal("26", frmSearch.iedSrcEqStkNo.Text)
            Assert.Equal(1, frmSearch.eshSrcList.MaxRows)
            ' Column 1 of the result row shows the equipment name.
            Assert.Equal("机", frmSearch.eshSrcList(1, 0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub PlaceExistsOnlyForItsKindAndWhenNotDeleted()
        Using objDb As New TestDb()
            objDb.Scalar("INSERT INTO BMT072 (PLACE_CD, KIND_ID, PLACE_NM, DEL_FLG) VALUES ('001', 0, '倉庫', 0)")
            objDb.Scalar("INSERT INTO BMT072 (PLACE_CD, KIND_ID, PLACE_NM, DEL_FLG) VALUES ('002', 0, '旧倉庫', 1)")
            ' A place counts only when both KIND_ID and code match and DEL_FLG is 0. A code
            ' containing a quote gives False rather than an error.
            Assert.True(objDb.MainForm.F_fncPlaceExists(0, "001"))
            Assert.False(objDb.MainForm.F_fncPlaceExists(1, "001"))
            Assert.False(objDb.MainForm.F_fncPlaceExists(0, "002"))
            Assert.False(objDb.MainForm.F_fncPlaceExists(0, "00'1"))
        End Using
    End Sub

    <Fact>
    Public Sub ClearControlEmptiesInputsDisplayLabelsAndSheetRowsButKeepsCaptions()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            objDb.Scalar("INSERT INTO BDT161 (EQ_STK_NO, STATUS) VALUES ('2600001', 0)")
            objDb.Scalar("INSERT INTO BDT162 (EQ_STK_NO, EQ_DETAIL_NO, EQUIPMENT_NM, MODEL_NO, EQUIPMENT_ID) VALUES ('2600001', 1, '机', 'X-1', 1)")
            Dim frmSearch As frmSRC161 = objDb.Open(Of frmSRC161)(objDb.MainForm.mnuSRC161)
            ' The form's Load clears the designer's sample texts from the display labels only.
            Assert.Equal("", frmSearch.lblStatusNm.Text)
            Assert.Equal("備品区分", frmSearch.LabelEx3.Text)

            ' The search tab is opened before its inputs are filled.
            frmSearch.btnTabSerch.PerformClick()
            frmSearch.iedSrcEqStkNo.Text = "26"
            frmSearch.iedSrcModelNo.Text = "X-1"
            frmSearch.icoSrcEquipmentId.SelectedIndex = 1
            frmSearch.btnSrcDisp.PerformClick()
            ' The criteria match the seeded item, so the list holds one row before clearing.
            Assert.Equal(1, frmSearch.eshSrcList.MaxRows)

            ' Clearing the search group returns True. It empties text boxes, the combo and the
            ' sheet rows (MaxRows 0), but leaves caption labels such as 備品管理番号 unchanged.
            Assert.True(G_fncClearControl(frmSearch.grpTabSerch))
            Assert.Equal("", frmSearch.iedSrcEqStkNo.Text)
            Assert.Equal("", frmSearch.iedSrcModelNo.Text)
            Assert.Equal("", frmSearch.icoSrcEquipmentId.Text)
            Assert.Equal(0, frmSearch.eshSrcList.MaxRows)
            Assert.Equal("備品管理番号", frmSearch.lblSrcEqStkNo.Text)
        End Using
    End Sub

End Class
