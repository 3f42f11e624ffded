Imports System.Reflection
Imports NPOI.HSSF.UserModel

''' <summary>Job 8: 備品管理 (frmSRC161), with the items of REG162Tests.AddItems.</summary>
Public Class SRC161Tests

    Private Shared Function Column(ByVal eshSheet As TORVAVIK.Win.Controls.SheetEx, ByVal intCol As Integer) As String()
        Return Enumerable.Range(0, eshSheet.MaxRows).Select(Function(r) eshSheet(intCol, r).Text).ToArray()
    End Function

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
        objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                    Dim frmList As frmLST070 = CType(frmOpen, frmLST070)
                                    frmList.treList.SelectedNode = FindNode(frmList.treList.Nodes, strText)
                                    frmList.btnOk.PerformClick()
                                End Sub)
    End Sub

    <Fact>
    Public Sub TreesListTheNodesItemsAndTheSearchJumpsToTheItem()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            REG162Tests.AddItems(objDb)
            objDb.Scalar("UPDATE BDT161 SET STATUS = 3, STK_PLACE_CD = '101' WHERE EQ_STK_NO = '2600002'")
            Dim frm As frmSRC161 = objDb.Open(Of frmSRC161)(objDb.MainForm.mnuSRC161)

            ' 備品分類: the classes with their counts; the first node lists all its items.
            frm.btnExpandAll.PerformClick()
            Assert.Equal({"机（1）", "椅子（1）"}, frm.treList.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal({"2600001", "2600002"}, Column(frm.eshList, 0))
            frm.btnCollapseAll.PerformClick()
            Assert.False(frm.treList.Nodes(0).IsExpanded)
            frm.treList.SelectedNode = frm.treList.Nodes(0).Nodes(1)
            Assert.Equal({"2600002|出庫中|事務椅子|C-20|会議室"}, {String.Join("|", Enumerable.Range(0, 5).Select(Function(c) frm.eshList(c, 0).Text))})

            ' 保管場所 and 使用場所: the places that hold items.
            frm.btnTabStock.PerformClick()
            Assert.Equal({"倉庫"}, frm.treList.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal({"2600001"}, Column(frm.eshList, 0))
            frm.btnTabUse.PerformClick()
            Assert.Equal({"会議室"}, frm.treList.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal({"2600002"}, Column(frm.eshList, 0))

            ' 検索: number, name, model and kind narrow the list.
            frm.btnTabSerch.PerformClick()
            frm.iedSrcEqStkNo.Text = "26"
            frm.btnSrcDisp.PerformClick()
            Assert.Equal({"2600001", "2600002"}, Column(frm.eshSrcList, 0))
            frm.iedSrcEquipmentNm.Text = "机"
            frm.btnSrcDisp.PerformClick()
            Assert.Equal({"2600001"}, Column(frm.eshSrcList, 0))
            frm.iedSrcEqStkNo.Text = ""
            frm.iedSrcEquipmentNm.Text = ""
            frm.iedSrcModelNo.Text = "-"
            frm.icoSrcEquipmentId.SelectedIndex = 2
            frm.btnSrcDisp.PerformClick()
            Assert.Equal({"2600002|事務椅子|C-20|消耗品"}, {String.Join("|", Enumerable.Range(0, 4).Select(Function(c) frm.eshSrcList(c, 0).Text))})

            ' A double click shows the item in the tree of its place.
            frm.btnTabStock.PerformClick()
            frm.btnTabSerch.PerformClick()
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
            For Each strOrder As String() In {({"2600001", "2600002", "型番 ▲"}), ({"2600002", "2600001", "型番 ▼"})}
                mthHeader.Invoke(grdList, New Object() {New DataGridViewCellMouseEventArgs(3, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
                Assert.Equal(strOrder, Column(frm.eshList, 0).Concat({frm.eshList.ColumnHeaders(3).Value.ToString().Trim()}))
            Next
            Assert.Empty(objAnswer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub CheckOutThenReturnWritesTheMovementsAndMovesTheItem()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            REG162Tests.AddItems(objDb)
            Dim frm As frmSRC161 = objDb.Open(Of frmSRC161)(objDb.MainForm.mnuSRC161)
            Assert.Equal("片袖机", frm.iedEquipmentNm.Text)
            Assert.Equal("在庫", frm.lblStatusNm.Text)
            Assert.Equal(ColorTranslator.FromWin32(13434828), frm.lblStatusNm.BackColor)

            ' A stocked item goes out to a place of use; in Trial the staff is the user, fixed.
            Assert.Equal({"出庫日", "使用場所", "999", "管理者"}, {frm.lblPlateIoDt.Text, frm.btnPlaceCd.Text, frm.idaIoStaffCd.Text, frm.lblIoStaffNm.Text})
            Assert.False(frm.idaIoStaffCd.Enabled)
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
            frm.btnReg.PerformClick()
            Assert.Equal("3|101", objDb.Scalar("SELECT STATUS || '|' || STK_PLACE_CD FROM BDT161 WHERE EQ_STK_NO = '2600001'"))
            Assert.Equal("1|1|999|管理者|101|貸出|会議用|" & Today.ToString("yyyy-MM-dd") & "|" & Today.AddDays(7).ToString("yyyy-MM-dd"), _
                         objDb.Scalar("SELECT IO_DETAIL_NO || '|' || PLATE_IO_ID || '|' || STAFF_CD || '|' || STAFF_NM || '|' || PLACE_CD || '|' || OUT_PURP || '|' || EQ_IO_MEMO || '|' || DATE(PLATE_IO_DT) || '|' || DATE(RETURN_PLN_DT) FROM BDT163"))

            ' The item is shown again, now out: the next movement is its return to a storage place.
            Assert.Equal({"2600001", "出庫中", "会議室"}, {frm.eshList(0, frm.eshList.ActivePosition.Row).Text, frm.eshList(1, frm.eshList.ActivePosition.Row).Text, frm.eshList(4, frm.eshList.ActivePosition.Row).Text})
            Assert.Equal({"入庫日", "保管場所"}, {frm.lblPlateIoDt.Text, frm.btnPlaceCd.Text})
            Assert.False(frm.idaReturnPlnDt.Enabled)
            Assert.Equal({"出庫|会議室|貸出|管理者|会議用"}, {String.Join("|", {0, 2, 3, 5, 6}.Select(Function(c) frm.eshHistory(c, 0).Text))})
            PickInList(objAnswer, "倉庫")
            frm.btnPlaceCd.PerformClick()
            frm.btnReg.PerformClick()
            Assert.Equal("0|001", objDb.Scalar("SELECT STATUS || '|' || STK_PLACE_CD FROM BDT161 WHERE EQ_STK_NO = '2600001'"))
            Assert.Equal("2|0|001", objDb.Scalar("SELECT IO_DETAIL_NO || '|' || PLATE_IO_ID || '|' || PLACE_CD FROM BDT163 WHERE IO_DETAIL_NO = 2"))
            Assert.Equal({"入庫", "出庫"}, Column(frm.eshHistory, 0))
            Assert.Equal(1L, objDb.Scalar("SELECT COUNT(*) FROM BMT015 WHERE KIND_CD = 'OUT_PURP' AND VALUE1 = '貸出'"))
            Assert.Equal({"登録します。よろしいですか？", "登録しました。"}, objAnswer.Messages.Distinct())
        End Using
    End Sub

End Class
