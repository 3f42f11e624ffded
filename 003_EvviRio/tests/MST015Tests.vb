''' <summary>コンボマスタ (frmMST015), opened from 備品管理's 出庫目的 button.</summary>
Public Class MST015Tests

    ''' <summary>備品管理 with one item in stock, its 入出庫 details shown.</summary>
    Friend Shared Function OpenStockControl(ByVal objDb As TestDb) As frmSRC161
        ' The seed is one class, place 001 of KIND_ID 0, and stock 2600001 at that place with
        ' status 0 and one detail row of that class.
        objDb.Scalar("INSERT INTO BMT074 (EQ_CLASS_CD, EQ_CLASS_NM, CLASS1_CD, CLASS1_NM, CLASS2_CD, CLASS2_NM, DEL_FLG) VALUES ('001001', 'PC ノート', '001', 'PC', '001', 'ノート', 0)")
        objDb.Scalar("INSERT INTO BMT072 (PLACE_CD, KIND_ID, PLACE_NM, PLACE1_CD, PLACE1_NM, DEL_FLG) VALUES ('001', 0, '倉庫', '001', '倉庫', 0)")
        objDb.Scalar("INSERT INTO BDT161 (EQ_STK_NO, STATUS, STK_PLACE_CD, DEL_FLG) VALUES ('2600001', 0, '001', 0)")
        objDb.Scalar("INSERT INTO BDT162 (EQ_STK_NO, EQ_DETAIL_NO, EQ_CLASS_CD, EQUIPMENT_NM) VALUES ('2600001', 1, '001001', 'ノートPC')")
        Dim frmStock As frmSRC161 = objDb.Open(Of frmSRC161)(objDb.MainForm.mnuSRC161)
        ' Selecting the first tree node shows its 入出庫 details. DoEvents lets pending messages run
        ' so the form is settled before callers use it.
        frmStock.treList.SelectedNode = frmStock.treList.Nodes(0)
        Application.DoEvents()
        Return frmStock
    End Function

    <Fact>
    Public Sub TheListIsEditedReorderedAndRegisteredAndTheComboShowsIt()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            ' One 出庫目的 entry, 修理, is seeded at order 1, so the screen opens with it in row 0.
            objDb.Scalar("INSERT INTO BMT015 (KIND_CD, CODE, KIND_NM, VALUE1, OUT_ORDER, DEL_FLG) VALUES ('OUT_PURP', '0000000001', '出庫目的', '修理', 1, 0)")
            Dim frmStock As frmSRC161 = OpenStockControl(objDb)
            Assert.True(frmStock.btnOutPurp.Enabled)

            Dim strSeen As New List(Of String)
            objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                        Dim frmCombo As frmMST015 = CType(frmOpen, frmMST015)
                                        Dim eshList As TORVAVIK.Win.Controls.SheetEx = frmCombo.eshList
                                        Dim grdCells As DataGridView = eshList.Controls.OfType(Of DataGridView)().First()
                                        strSeen.Add(frmCombo.Text & ":" & eshList(0, 0).Text)
                                        ' Row 0 is overwritten, and Down moves the active cell to
                                        ' the next row before each new value is typed.
                                        TestDb.TypeCell(eshList, 0, 0, "修理・点検")
                                        TestDb.PressKey(grdCells, Keys.Down)
                                        TestDb.TypeCell(eshList, 0, 1, "貸出")
                                        TestDb.PressKey(grdCells, Keys.Down)
                                        TestDb.TypeCell(eshList, 0, 2, "展示会")
                                        ' ∧∧ to the top, ∨ one down, ∧ one up, ∨∨ to the bottom.
                                        For Each btnMove As Button In {frmCombo.btnUp1, frmCombo.btnDown2, frmCombo.btnUp2, frmCombo.btnDown1}
                                            btnMove.PerformClick()
                                            ' Each snapshot is every row's text plus the active
                                            ' row, and the moved row stays active. Starting from
                                            ' 修理・点検,貸出,展示会 with row 2 active, the moves give 展示会
                                            ' first (@0), then second (@1), then first (@0), and
                                            ' finally last (@2).
                                            strSeen.Add(String.Join(",", Enumerable.Range(0, eshList.MaxRows).Select(Function(r) eshList(0, r).Text)) & "@" & eshList.ActivePosition.Row)
                                        Next
                                        frmCombo.btnReg.PerformClick()
                                        frmCombo.btnClose.PerformClick()
                                    End Sub)
            frmStock.btnOutPurp.PerformClick()

            Assert.Equal({"出庫目的:修理", "展示会,修理・点検,貸出@0", "修理・点検,展示会,貸出@1", "展示会,修理・点検,貸出@0", "修理・点検,貸出,展示会@2"}, strSeen)
            Assert.Equal({"登録します。よろしいですか？", "登録しました。"}, objAnswer.Messages)
            ' The original entry is replaced rather than added to, giving three rows. OUT_ORDER
            ' follows the final sheet order counting from 1, so order 3 holds 展示会.
            Assert.Equal(3L, objDb.Scalar("SELECT COUNT(*) FROM BMT015 WHERE KIND_CD = 'OUT_PURP'"))
            Assert.Equal("展示会", objDb.Scalar("SELECT VALUE1 FROM BMT015 WHERE KIND_CD = 'OUT_PURP' AND OUT_ORDER = 3"))
            Dim cboPurpose As ComboBox = frmStock.icoOutPurp
            ' Blank items are filtered out. The purpose combo lists the registered values in their
            ' new order, so it was reloaded after the master closed.
            Assert.Equal({"修理・点検", "貸出", "展示会"}, cboPurpose.Items.Cast(Of Object).Select(Function(o) cboPurpose.GetItemText(o)).Where(Function(s) s <> ""))
        End Using
    End Sub

End Class
