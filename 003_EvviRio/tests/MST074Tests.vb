Imports NPOI.HSSF.UserModel

''' <summary>備品分類マスタ (frmMST074).</summary>
Public Class MST074Tests

    <Fact>
    Public Sub ClassesAreTypedCopiedAddedRegisteredAndWritten()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            Dim frmClass As frmMST074 = objDb.Open(Of frmMST074)(objDb.MainForm.mnuMST074)
            Dim eshList As TORVAVIK.Win.Controls.SheetEx = frmClass.eshList

            ' Codes are padded to 3; a known code takes its name; a changed name goes to every row of that code.
            TestDb.TypeCell(eshList, 0, 0, "1")
            TestDb.TypeCell(eshList, 1, 0, "PC")
            TestDb.TypeCell(eshList, 2, 0, "1")
            TestDb.TypeCell(eshList, 3, 0, "ノート")
            ' Level-1 code "1" pads to 001 and takes the name PC from row 0, and "2" pads to 002.
            TestDb.TypeCell(eshList, 0, 1, "1")
            TestDb.TypeCell(eshList, 2, 1, "2")
            TestDb.TypeCell(eshList, 3, 1, "デスクトップ")
            Assert.Equal({"001", "PC", "002"}, {eshList(0, 0).Text, eshList(1, 1).Text, eshList(2, 1).Text})
            TestDb.TypeCell(eshList, 1, 1, "パソコン")
            ' Moving to column 4 commits the rename of row 1's level-1 name, and it spreads to row
            ' 0 with the same code.
            eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(4, 1)
            Assert.Equal("パソコン", eshList(1, 0).Text)

            ' A row header double click copies the row below it; ↓ on the last row adds one.
            MST072Tests.DoubleClickRowHeader(eshList, 1)
            Assert.Equal({"001", "パソコン", "002", "デスクトップ"}, Enumerable.Range(0, 4).Select(Function(c) eshList(c, 2).Text))
            TestDb.TypeCell(eshList, 2, 2, "3")
            TestDb.TypeCell(eshList, 3, 2, "タブレット")
            ' Column 4 is stored as MEMO, as the checks after registering show.
            TestDb.TypeCell(eshList, 4, 2, "貸出用")
            ' Row 50 is the last of 51 rows, so Down appends one, giving 52.
            eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, 50)
            TestDb.PressKey(eshList.Controls.OfType(Of DataGridView)().First(), Keys.Down)
            Assert.Equal(52, eshList.MaxRows)

            frmClass.btnReg.PerformClick()
            Assert.Equal({"該当データが存在しません。", "登録します。よろしいですか？", "登録しました。"}, objAnswer.Messages)
            ' Three classes are registered: 001001, 001002 and 001003. The class name joins the
            ' two level names with a space.
            Assert.Equal(3L, objDb.Scalar("SELECT COUNT(*) FROM BMT074"))
            Assert.Equal("パソコン タブレット", objDb.Scalar("SELECT EQ_CLASS_NM FROM BMT074 WHERE EQ_CLASS_CD = '001003'"))
            Assert.Equal("貸出用", objDb.Scalar("SELECT MEMO FROM BMT074 WHERE EQ_CLASS_CD = '001003'"))

            objAnswer.FileName = Path.Combine(objDb.Folder, "classes.xls")
            frmClass.btnExcelOutput.PerformClick()
            Using stmXls As New FileStream(objAnswer.FileName, FileMode.Open, FileAccess.Read)
                Dim objSheet = New HSSFWorkbook(stmXls).GetSheetAt(0)
                Assert.Equal("備品分類マスタ", objSheet.SheetName)
                ' Sheet column 3 holds the 分類2名称 header, then the level-2 names in code order.
                Assert.Equal({"分類2名称", "ノート", "デスクトップ", "タブレット"}, Enumerable.Range(0, 4).Select(Function(r) objSheet.GetRow(r).GetCell(3).StringCellValue))
            End Using
            ' The count is still 3, so Excel output added no message.
            Assert.Equal(3, objAnswer.Messages.Count)

            ' A row with level 1 alone (row 3) stops neither a code taking its name nor a changed name going on.
            TestDb.TypeCell(eshList, 0, 3, "1")
            TestDb.TypeCell(eshList, 0, 4, "1")
            TestDb.TypeCell(eshList, 2, 4, "4")
            TestDb.TypeCell(eshList, 3, 4, "スキャナ")
            TestDb.TypeCell(eshList, 0, 5, "1")
            TestDb.TypeCell(eshList, 2, 5, "4")
            eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(4, 5)
            Assert.Equal("スキャナ", eshList(3, 5).Text)
            TestDb.TypeCell(eshList, 3, 4, "スキャナー")
            eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(4, 4)
            Assert.Equal("スキャナー", eshList(3, 5).Text)
        End Using
    End Sub

    <Fact>
    Public Sub RegisterRefusesEmptyShortMismatchedAndDuplicateClasses()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            Dim frmClass As frmMST074 = objDb.Open(Of frmMST074)(objDb.MainForm.mnuMST074)
            ' Cases are four cells per row. In order they are: missing level-2 code, a two-digit
            ' level-1 code, one level-1 code with two names, two identical rows, and the same
            ' names under different level-1 codes.
            Dim strCases As String()() = { _
                ({"001", "PC", "", ""}), ({"01", "PC", "001", "ノート"}), _
                ({"001", "PC", "001", "ノート", "001", "パソコン", "002", "デスク"}), _
                ({"001", "PC", "001", "ノート", "001", "PC", "001", "ノート"}), _
                ({"001", "PC", "001", "ノート", "002", "PC", "001", "ノート"})}
            For Each strCells As String() In strCases
                frmClass.btnDisplay.PerformClick()
                For intCell As Integer = 0 To strCells.Length - 1
                    ' The flat index is split into column intCell Mod 4 and row intCell \ 4. For
                    ' example, index 5 goes to column 1 of row 1.
                    frmClass.eshList(intCell Mod 4, intCell \ 4).Text = strCells(intCell)
                Next
                frmClass.btnReg.PerformClick()
            Next
            Assert.Equal({"分類2コードを入力してください。", "分類1コードが誤っています。", _
                          "分類1名称が一致していない為、登録できません。" & vbCrLf & "（1行目と2行目）", _
                          "分類コードが重複している為、登録できません。" & vbCrLf & "（1行目と2行目）", _
                          "名称が重複している為、登録できません。" & vbCrLf & "（1行目と2行目）"}, _
                         objAnswer.Messages.Where(Function(s) Not s.EndsWith("ません。") AndAlso Not s.EndsWith("か？")))
            ' Every case was refused, so the table stays empty.
            Assert.Equal(0L, objDb.Scalar("SELECT COUNT(*) FROM BMT074"))
        End Using
    End Sub

End Class
