Imports System.Reflection
Imports NPOI.HSSF.UserModel

''' <summary>保管場所マスタ / 使用場所マスタ (frmMST072).</summary>
Public Class MST072Tests

    ''' <summary>A double click on a row's header, as the mouse gives it to the grid.</summary>
    Friend Shared Sub DoubleClickRowHeader(ByVal eshSheet As GrapeCity.Win.ElTabelle.Sheet, ByVal intRow As Integer)
        Dim grdCells As DataGridView = eshSheet.Controls.OfType(Of DataGridView)().First()
        ' Column index -1 gives the row header's rectangle. A two-click mouse down 5 pixels inside
        ' its corner lets the grid's own hit test treat it as a header double click.
        Dim rctHeader As Rectangle = grdCells.GetCellDisplayRectangle(-1, intRow, False)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grdCells, _
            New Object() {New MouseEventArgs(MouseButtons.Left, 2, rctHeader.X + 5, rctHeader.Y + 5, 0)})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub PlacesAreTypedCopiedAddedAndRegistered()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            ' The In menu item opens the storage-place variant, where バーコード出力 is disabled and the
            ' sheet starts with 50 empty rows.
            Dim frmPlace As frmMST072 = objDb.Open(Of frmMST072)(objDb.MainForm.mnuMST072In)
            Dim eshList As TORVAVIK.Win.Controls.SheetEx = frmPlace.eshList
            Assert.Equal("保管場所マスタメンテナンス", frmPlace.Text)
            Assert.False(frmPlace.btnOutput.Enabled)
            Assert.Equal(50, eshList.MaxRows)

            ' Codes are padded to 3; a known code path takes its name; a changed name goes to every row on that path.
            TestDb.TypeCell(eshList, 0, 0, "1")
            TestDb.TypeCell(eshList, 1, 0, "倉庫")
            TestDb.TypeCell(eshList, 2, 0, "2")
            TestDb.TypeCell(eshList, 3, 0, "棚A")
            ' Typing "001" matches row 0's level-1 code, so row 1 takes the name 倉庫. Row 0's "2"
            ' is already padded to 002.
            TestDb.TypeCell(eshList, 0, 1, "001")
            TestDb.TypeCell(eshList, 2, 1, "3")
            Assert.Equal({"001", "倉庫", "002"}, {eshList(0, 0).Text, eshList(1, 1).Text, eshList(2, 0).Text})
            TestDb.TypeCell(eshList, 3, 1, "棚B")
            TestDb.TypeCell(eshList, 1, 1, "本倉庫")
            ' Moving the active cell off row 1's name commits the rename, and it spreads to row 0,
            ' which has the same level-1 code.
            eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(10, 1)
            Assert.Equal("本倉庫", eshList(1, 0).Text)

            ' A row header double click copies the row below it; ↓ on the last row adds one.
            DoubleClickRowHeader(eshList, 1)
            ' The copy is inserted as a new row 2, so the row count grows from 50 to 51.
            Assert.Equal(51, eshList.MaxRows)
            Assert.Equal({"001", "本倉庫", "003", "棚B"}, Enumerable.Range(0, 4).Select(Function(c) eshList(c, 2).Text))
            TestDb.TypeCell(eshList, 2, 2, "4")
            TestDb.TypeCell(eshList, 3, 2, "棚C")
            ' Row 50 is the last of the 51 rows, so Down there appends row 52.
            eshList.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, 50)
            TestDb.PressKey(eshList.Controls.OfType(Of DataGridView)().First(), Keys.Down)
            Assert.Equal(52, eshList.MaxRows)

            frmPlace.btnReg.PerformClick()
            ' The first message comes from opening the empty master. The trailing empty rows are
            ' not registered, leaving three places: 001002, 001003 and 001004.
            Assert.Equal({"該当データが存在しません。", "登録します。よろしいですか？", "登録しました。"}, objAnswer.Messages)
            Assert.Equal(3L, objDb.Scalar("SELECT COUNT(*) FROM BMT072 WHERE KIND_ID = 0 AND DEL_FLG = 0"))
            Assert.Equal("本倉庫 棚C", objDb.Scalar("SELECT PLACE_NM FROM BMT072 WHERE PLACE_CD = '001004'"))
            Assert.Equal("棚B", objDb.Scalar("SELECT PLACE2_NM FROM BMT072 WHERE PLACE_CD = '001003'"))

            ' 再表示 asks before dropping an edit; No keeps it.
            TestDb.TypeCell(eshList, 10, 0, "備考")
            objAnswer.Answers.Enqueue(DialogResult.No)
            frmPlace.btnDisplay.PerformClick()
            Assert.Equal("備考", eshList(10, 0).Text)
            ' With no queued answer left, 再表示 reloads. The edit is dropped, rows come back ordered
            ' by code, and the sheet returns to 50 rows.
            frmPlace.btnDisplay.PerformClick()
            Assert.Equal({"", "001002", "001003", "001004"}, {eshList(10, 0).Text, eshList(0, 0).Text & eshList(2, 0).Text, eshList(0, 1).Text & eshList(2, 1).Text, eshList(0, 2).Text & eshList(2, 2).Text})
            Assert.Equal(50, eshList.MaxRows)
        End Using
    End Sub

    <Fact>
    Public Sub RegisterRefusesEmptyShortDuplicateGappedMismatchedAndSharedCodes()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            ' A use-place row (KIND_ID 1) with code 009 is seeded for the last case, where a
            ' storage place tries to reuse that code.
            objDb.Scalar("INSERT INTO BMT072 (PLACE_CD, KIND_ID, PLACE_NM, PLACE1_CD, PLACE1_NM, DEL_FLG) VALUES ('009', 1, '客先', '009', '客先', 0)")
            Dim frmPlace As frmMST072 = objDb.Open(Of frmMST072)(objDb.MainForm.mnuMST072In)
            Dim eshList As TORVAVIK.Win.Controls.SheetEx = frmPlace.eshList
            ' Each case lists cells left to right, and "|" moves to the next row. In order, the
            ' cases give: code without name, name without code, two-digit code, level-2 name
            ' without its code, level 2 without level 1, one code with two names, two identical
            ' rows, the same names under different codes, and a code already used as a use place.
            Dim strCases As String()() = { _
                ({"001", ""}), ({"", "倉庫"}), ({"01", "倉庫"}), ({"001", "倉庫", "", "", "001", "棚"}), ({"", "", "001", "棚"}), _
                ({"001", "倉庫", "001", "棚", "|", "001", "本社", "002", "棚"}), _
                ({"001", "倉庫", "|", "001", "倉庫"}), _
                ({"001", "倉庫", "001", "棚", "|", "002", "倉庫", "001", "棚"}), _
                ({"009", "客先"})}
            For Each strCells As String() In strCases
                ' 再表示 resets the sheet before each case, so a failed case cannot leak into the
                ' next one.
                frmPlace.btnDisplay.PerformClick()
                Dim intRow As Integer = 0, intCol As Integer = 0
                For Each strCell As String In strCells
                    If strCell = "|" Then
                        intRow += 1 : intCol = 0
                    Else
                        ' Text is set directly instead of being typed, so padding and name filling
                        ' do not run and raw values such as "01" reach validation.
                        eshList(intCol, intRow).Text = strCell : intCol += 1
                    End If
                Next
                frmPlace.btnReg.PerformClick()
            Next
            Assert.Equal({"場所1名称を入力してください。", "場所1コードを入力してください。", "場所1コードが誤っています。", _
                          "場所2コードを入力してください。", "場所1コードを入力してください。", "場所1コードが一致していない為、登録できません。" & vbCrLf & "（1行目と2行目）", _
                          "コードが重複している為、登録できません。" & vbCrLf & "（1行目と2行目）", _
                          "名称が重複している為、登録できません。" & vbCrLf & "（1行目と2行目）", _
                          "使用場所で使用されている為、登録できません。" & vbCrLf & "（1行目）"}, _
                         objAnswer.Messages.Where(Function(s) Not s.EndsWith("ません。") AndAlso Not s.EndsWith("か？")))
            ' Every case was refused, so no storage place was written.
            Assert.Equal(0L, objDb.Scalar("SELECT COUNT(*) FROM BMT072 WHERE KIND_ID = 0"))
        End Using
    End Sub

    <Fact>
    Public Sub ExcelOutputWritesTheListAndRemembersItsFolder()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            objDb.Scalar("INSERT INTO BMT072 (PLACE_CD, KIND_ID, PLACE_NM, PLACE1_CD, PLACE1_NM, DEL_FLG) VALUES ('001', 0, '倉庫', '001', '倉庫', 0)")
            Dim frmPlace As frmMST072 = objDb.Open(Of frmMST072)(objDb.MainForm.mnuMST072In)
            Dim strOut As String = Path.Combine(objDb.Folder, "out")
            Directory.CreateDirectory(strOut)
            ' The save dialog is answered with this path in a new folder under the test folder.
            objAnswer.FileName = Path.Combine(strOut, "places.xls")
            frmPlace.btnExcelOutput.PerformClick()
            ' No messages means the output ran with no confirmation and no error.
            Assert.Empty(objAnswer.Messages)
            Using stmXls As New FileStream(objAnswer.FileName, FileMode.Open, FileAccess.Read)
                Dim objSheet = New HSSFWorkbook(stmXls).GetSheetAt(0)
                Assert.Equal("保管場所マスタ", objSheet.SheetName)
                Assert.Equal({"場所1コード", "場所1名称"}, {objSheet.GetRow(0).GetCell(0).StringCellValue, objSheet.GetRow(0).GetCell(1).StringCellValue})
                Assert.Equal({"001", "倉庫"}, {objSheet.GetRow(1).GetCell(0).StringCellValue, objSheet.GetRow(1).GetCell(1).StringCellValue})
            End Using
            ' The folder of the chosen file, not the file itself, is stored as the next output
            ' folder.
            Assert.Equal(strOut, objDb.Scalar("SELECT VALUE1 FROM SAT001 WHERE KIND_CD = 'SYSTEM_FILE_OUT_PATH'"))
        End Using
    End Sub

    <Fact>
    Public Sub BarcodeOutputPrintsTheRegisteredPlacesInNormalOnly()
        Using objDb As New TestDb(True), objAnswer As New DialogAnswerer()
            Dim frmPlace As frmMST072 = objDb.Open(Of frmMST072)(objDb.MainForm.mnuMST072Out)
            Assert.Equal("使用場所マスタメンテナンス", frmPlace.Text)
            Assert.True(frmPlace.btnOutput.Enabled)
            TestDb.TypeCell(frmPlace.eshList, 0, 0, "5")
            TestDb.TypeCell(frmPlace.eshList, 1, 0, "会議室")
            ' Output before registering is refused with the "入力中" message. After registering,
            ' output opens the print form, which the queued handler prints.
            frmPlace.btnOutput.PerformClick()
            frmPlace.btnReg.PerformClick()
            Assert.Equal(1L, objDb.Scalar("SELECT COUNT(*) FROM BMT072 WHERE KIND_ID = 1 AND PLACE_CD = '005'"))

            Dim frmPrint As frmRPT000 = Nothing
            objAnswer.Forms.Enqueue(Sub(frmOpen As Form)
                                        frmPrint = CType(frmOpen, frmRPT000)
                                        frmPrint.btnPrint.PerformClick()
                                    End Sub)
            frmPlace.btnOutput.PerformClick()
            Assert.Equal({"該当データが存在しません。", "入力中の為、実行できません。登録後、再度実行してください。", "登録します。よろしいですか？", "登録しました。"}, objAnswer.Messages)
            Assert.Equal("バーコード出力（使用場所）", frmPrint.Text)
            ' The printed image is named after the print form's title with the suffix _1.
            Assert.True(File.Exists(Path.Combine(objDb.Folder, "printed", "バーコード出力（使用場所）_1.png")))
        End Using
    End Sub

End Class
