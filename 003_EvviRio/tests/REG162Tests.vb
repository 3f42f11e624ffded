Imports NPOI.HSSF.UserModel

''' <summary>備品管理（バーコード版） (frmREG162): a number, then a place, each ended by the scanner's Enter.</summary>
Public Class REG162Tests

    ''' <summary>Two items in the storage place 001 (倉庫); 101 (会議室) is a place of use.</summary>
    Friend Shared Sub AddItems(ByVal objDb As TestDb)
        ' Place 001 has KIND_ID 0 and place 101 has KIND_ID 1. The failure messages show these are
        ' a storage place and a place of use. Both items start in stock (STATUS 0) at 001.
        For Each strSql As String In { _
            "INSERT INTO BMT072 (PLACE_CD, KIND_ID, PLACE_NM, PLACE1_CD, PLACE1_NM, DEL_FLG) VALUES ('001', 0, '倉庫', '001', '倉庫', 0), ('101', 1, '会議室', '101', '会議室', 0)", _
            "INSERT INTO BMT074 (EQ_CLASS_CD, EQ_CLASS_NM, CLASS1_CD, CLASS1_NM, CLASS2_CD, CLASS2_NM) VALUES ('001001', '事務用品 机', '001', '事務用品', '001', '机'), ('001002', '事務用品 椅子', '001', '事務用品', '002', '椅子')", _
            "INSERT INTO BDT161 (EQ_STK_NO, STATUS, STK_PLACE_CD) VALUES ('2600001', 0, '001'), ('2600002', 0, '001')", _
            "INSERT INTO BDT162 (EQ_STK_NO, EQ_DETAIL_NO, EQUIPMENT_ID, EQ_CLASS_CD, EQUIPMENT_NM, MODEL_NO) VALUES ('2600001', 1, 1, '001001', '片袖机', 'D-100'), ('2600002', 1, 2, '001002', '事務椅子', 'C-20')"}
            objDb.Scalar(strSql)
        Next
    End Sub

    ''' <summary>A scan into the field that has the focus: the code, then Enter.</summary>
    Private Shared Sub Scan(ByVal iedField As TORVAVIK.Win.Controls.EditEx, ByVal strCode As String)
        ' Asserting the focus first means every Scan also checks where the previous Enter left the
        ' focus.
        Assert.True(iedField.Focused, iedField.Name & " has the focus")
        iedField.Text = strCode
        TestDb.PressKey(iedField, Keys.Enter)
    End Sub

    ''' <summary>The log grid's rows (result|text|number|place), newest first.</summary>
    Private Shared Function LogRows(ByVal frm As frmREG162) As String()
        ' Takes the first four columns of every row in the log sheet; row 0 is the newest entry.
        Return Enumerable.Range(0, frm.eshList.MaxRows).Select(Function(r) String.Join("|", Enumerable.Range(0, 4).Select(Function(c) frm.eshList(c, r).Text))).ToArray()
    End Function

    <Fact>
    Public Sub ScansMoveTheItemOutAndBackAndTheLogIsWritten()
        Using objDb As New TestDb(), objAnswer As New DialogAnswerer()
            AddItems(objDb)
            Dim frm As frmREG162 = objDb.Open(Of frmREG162)(objDb.MainForm.mnuREG162)
            ' DoEvents lets the focus change take effect before the first Scan checks it.
            frm.iedEqStkNo.Focus()
            Application.DoEvents()

            Scan(frm.iedEqStkNo, "2600001")
            ' An item in stock scanned to a place of use is moved out: STATUS becomes 3 and its
            ' place becomes 101.
            Scan(frm.iedPlaceCd, "101")
            Assert.Equal("成功|片袖机 は 会議室 へ出庫処理を行いました。|2600001|101", LogRows(frm)(0))
            Assert.Equal("3|101", objDb.Scalar("SELECT STATUS || '|' || STK_PLACE_CD FROM BDT161 WHERE EQ_STK_NO = '2600001'"))
            ' The first movement row has PLATE_IO_ID 1 for out. It records the logged-in staff and
            ' the fixed memo バーコード登録.
            Assert.Equal("1|1|101|999|管理者|バーコード登録", objDb.Scalar("SELECT IO_DETAIL_NO || '|' || PLATE_IO_ID || '|' || PLACE_CD || '|' || STAFF_CD || '|' || STAFF_NM || '|' || EQ_IO_MEMO FROM BDT163"))
            ' Both fields are cleared after a success, ready for the next item.
            Assert.Equal({"", ""}, {frm.iedEqStkNo.Text, frm.iedPlaceCd.Text})

            Scan(frm.iedEqStkNo, "2600001")
            ' Scanning the item back to a storage place moves it in: STATUS 0, and movement 2 with
            ' PLATE_IO_ID 0.
            Scan(frm.iedPlaceCd, "001")
            Assert.Equal("成功|片袖机 は 倉庫 へ入庫処理を行いました。|2600001|001", LogRows(frm)(0))
            Assert.Equal("0|001", objDb.Scalar("SELECT STATUS || '|' || STK_PLACE_CD FROM BDT161 WHERE EQ_STK_NO = '2600001'"))
            Assert.Equal("2|0|001", objDb.Scalar("SELECT IO_DETAIL_NO || '|' || PLATE_IO_ID || '|' || PLACE_CD FROM BDT163 WHERE IO_DETAIL_NO = 2"))

            ' ログ出力 writes the log grid, newest first, under its headers.
            objAnswer.FileName = Path.Combine(objDb.Folder, "log.xls")
            frm.btnExcelOutput.PerformClick()
            Using stmXls As New FileStream(objAnswer.FileName, FileMode.Open, FileAccess.Read)
                Dim objSheet = New HSSFWorkbook(stmXls).GetSheetAt(0)
                Assert.Equal({"処理結果", "内容", "備品管理番号", "場所コード"}, Enumerable.Range(0, 4).Select(Function(c) objSheet.GetRow(0).GetCell(c).StringCellValue))
                Assert.Equal({"成功", "片袖机 は 倉庫 へ入庫処理を行いました。"}, {objSheet.GetRow(1).GetCell(0).StringCellValue, objSheet.GetRow(1).GetCell(1).StringCellValue})
                ' LastRowNum 2 means the header row plus the two log rows.
                Assert.Equal(2, objSheet.LastRowNum)
            End Using
            Assert.Empty(objAnswer.Messages)
            frm.btnClose.PerformClick()
            ' No confirmation is needed to close this screen.
            Assert.True(frm.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub TheStatusDecidesTheKindOfPlaceAndMistakesAreLoggedWithNothingWritten()
        Using objDb As New TestDb()
            AddItems(objDb)
            ' 2600009 carries a dispose date, and 2600002 is set to out at the place of use 101.
            objDb.Scalar("INSERT INTO BDT161 (EQ_STK_NO, STATUS, STK_PLACE_CD, DISPOSE_DT) VALUES ('2600009', 0, '001', '2026-01-01 00:00:00')")
            objDb.Scalar("UPDATE BDT161 SET STATUS = 3, STK_PLACE_CD = '101' WHERE EQ_STK_NO = '2600002'")
            Dim frm As frmREG162 = objDb.Open(Of frmREG162)(objDb.MainForm.mnuREG162)
            frm.iedEqStkNo.Focus()
            Application.DoEvents()

            ' A mistake clears the field in error, which takes the next scan; the other field is kept.
            Scan(frm.iedEqStkNo, "9999999")
            Scan(frm.iedPlaceCd, "001")
            ' Against the kept 001, the disposed 2600009 fails. 2600001 (in stock) then fails
            ' because 001 is a storage place, so it is the place that gets cleared.
            Scan(frm.iedEqStkNo, "2600009")
            Scan(frm.iedEqStkNo, "2600001")
            ' An unknown place fails and is cleared. 101 then succeeds, and both fields clear.
            Scan(frm.iedPlaceCd, "999")
            Scan(frm.iedPlaceCd, "101")
            Scan(frm.iedEqStkNo, "2600002")
            ' 2600002 is out and cannot go to a place of use.
            Scan(frm.iedPlaceCd, "101")
            ' The movement and the item's update are one transaction: a failing update leaves no movement.
            Using cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(objDb.Folder, "EvviRio.dat"))
                cn.Open()
                Using cmd As New Mono.Data.Sqlite.SqliteCommand("CREATE TRIGGER T_LOCK BEFORE UPDATE ON BDT161 BEGIN SELECT RAISE(ABORT, 'locked'); END", cn)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Scan(frm.iedPlaceCd, "001")

            Dim strLog As String() = LogRows(frm)
            ' (?s:.*) lets the exception text span lines. The text reaches "locked", and the row
            ' still shows the scanned number and place.
            Assert.Matches("^失敗\|でエラーが発生しました。\r\n内容：(?s:.*)locked\|2600002\|001$", strLog(0))
            Assert.Equal({"失敗|出庫中に使用場所へは登録できません。（場所コードに保管場所コードを入力してください。）|2600002|101", _
                          "成功|片袖机 は 会議室 へ出庫処理を行いました。|2600001|101", _
                          "失敗|場所コードが存在しません。|2600001|999", _
                          "失敗|入庫中に保管場所へは登録できません。（場所コードに使用場所コードを入力してください。）|2600001|001", _
                          "失敗|廃棄データの為、登録できません。|2600009|001", _
                          "失敗|備品管理番号が存在しません。|9999999|001"}, strLog.Skip(1))
            ' Only the one successful move left a movement row; the aborted update left none.
            Assert.Equal(1L, objDb.Scalar("SELECT COUNT(*) FROM BDT163"))
            Assert.Equal("3|101", objDb.Scalar("SELECT STATUS || '|' || STK_PLACE_CD FROM BDT161 WHERE EQ_STK_NO = '2600002'"))
        End Using
    End Sub

End Class
