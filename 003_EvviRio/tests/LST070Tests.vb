Imports System.Reflection

''' <summary>マスタ一覧 (frmLST070), the place and class picker of 備品登録 and 備品管理.</summary>
Public Class LST070Tests

    Private Const FLAGS As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' Takes the first DataGridView that the sheet hosts and raises its protected cell double click
    ''' at column intCol, row intRow (column first), as a user double click would. First throws if
    ''' the sheet hosts no DataGridView.
    ''' </summary>
    Private Shared Sub DoubleClickCell(ByVal eshSheet As GrapeCity.Win.ElTabelle.Sheet, ByVal intCol As Integer, ByVal intRow As Integer)
        Dim grdCells As DataGridView = eshSheet.Controls.OfType(Of DataGridView)().First()
        GetType(DataGridView).GetMethod("OnCellDoubleClick", FLAGS).Invoke(grdCells, New Object() {New DataGridViewCellEventArgs(intCol, intRow)})
    End Sub

    ''' <summary>The tree as "name(child,child)" lines of its top nodes.</summary>
    Private Shared Function TreeText(ByVal treList As TreeView) As String
        ' Each top node becomes its text followed by its direct children's texts in parentheses,
        ' joined by commas, and top nodes are separated by one space. Deeper levels are left out.
        ' For example, 倉庫 with 棚A and 棚B gives "倉庫(棚A,棚B)", and a childless 会議室 gives "会議室()".
        Return String.Join(" ", treList.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & "(" & String.Join(",", n.Nodes.Cast(Of TreeNode).Select(Function(c) c.Text)) & ")"))
    End Function

    <Fact>
    Public Sub LedgerPickersReturnAPlaceOrClassAndEditTheMaster()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            ' Two storage places under one level-1 code and one class are seeded, so the place
            ' picker starts with one parent holding two children.
            objDb.Scalar("INSERT INTO BMT072 (PLACE_CD, KIND_ID, PLACE_NM, PLACE1_CD, PLACE1_NM, PLACE2_CD, PLACE2_NM, DEL_FLG) VALUES ('001001', 0, '倉庫 棚A', '001', '倉庫', '001', '棚A', 0)")
            objDb.Scalar("INSERT INTO BMT072 (PLACE_CD, KIND_ID, PLACE_NM, PLACE1_CD, PLACE1_NM, PLACE2_CD, PLACE2_NM, DEL_FLG) VALUES ('001002', 0, '倉庫 棚B', '001', '倉庫', '002', '棚B', 0)")
            objDb.Scalar("INSERT INTO BMT074 (EQ_CLASS_CD, EQ_CLASS_NM, CLASS1_CD, CLASS1_NM, CLASS2_CD, CLASS2_NM, DEL_FLG) VALUES ('001001', 'PC ノート', '001', 'PC', '001', 'ノート', 0)")
            Dim frmLedger As frmREG161 = objDb.Open(Of frmREG161)(objDb.MainForm.mnuREG161)
            ' The handlers run while the picker is shown from the double click, so they record
            ' snapshots here, and those are compared once the call returns.
            Dim strSeen As New List(Of String)

            ' Places: expand and collapse, add 棚C through マスタ編集, then OK on it.
            objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                        Dim frmPick As frmLST070 = CType(frmOpen, frmLST070)
                                        ' The snapshot is title, tree and whether マスタ編集 is
                                        ' enabled; here it must be "保管場所一覧:倉庫(棚A,棚B):True".
                                        strSeen.Add(frmPick.Text & ":" & TreeText(frmPick.treList) & ":" & frmPick.btnMST.Enabled)
                                        frmPick.btnExpandAll.PerformClick()
                                        strSeen.Add(frmPick.treList.Nodes(0).IsExpanded.ToString())
                                        frmPick.btnCollapseAll.PerformClick()
                                        strSeen.Add(frmPick.treList.Nodes(0).IsExpanded.ToString())
                                        ' The next queued handler adds 棚C in the master. The tree
                                        ' read right after shows it, which shows the picker
                                        ' reloads once the master closes.
                                        frmPick.btnMST.PerformClick()
                                        strSeen.Add(TreeText(frmPick.treList))
                                        ' The third child of 倉庫 is 棚C, which exists only because
                                        ' of the master edit just made.
                                        frmPick.treList.SelectedNode = frmPick.treList.Nodes(0).Nodes(2)
                                        frmPick.btnOk.PerformClick()
                                    End Sub)
            objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                        Dim frmPlace As frmMST072 = CType(frmOpen, frmMST072)
                                        ' Row 2 is the first empty row after the two seeded
                                        ' places. Level-1 code "1" is padded to 001, so it joins
                                        ' 倉庫, and level-2 code 3 with name 棚C makes place 001003.
                                        TestDb.TypeCell(frmPlace.eshList, 0, 2, "1")
                                        TestDb.TypeCell(frmPlace.eshList, 2, 2, "3")
                                        TestDb.TypeCell(frmPlace.eshList, 3, 2, "棚C")
                                        frmPlace.btnReg.PerformClick()
                                        frmPlace.btnClose.PerformClick()
                                    End Sub)
            ' Column 9 of the ledger row is the place name. The picked place's code arrives in
            ' column 8 and its name in column 9, as asserted below.
            DoubleClickCell(frmLedger.eshList, 9, 0)
            Assert.Equal({"保管場所一覧:倉庫(棚A,棚B):True", "True", "False", "倉庫(棚A,棚B,棚C)"}, strSeen)
            ' The code joins the two level codes (001 and 003), and the name joins the level names
            ' with a space.
            Assert.Equal({"001003", "倉庫 棚C"}, {frmLedger.eshList(8, 0).Text, frmLedger.eshList(9, 0).Text})

            ' Classes: a double click on the leaf returns it.
            objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                        Dim frmPick As frmLST070 = CType(frmOpen, frmLST070)
                                        frmPick.treList.SelectedNode = frmPick.treList.Nodes(0).Nodes(0)
                                        ' A double click on the leaf ノート under PC is raised
                                        ' through the protected TreeView method with two clicks.
                                        ' No OK button is pressed.
                                        GetType(TreeView).GetMethod("OnNodeMouseDoubleClick", FLAGS).Invoke(frmPick.treList, _
                                            New Object() {New TreeNodeMouseClickEventArgs(frmPick.treList.SelectedNode, MouseButtons.Left, 2, 0, 0)})
                                    End Sub)
            ' Column 2 is the class name cell; the class code lands in column 1.
            DoubleClickCell(frmLedger.eshList, 2, 0)
            Assert.Equal({"001001", "PC ノート"}, {frmLedger.eshList(1, 0).Text, frmLedger.eshList(2, 0).Text})

            ' While 保管場所マスタ is open in the main window the picker cannot open it; 戻る returns nothing.
            objDb.MainForm.mnuMST072In.PerformClick()
            objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                        Dim frmPick As frmLST070 = CType(frmOpen, frmLST070)
                                        strSeen.Add(frmPick.btnMST.Enabled.ToString())
                                        frmPick.treList.SelectedNode = frmPick.treList.Nodes(0).Nodes(0)
                                        frmPick.btnBack.PerformClick()
                                    End Sub)
            ' Row 1 is used because row 0 already holds a place from the first part.
            DoubleClickCell(frmLedger.eshList, 9, 1)
            Assert.Equal("False", strSeen.Last())
            ' 戻る returns nothing even though a node was selected, so the cell stays empty.
            Assert.Equal("", frmLedger.eshList(9, 1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub StockControlPickerSetsTheUsePlaceOfACheckOut()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            ' Only a KIND_ID 1 place exists, with level 1 alone, so the use-place picker shows one
            ' childless top node.
            objDb.Scalar("INSERT INTO BMT072 (PLACE_CD, KIND_ID, PLACE_NM, PLACE1_CD, PLACE1_NM, DEL_FLG) VALUES ('005', 1, '会議室', '005', '会議室', 0)")
            Dim frmStock As frmSRC161 = MST015Tests.OpenStockControl(objDb)
            Dim strTitle As String = ""
            objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                        Dim frmPick As frmLST070 = CType(frmOpen, frmLST070)
                                        strTitle = frmPick.Text & ":" & TreeText(frmPick.treList)
                                        ' The top node itself is picked, since 会議室 has no
                                        ' children.
                                        frmPick.treList.SelectedNode = frmPick.treList.Nodes(0)
                                        frmPick.btnOk.PerformClick()
                                    End Sub)
            frmStock.btnPlaceCd.PerformClick()
            Assert.Equal("使用場所一覧:会議室()", strTitle)
            ' The picked code is kept in the label's Tag and the name in its Text.
            Assert.Equal({"005", "会議室"}, {frmStock.lblPlaceNm.Tag, frmStock.lblPlaceNm.Text})
        End Using
    End Sub

End Class
