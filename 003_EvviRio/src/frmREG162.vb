' Records equipment moving into or out of stock from two scanned or typed fields, the equipment
' number and the place code. When either field is validated with both filled in, the item's status
' and the place are checked, and an in/out record plus a ledger update are written in one
' transaction. Every attempt, whether it passes or fails, is logged with a database timestamp as a
' new top row of the result sheet. A failed check clears the offending field and moves focus back
' to it, so the next scan can follow at once.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Diagnostics
Imports System.Text
Imports TORVAVIK.Common.Controls
Imports TORVAVIK.Common.Utility
Imports TORVAVIK.OleDb
Imports TORVAVIK.Win.Controls

Public Class frmREG162
    ''' <summary>
    ''' Column positions of the result sheet. MAX_COL (5) is the column count, used both for the
    ''' sheet's MaxColumns and for sizing the row value array.
    ''' </summary>
    Private Enum LIST_COL_NO As Integer
        RESULT = 0      '処理結果
        COMMENT         '内容
        EQ_STK_NO       '備品管理番号
        PLACE_CD        '場所コード
        PROCESS_TIME    '処理時間
        MAX_COL
    End Enum
    ''' <summary>
    ''' Any error during setup is shown in a message box rather than aborting the load, so the form
    ''' can still open with the sheet partly formatted.
    ''' </summary>
    Private Sub frmREG162_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            '入力項目クリア
            G_fncClearControl(Me)

            '備品管理番号設定
            G_fncSetInputManConfig(iedEqStkNo, E_INPUTMAN.E_INPUTMAN_MUST_INPUT)
            '場所コード設定
            G_fncSetInputManConfig(iedPlaceCd, E_INPUTMAN.E_INPUTMAN_MUST_INPUT)

            'シート設定
            P_fncSheetFormat(eshList)


        Catch ex As Exception
            MsgBox(Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
    Private Sub frmREG162_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Me.Dispose()
        Catch ex As Exception
            MsgBox(Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
    Private Sub frmREG162_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' DefaultButton2 makes No the default, so only an explicit Yes lets the close go
            ' ahead; any other answer sets e.Cancel and keeps the form open.
            If P_blnChangeFlg = True Then
                If (G_fncMsgBox("保存されていません。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, My.Application.Info.Title) = MsgBoxResult.Yes) Then
                Else
                    e.Cancel = True
                End If
            End If

        Catch ex As Exception
            G_fncMsgBox(Text & "でエラーが発生しました。" & vbCrLf _
                            & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            ' Writes the width of column 1 (COMMENT) to the debug output before closing;
            ' Debug.Print only runs in debug builds.
            Debug.Print(CStr(eshList.Columns(1).Width))
            Me.Close()
        Catch ex As Exception
            G_fncMsgBox(Text & "でエラーが発生しました。" & vbCrLf _
                    & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
    Friend Sub btnExcelOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcelOutput.Click
        Try
            ' The Finally block restores the cursor even when the export throws.
            Me.Cursor = Cursors.WaitCursor
            'Excel出力
            G_fncExcelOutput(eshList, "備品管理" & btnExcelOutput.Text)
        Catch ex As Exception
            G_fncMsgBox(Text & "でエラーが発生しました。" & vbCrLf _
                    & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Shared by both input fields. Nothing happens until both are filled: an empty equipment
    ''' number sends focus back to it, and an empty place code sends focus on from the equipment
    ''' number. e.Cancel is never set, so focus is steered only through Focus() calls.
    ''' </summary>
    Private Sub iedPlaceCd_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles iedEqStkNo.Validating, iedPlaceCd.Validating
        Dim strName As String = String.Empty        '使用場所名
        Try
            '備品管理番号が空の場合終了
            If iedEqStkNo.Text.CompareTo(String.Empty) = 0 Then
                '場所コードからの移動なら備品管理番号へ戻る
                If sender.Equals(iedPlaceCd) Then
                    iedEqStkNo.Focus()
                End If
                Exit Sub
            End If
            '場所コードが空の場合終了
            If iedPlaceCd.Text.CompareTo(String.Empty) = 0 Then
                '備品管理番号からの移動なら場所コードへ進む
                If sender.Equals(iedEqStkNo) Then
                    iedPlaceCd.Focus()
                End If
                Exit Sub
            End If
            ' Status comes from frmSRC161. Unregistered or disposed items are logged as failures
            ' and only the equipment number is cleared, keeping the place code for the next scan;
            ' any other status falls through to the place checks.
            Select Case frmSRC161.F_fncGetEqStatus(iedEqStkNo.Text)
                Case EQ_STATUS.UNREGIST
                    P_fncSetSheetLog(eshList, True, lblEqStkNo.Text & "が存在しません。", iedEqStkNo.Text, iedPlaceCd.Text)
                    'リセット
                    iedEqStkNo.Text = String.Empty
                    iedEqStkNo.Focus()
                    Exit Sub
                Case EQ_STATUS.DISPOSAL
                    P_fncSetSheetLog(eshList, True, "廃棄データの為、登録できません。", iedEqStkNo.Text, iedPlaceCd.Text)
                    '廃棄の場合はリセット
                    iedEqStkNo.Text = String.Empty
                    iedEqStkNo.Focus()
                    Exit Sub
            End Select
            '場所コードが有効な値かをチェック  
            strName = G_fncGetMasterName(MASTER_NO.PLACE, iedPlaceCd.Text)
            If strName.CompareTo(String.Empty) = 0 Then
                P_fncSetSheetLog(eshList, True, lblPlaceCd.Text & "が存在しません。", iedEqStkNo.Text, iedPlaceCd.Text)
                'リセット
                iedPlaceCd.Text = String.Empty
                iedPlaceCd.Focus()
                Exit Sub
            End If
            '設定可能かチェック
            Dim intPlaceKbn As Integer = 0
            ' The status is read again here. An item in STOCK gives intPlaceKbn 1, and any other
            ' status gives 0. This value picks the place kind passed to F_fncPlaceExists, the
            ' wording of the error, and whether success is reported as 出庫 (1) or 入庫 (0).
            If frmSRC161.F_fncGetEqStatus(iedEqStkNo.Text) = EQ_STATUS.STOCK Then intPlaceKbn = 1
            If frmREG160.F_fncPlaceExists(intPlaceKbn, iedPlaceCd.Text) = False Then
                Dim strMsg As String = String.Empty
                ' Example: for an in-stock item (kbn 1) this builds
                ' "入庫中に保管場所へは登録できません。（場所コードに使用場所コードを入力してください。）".
                strMsg = CStr(IIf(intPlaceKbn = 0, "出庫中", "入庫中") & "に" _
                            & IIf(intPlaceKbn = 0, "使用", "保管") & "場所へは" _
                        & "登録できません。" _
                        & "（場所コードに" & IIf(intPlaceKbn = 0, "保管", "使用") _
                        & "場所コード" & "を入力してください。" _
                        & "）")
                P_fncSetSheetLog(eshList, True, strMsg, iedEqStkNo.Text, iedPlaceCd.Text)
                'リセット
                iedPlaceCd.Text = String.Empty
                iedPlaceCd.Focus()
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            'DBの更新
            Call G_objDbClient.BeginTransaction()
            Try
                If Not P_fncInsert(iedEqStkNo.Text, iedPlaceCd.Text) Then
                    Throw New ApplicationException("更新エラー")
                End If
                Call G_objDbClient.Commit()
                ' The cursor is reset on both the commit path and the rollback path, because the
                ' rethrow skips the code below.
                Me.Cursor = Cursors.Default
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                Call G_objDbClient.Rollback()
                Throw
            End Try
            P_fncSetSheetLog(eshList, False, P_fncGetEquipmentName(iedEqStkNo.Text) & " は " & strName _
                                 & " へ" & IIf(intPlaceKbn = 0, "入庫", "出庫") & "処理を行いました。" _
                                      , iedEqStkNo.Text, iedPlaceCd.Text)
            ' Only after a committed write are both fields cleared and focus returned to the
            ' equipment number, ready for the next item.
            iedEqStkNo.Text = String.Empty
            iedPlaceCd.Text = String.Empty
            iedEqStkNo.Focus()
        Catch ex As Exception
            P_fncSetSheetLog(eshList, True, "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, iedEqStkNo.Text, iedPlaceCd.Text)
        End Try
    End Sub
#Region "Subプロシージャ"
    ''' <summary>
    ''' Resets the sheet to MAX_COL columns and zero rows, then sets fonts, headers and editors. It
    ''' returns True on success and rethrows any error to the caller.
    ''' </summary>
    Private Function P_fncSheetFormat(ByRef eshSheet As SheetEx) As Boolean
        Try
            'シートを白紙クリア
            eshSheet.MaxColumns = LIST_COL_NO.MAX_COL
            eshSheet.MaxRows = 0

            eshSheet.Font = New Font("ＭＳ ゴシック", 9)
            eshSheet.ForeColor = Color.Black
            eshSheet.DisabledForeColor = Color.Black
            eshSheet.AutoSort = True
            eshSheet.RowHeaders.Visible = True
            eshSheet.RowHeaders.AllowResize = True
            eshSheet.EditType = CType(2, GrapeCity.Win.ElTabelle.EditType)
            eshSheet.ViewMode = CType(1, GrapeCity.Win.ElTabelle.ViewMode)
            eshSheet.ColumnHeaders.Visible = True

            '最終列の自動拡張なし
            eshSheet.AutoExtendLastColumn = False

            Dim i As Integer
            ' Gives every column, 0 to 4, a text editor first.
            For i = 0 To eshSheet.MaxColumns - 1
                eshSheet.SetTextEditor(i, 0, System.Windows.Forms.ImeMode.AlphaFull, False, True, True)
            Next
            ' Placed after the loop so the date editor replaces the text editor on the time
            ' column.
            eshSheet.SetTimeDateEditor(LIST_COL_NO.PROCESS_TIME)

            'カラムサイズ
            eshSheet.ColumnHeaders.Font = New Font("ＭＳ ゴシック", 9)
            eshSheet.SetColumn(LIST_COL_NO.RESULT, "処理結果", 54)
            eshSheet.SetColumn(LIST_COL_NO.COMMENT, "内容", 240)
            eshSheet.SetColumn(LIST_COL_NO.EQ_STK_NO, "備品管理番号", 82)
            eshSheet.SetColumn(LIST_COL_NO.PLACE_CD, "場所コード", 82)
            eshSheet.SetColumn(LIST_COL_NO.PROCESS_TIME, "処理時間", 122)

            Return True
        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Inserts the log row at index 0, so the newest result is always on top. Red text marks a
    ''' failure.
    ''' </summary>
    Private Function P_fncSetSheetLog(ByRef eshSheet As SheetEx, ByVal blnError As Boolean, ByVal strComment As String,
                                ByVal strEqNo As String, ByVal strPlaceCd As String) As Boolean
        Try
            Dim strResult As String = CStr(IIf(blnError, "失敗", "成功"))

            ' Redraw stays off while the row is built; the Finally block turns it back on even if
            ' a step throws.
            eshSheet.Redraw = False
            'シートに行追加
            eshSheet.InsertRow(0, False)

            ' A jagged array with MAX_COL elements. Only element 0 is filled, holding the five
            ' cell values in column order, and it is written through ValueBlock into the range
            ' covering columns RESULT to PROCESS_TIME of row 0.
            Dim arrResult(LIST_COL_NO.MAX_COL - 1)() As String
            arrResult(LIST_COL_NO.RESULT) = {strResult, strComment, strEqNo, strPlaceCd, CStr(G_objDbClient.Sysdate)}
            eshSheet.CellRange = New GrapeCity.Win.ElTabelle.Range(LIST_COL_NO.RESULT, 0, LIST_COL_NO.PROCESS_TIME, 0)
            eshSheet.ValueBlock = arrResult

            ' For a failure, the row and its disabled text turn red. The time cell's date editor
            ' is then fetched, given a red literal color and assigned back, so that cell matches
            ' the rest of the row.
            If blnError Then
                eshSheet.Rows(0).ForeColor = Color.Red
                eshSheet.Rows(0).DisabledForeColor = Color.Red
                Dim d As New GrapeCity.Win.ElTabelle.Editors.DateEditor
                eshSheet.CellRange = New GrapeCity.Win.ElTabelle.Range(LIST_COL_NO.PROCESS_TIME, 0, LIST_COL_NO.PROCESS_TIME, 0)
                d = eshSheet.CellEditor
                d.LiteralColor = Color.Red
                eshSheet.CellEditor = d
            End If

        Catch ex As Exception
            Throw
        Finally
            eshSheet.Redraw = True
        End Try

    End Function
    ''' <summary>
    ''' Runs two statements and expects the caller to have opened a transaction first. It returns
    ''' True or rethrows, never False. Example: an in-stock item gets a BDT163 row with PLATE_IO_ID
    ''' 1, and its BDT161 entry gets STATUS 3 with STK_PLACE_CD set to the scanned place; any other
    ''' status writes 0 to both.
    ''' </summary>
    Private Function P_fncInsert(ByVal strNo As String, ByVal strCode As String) As Boolean
        Try
            '明細番号の最大値を取得
            Dim lngDetailMax As Long = frmSRC161.F_fncGetMaxIoDetailNo(strNo)
            ' The status is fetched again here, separately from the validation handler, so both
            ' SQL statements depend on the status at the time of writing.
            Dim eqStatus As EQ_STATUS = frmSRC161.F_fncGetEqStatus(strNo)

            '入出庫ヘッダ
            Dim sb As New Text.StringBuilder
            sb.Append(vbCrLf).Append("INSERT INTO BDT163")
            sb.Append(vbCrLf).Append("( ")
            sb.Append(vbCrLf).Append("     [EQ_STK_NO]")
            sb.Append(vbCrLf).Append("    ,[IO_DETAIL_NO]")
            sb.Append(vbCrLf).Append("    ,[UPDT_DT]")
            sb.Append(vbCrLf).Append("    ,[UPDT_USER]")
            sb.Append(vbCrLf).Append("    ,[ISRT_DT]")
            sb.Append(vbCrLf).Append("    ,[ISRT_USER]")
            sb.Append(vbCrLf).Append("    ,[PLATE_IO_ID]")
            sb.Append(vbCrLf).Append("    ,[PLATE_IO_DT]")
            sb.Append(vbCrLf).Append("    ,[STAFF_CD]")
            sb.Append(vbCrLf).Append("    ,[STAFF_NM]")
            sb.Append(vbCrLf).Append("    ,[PLACE_CD]")
            sb.Append(vbCrLf).Append("    ,[OUT_PURP]")
            sb.Append(vbCrLf).Append("    ,[ORD_NO1]")
            sb.Append(vbCrLf).Append("    ,[ORD_NO2]")
            sb.Append(vbCrLf).Append("    ,[RETURN_PLN_DT]")
            sb.Append(vbCrLf).Append("    ,[EQ_IO_MEMO]")
            sb.Append(vbCrLf).Append(")")
            sb.Append(vbCrLf).Append("VALUES")
            sb.Append(vbCrLf).Append("( ")
            ' String values go through UtilString.ToSql. NOW() is evaluated by the database, and
            ' the staff and user columns come from the logged-in user in G_stcUserInfo.
            sb.Append(vbCrLf).Append("     ").Append(UtilString.ToSql(strNo))
            sb.Append(vbCrLf).Append("    ,").Append(lngDetailMax)
            sb.Append(vbCrLf).Append("    ,NOW()")
            sb.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd))
            sb.Append(vbCrLf).Append("    ,NOW()")
            sb.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd))
            sb.Append(vbCrLf).Append("    ,").Append(IIf(eqStatus = EQ_STATUS.STOCK, 1, 0))
            sb.Append(vbCrLf).Append("    ,NOW()")
            sb.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd))
            sb.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserNm))
            sb.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(strCode))
            sb.Append(vbCrLf).Append("    ,NULL")
            sb.Append(vbCrLf).Append("    ,NULL")
            sb.Append(vbCrLf).Append("    ,NULL")
            sb.Append(vbCrLf).Append("    ,NULL")
            ' The memo is always the fixed text 'バーコード登録'; the purpose, order numbers and return
            ' date are left NULL.
            sb.Append(vbCrLf).Append("    ,'バーコード登録' ")
            sb.Append(vbCrLf).Append(")")
            G_objDbClient.ExecuteNonQuery(sb.ToString)

            ' Empties the builder so it can be reused for the ledger UPDATE.
            sb.Remove(0, sb.Length)
            '機材台帳更新
            sb.Append(vbCrLf).Append("UPDATE  BDT161 ")
            sb.Append(vbCrLf).Append("SET")
            sb.Append(vbCrLf).Append("     [UPDT_DT] = NOW() ")
            sb.Append(vbCrLf).Append("    ,[UPDT_USER]    = ").Append(UtilString.ToSql(G_stcUserInfo.strUserCd))
            sb.Append(vbCrLf).Append("    ,[STK_PLACE_CD] = ").Append(UtilString.ToSql(strCode))
            sb.Append(vbCrLf).Append("    ,[STATUS]       = ").Append(IIf(eqStatus = EQ_STATUS.STOCK, 3, 0))
            sb.Append(vbCrLf).Append("WHERE EQ_STK_NO = ").Append(UtilString.ToSql(strNo))
            G_objDbClient.ExecuteNonQuery(sb.ToString)

            Return True
        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Looks up the equipment name in BDT162 for the success message, reading only the first
    ''' matching row.
    ''' </summary>
    Private Function P_fncGetEquipmentName(ByVal strNo As String) As String
        Try
            ' Preset so that a number with no matching row yields an empty name instead of
            ' Nothing.
            P_fncGetEquipmentName = String.Empty
            Dim sb As New Text.StringBuilder
            sb.Append(vbCrLf).Append("SELECT")
            sb.Append(vbCrLf).Append("    EQUIPMENT_NM AS NAME")
            sb.Append(vbCrLf).Append("FROM BDT162")
            sb.Append(vbCrLf).Append("WHERE EQ_STK_NO = ").Append(UtilString.ToSql(strNo))

            Using dbReader As DbDataReader = G_objDbClient.ExecuteReader(sb.ToString)
                If dbReader.Read() Then
                    P_fncGetEquipmentName = dbReader("NAME").ToString
                End If
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region
End Class
