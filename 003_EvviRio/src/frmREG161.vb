' Maintains the equipment ledger in one editable grid. It loads every BDT161 row joined with its
' BDT162 detail line and lookup names, lets the user edit rows, add rows, copy rows and flag rows
' for deletion, and writes the result back in one database transaction. A row's Tag carries its
' stored EQ_STK_NO, and a Nothing Tag marks a row typed or copied on screen; the save path uses
' that to choose between insert and update. Edits set P_blnChangeFlg, which guards closing,
' redisplay and barcode output, and only P_fncDisp clears it. Saving runs the validation passes of
' btnReg_Click, then P_fncSheetToDb, which sends each row to P_fncDelete, P_fncInsert or
' P_fncUpdate, with P_fncGetEqNo numbering new rows.
Imports System.IO
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors
Imports TORVAVIK.Common.Utility
Imports TORVAVIK.Win.Controls
Imports EvviRio.modBaseConstant
Imports EvviRio.modBaseFunction
Imports EvviRio.modBaseVariable
Public Class frmREG161
#Region "列挙型"
    ''' <summary>
    ''' Column positions of eshList. The data members run from 0 to 24 in the same order as the
    ''' select list in P_fncDisp. P_fncTblLayout turns their names into the keys of the per-row
    ''' hashtable, so a new column must be added here, in the SQL and in the insert or update
    ''' statements together. MAX_ROW and MAX_COL are not columns: MAX_COL equals the count of 25
    ''' data columns, and both are removed again from the hashtable.
    ''' </summary>
    Private Enum LIST_COL_NO
        EQ_STK_NO           '備品管理番号
        EQ_CLASS_CD         '備品分類コード
        EQ_CLASS_NM         '備品分類
        EQUIPMENT_NM        '機材名称
        MODEL_NO            '型番
        ''' <summary>
        ''' STAFF_NM must stay directly after STAFF_CD, and DISPOSER_NM directly after DISPOSER_CD,
        ''' because eshList_LeaveCell writes the looked-up name into the column one to the right of
        ''' the code column it is leaving.
        ''' </summary>
        STAFF_CD            '持出担当者コード
        STAFF_NM            '持出担当者
        KIND_ID             '管理区分
        STK_PLACE_CD        '現在所在場所コード
        STK_PLACE_NM        '現在所在場所
        STK_START_DT        '保管開始日
        STK_END_DT          '保管期限日
        EQUIPMENT_ID        '備品ID
        EQUIPMENT_ID_NM     '備品区分
        ''' <summary>
        ''' Hidden plain-text twin of the combo column. btnExcelOutput_Click fills it with the
        ''' combo's display text and shows it in place of EQUIPMENT_ID_NM only while exporting, so
        ''' the sheet file gets readable category names.
        ''' </summary>
        HIDE_EQUIPMENT_ID_NM '備品区分
        DETAIL_MEMO         '備考
        MEMO                '画像ファイル
        DISPOSE_DT          '廃棄日
        DISPOSER_CD         '廃棄入力者コード
        DISPOSER_NM         '廃棄入力者
        STATUS_NM           '管理状況
        ''' <summary>
        ''' Numeric status as stored in BDT161. Comparing it with EQ_STATUS.OUT decides the place
        ''' category in the picker, the KIND_ID filter in the lookups, and whether a flagged row may
        ''' be deleted.
        ''' </summary>
        STATUS              '管理状況
        STATUS_COLOR        'STATUS_COLOR
        STATUS_FORE_COLOR   'STATUS_FORE_COLOR
        ''' <summary>
        ''' Deletion mark kept only in the grid: the query loads 0, and ToolMenuDelete_Click sets 1
        ''' or 0. Rows holding 1 are ignored by the pickers and the validation passes, and they are
        ''' sent to P_fncDelete when the grid is saved.
        ''' </summary>
        DEL_FLG             '削除フラグ
        ''' <summary>
        ''' MAX_ROW is the minimum row count of the sheet. P_fncSheetFormat starts with 50 rows, and
        ''' P_fncDisp pads a shorter result with blank rows up to 50.
        ''' </summary>
        MAX_ROW = 50        '最大行数
        MAX_COL = 25        '最大列数
    End Enum
#End Region

    Public Sub New()
        InitializeComponent()
        ' Both menu items share one handler, which tells them apart by comparing sender with
        ' ToolMenuDelete. The undelete item therefore writes flag 0, and any change to one item's
        ' behaviour affects the other.
        AddHandler ToolMenuDelete.Click, AddressOf ToolMenuDelete_Click
        AddHandler ToolMenuUnDelete.Click, AddressOf ToolMenuDelete_Click
    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    コントロール[frmREG161]のKeyDownイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/03
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub frmREG161_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Ctrl+F moves focus to the search box of the MDI parent. The cast expects the parent
            ' to be frmREG160; under any other parent, or none, the access throws and the catch
            ' below reports it.
            If e.Control AndAlso e.KeyCode = Keys.F Then
                CType(Me.MdiParent, frmREG160).txtSearch.Focus()
            End If

        Catch ex As Exception
            ' The event handlers in this form report errors through a message built from the form
            ' title and the exception text, so a failure inside an event never leaves the handler
            ' as an exception.
            MsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    コントロール[frmREG161]のLoadイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/03
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub frmREG161_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            '汎用ボタン活性／不活性制御
            btnOutput.Enabled = G_stcUserInfo.bytISJcalType = ISJCAL_TYPE.Normal

            With eshList.RowHeaders
                ' Double-clicking a row header copies that row below it; see
                ' eshListRowHeaders_HeadersClick. The handler is attached here because the event
                ' belongs to the RowHeaders object, not to the sheet.
                AddHandler .HeaderDoubleClick, AddressOf eshListRowHeaders_HeadersClick
            End With

            With eshList
                ' Redraw stays off while the sheet is formatted and filled, and the Finally turns
                ' it back on even when either step throws. P_fncSheetFormat must run first,
                ' because P_fncDisp fills the columns, editors and row count set up there; False
                ' is handed through as the message switch of G_fncSqlToSheet.
                .Redraw = False

                'フォーム初期化
                P_fncSheetFormat(eshList)

                '初期表示
                P_fncDisp(eshList, False)

            End With

        Catch ex As Exception
            MsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            eshList.Redraw = True
        End Try
    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    コントロール[frmREG161]のClosedイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/03
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub frmREG161_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try

            ' The form disposes itself after closing, so it cannot be shown again once it has been
            ' closed.
            Me.Dispose()

        Catch ex As Exception
            MsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    コントロール[frmREG161]のClosingイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/03
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub frmREG161_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' With unsaved edits a Yes/No prompt appears with No as the default button. Any answer
            ' other than Yes cancels the close, and the grid stays open with its edits intact.
            If P_blnChangeFlg = True Then
                '保存されていません。よろしいですか？
                If G_fncMsgBox("保存されていません。よろしいですか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    コントロール[frmREG161]のActivateイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/03
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub frmREG161_Activated(sender As Object, e As EventArgs) Handles Me.Activated
    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    eshListのCellDoubleClickのイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/03
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub eshList_CellDoubleClick(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs) Handles eshList.CellDoubleClick
        Dim intColNo As Integer = e.Column
        Dim intRowNo As Integer = e.Row

        Try
            ' Rows flagged for deletion take no picker input: DEL_FLG text 1 ends the handler
            ' before any dialog opens, so a flagged row keeps the values it had when it was
            ' marked.
            Select Case UtilNumber.ToInt(eshList(LIST_COL_NO.DEL_FLG, intRowNo).Text)
                Case 1
                    Exit Sub
            End Select

            Select Case intColNo
                Case LIST_COL_NO.STAFF_CD,
                     LIST_COL_NO.STAFF_NM
                    ' Trial users cannot pick a staff member here. In Trial mode btnReg_Click
                    ' fills staff, and disposer where a disposal date is set, from the signed-in
                    ' user instead.
                    If G_stcUserInfo.bytISJcalType = EvviRio.modBaseConstant.ISJCAL_TYPE.Trial Then Exit Sub
                    Using objLST000 As New frmLST000
                        ' frmLST000 is opened on the USER master. Code and name are written as a
                        ' pair only when it reports a selection, so cancelling the picker leaves
                        ' the row unchanged and the change flag untouched.
                        Dim CodeNameReturn = objLST000.F_fncShow(MASTER_NO.USER, "", "", "", False)
                        If CodeNameReturn.blnReturn = True Then
                            eshList(LIST_COL_NO.STAFF_CD, intRowNo).Text = CodeNameReturn.strCode
                            eshList(LIST_COL_NO.STAFF_NM, intRowNo).Text = CodeNameReturn.strName
                        End If
                    End Using

                ' Disposer selection mirrors the staff case above: same USER master, same Trial
                ' guard, and code and name written together only on a confirmed choice.
                Case LIST_COL_NO.DISPOSER_CD,
                     LIST_COL_NO.DISPOSER_NM
                    If G_stcUserInfo.bytISJcalType = EvviRio.modBaseConstant.ISJCAL_TYPE.Trial Then Exit Sub
                    Using objLST000 As New frmLST000
                        Dim CodeNameReturn = objLST000.F_fncShow(MASTER_NO.USER, "", "", "", False)
                        If CodeNameReturn.blnReturn = True Then
                            eshList(LIST_COL_NO.DISPOSER_CD, intRowNo).Text = CodeNameReturn.strCode
                            eshList(LIST_COL_NO.DISPOSER_NM, intRowNo).Text = CodeNameReturn.strName
                        End If
                    End Using

                Case LIST_COL_NO.STK_PLACE_NM
                    Using objLST070 As New frmLST070
                        Dim CodeNameReturn As frmLST070.Lst070_Return
                        Dim enmCategory As modBaseConstant.EQ_CATEGORY
                        ' The place list depends on the row. A stored row whose STATUS is
                        ' EQ_STATUS.OUT picks from USE places, and anything else, including every
                        ' new row, picks from STOCK places. btnReg_Click applies the same test
                        ' when it resolves and checks the place with KIND_ID 1 or 0, so the two
                        ' must stay in step.
                        If eshList.Rows(intRowNo).Tag IsNot Nothing AndAlso UtilNumber.ToInt(eshList(LIST_COL_NO.STATUS, intRowNo).Text) = EQ_STATUS.OUT Then
                            enmCategory = EQ_CATEGORY.USE
                        Else
                            enmCategory = EQ_CATEGORY.STOCK
                        End If
                        ' The current place code is passed to the picker; only the first entry of
                        ' the returned code and name arrays is used.
                        CodeNameReturn = objLST070.F_fncShow(enmCategory, "", eshList(LIST_COL_NO.STK_PLACE_CD, intRowNo).Text)

                        If CodeNameReturn.blnReturn = True Then
                            eshList(LIST_COL_NO.STK_PLACE_CD, intRowNo).Text = CodeNameReturn.strCode(0)
                            eshList(LIST_COL_NO.STK_PLACE_NM, intRowNo).Text = CodeNameReturn.strName(0)
                        End If
                    End Using

                Case LIST_COL_NO.EQ_CLASS_NM
                    Using objLST070 As New frmLST070
                        ' Class selection uses the EQ_CLASS category with the row's current class
                        ' code, and as with the place, the first entries of the returned arrays
                        ' fill the code and name columns together.
                        Dim CodeNameReturn = objLST070.F_fncShow(EQ_CATEGORY.EQ_CLASS, "", eshList(LIST_COL_NO.EQ_CLASS_CD, intRowNo).Text)
                        If CodeNameReturn.blnReturn = True Then
                            eshList(LIST_COL_NO.EQ_CLASS_CD, intRowNo).Text = CodeNameReturn.strCode(0)
                            eshList(LIST_COL_NO.EQ_CLASS_NM, intRowNo).Text = CodeNameReturn.strName(0)
                        End If
                    End Using

                ' The MEMO column holds an image file path. A chosen file is shown in the cell
                ' through an ImageEditor, and its full path becomes the cell text that is later
                ' saved to BDT161.MEMO.
                Case LIST_COL_NO.MEMO
                    Dim objCell As GrapeCity.Win.ElTabelle.Cell = eshList(intColNo, intRowNo)
                    Using ofdFiledialog As New OpenFileDialog()
                        ofdFiledialog.Title = "ファイルを選択"
                        ofdFiledialog.Filter = "イメージファイル(*.gif,*.jpg,*.jpeg,*.bmp,*.wmf,*.png)|*.gif;*.jpg;*.jpeg;*.bmp;*.wmf;*.png|すべてのファイル(*.*)|*.*"
                        ofdFiledialog.RestoreDirectory = True
                        ' The dialog is seeded with the current path, so it opens on the image
                        ' already linked to the row.
                        ofdFiledialog.FileName = objCell.Text

                        If ofdFiledialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Using imgeditor As New ImageEditor()
                                ' The Bitmap is built from the chosen file before the cell is
                                ' touched. A file that is not a readable image throws here, the
                                ' catch reports it, and the cell keeps its old editor and path.
                                imgeditor.Image = New Bitmap(ofdFiledialog.FileName)
                                imgeditor.DisplayMode = ImageDisplayMode.Fit
                                imgeditor.MaintainScale = True
                                ' The cell receives a clone of the configured editor, while the
                                ' local editor is disposed when the Using block ends.
                                objCell.Editor = DirectCast(imgeditor.Clone(), GridEditor)
                            End Using

                            objCell.Text = ofdFiledialog.FileName
                            ' Picking an image always counts as an unsaved edit, even when the
                            ' same file is chosen again.
                            P_blnChangeFlg = True
                        End If
                    End Using

            End Select
        Catch ex As Exception
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    eshListのValueChangedイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/03
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub eshList_ValueChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangedEventArgs) Handles eshList.ValueChanged
        Dim intRowNo As Integer = e.Position.Row

        Try

            ' Any value change marks the sheet as changed; only P_fncDisp resets the flag, and
            ' btnExcelOutput_Click restores its earlier value after its own temporary changes.
            P_blnChangeFlg = True

            ' When a MEMO path changes, the cell's image editor is rebuilt from the new path. A
            ' path to a missing file shows no picture but keeps its text until btnReg_Click blanks
            ' missing paths before saving.
            If e.Position.Column = LIST_COL_NO.MEMO Then
                Using imgeditor As New ImageEditor()
                    If File.Exists(eshList(LIST_COL_NO.MEMO, intRowNo).Text) Then
                        imgeditor.Image = New Bitmap(eshList(LIST_COL_NO.MEMO, intRowNo).Text)
                    Else
                        imgeditor.Image = Nothing
                    End If
                    imgeditor.DisplayMode = ImageDisplayMode.Fit
                    imgeditor.MaintainScale = True
                    eshList(LIST_COL_NO.MEMO, intRowNo).Editor = DirectCast(imgeditor.Clone(), GridEditor)
                End Using
            End If
        Catch ex As Exception
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    eshListのKeyDownイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/03
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub eshList_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles eshList.KeyDown
        Dim intRowNo As Integer = CType(sender, SheetEx).ActivePosition.Row
        Dim intColNo As Integer = CType(sender, SheetEx).ActivePosition.Column

        ' intMaxRow is the index of the last row, so the test below fires only when the cursor is
        ' already on the bottom row.
        Dim intMaxRow As Integer = CType(sender, SheetEx).MaxRows - 1

        Try

            ' Pressing Down on the last row appends one row. This happens only in default edit
            ' type and when no cell is being edited, so the arrow key inside an open editor is not
            ' taken as a request for a new row.
            If e.KeyCode = Keys.Down Then
                If CType(sender, SheetEx).EditType <> EditType.Default Then Exit Sub

                If Not intRowNo = intMaxRow Then Exit Sub

                If eshList.EditState = True Then Exit Sub

                CType(sender, SheetEx).Redraw = False
                ' The new row gets the same border line as the rest of the sheet, and adding it
                ' counts as an unsaved change. The row stays blank, so every save pass ignores it
                ' until something is typed.
                sender.MaxRows += 1
                CType(sender, SheetEx).Rows(sender.MaxRows - 1).SetBorder(New BorderLine(G_stcUserInfo.objSheetLineColor, 7), Borders.All)

                P_blnChangeFlg = True
            End If
        Catch ex As Exception
            MsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            CType(sender, SheetEx).Redraw = True
        End Try

    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    ボタン[btnClose]のClickイベントの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/03
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Try
            '閉じる
            Me.Close()

        Catch ex As Exception
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

#Region "処理"
    '''-------------------------------------------------------------------
    ''' <summary>
    '''    ボタン[btnDisplay]のClickイベントの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2011/12/26
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub btnDisplay_Click(sender As Object, e As EventArgs) Handles btnDisplay.Click
        Try
            ' Redisplay discards edits, so unsaved changes require a Yes first; No, the default
            ' button, leaves the grid as it is.
            If P_blnChangeFlg = True Then
                '保存されていません。よろしいですか？
                If G_fncMsgBox("保存されていません。よろしいですか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If

            Me.Cursor = Cursors.WaitCursor

            ' P_fncDisp rereads all rows from the database with True as its message switch,
            ' rebuilds Tags, colors and image editors, and clears P_blnChangeFlg.
            eshList.Redraw = False
            'マスター再表示
            P_fncDisp(eshList, True)

        Catch ex As Exception
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            eshList.Redraw = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    ボタン[btnOutput]のClickイベントの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2013/06/11
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub btnOutput_Click(sender As Object, e As EventArgs) Handles btnOutput.Click
        Try

            ' With unsaved edits the barcode output is refused. The dialog offers only OK, which
            ' never equals Yes, so with the flag set the method returns after the message.
            If P_blnChangeFlg = True Then
                '入力中の為、実行できません。
                If G_fncMsgBox("入力中の為、実行できません。登録後、再度実行してください。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If

            ' Selected whole-row blocks decide which rows print. Without any row selection, every
            ' row of the sheet is scanned.
            Dim objRange As Range() = eshList.GetBlocks(BlocksType.Rows)
            Dim strData As New List(Of String)

            If objRange Is Nothing OrElse objRange.Length = 0 Then
                For intRow As Integer = 0 To eshList.MaxRows - 1
                    ' Rows without an EQ_STK_NO, such as blank padding rows, add nothing to the
                    ' list.
                    If eshList(LIST_COL_NO.EQ_STK_NO, intRow).Text.CompareTo(String.Empty) = 0 Then
                        Continue For
                    End If

                    strData.Add(eshList(LIST_COL_NO.EQ_STK_NO, intRow).Text)
                Next
            Else
                For Each objData As Range In objRange
                    ' Each block contributes its rows from TopRow to BottomRow inclusive, in block
                    ' order.
                    For intRow As Integer = objData.TopRow To objData.BottomRow
                        If eshList(LIST_COL_NO.EQ_STK_NO, intRow).Text.CompareTo(String.Empty) = 0 Then
                            Continue For
                        End If

                        strData.Add(eshList(LIST_COL_NO.EQ_STK_NO, intRow).Text)
                    Next
                Next
            End If

            ' An empty list stops with a message that starts with the button's own caption.
            If strData.Count = 0 Then
                G_fncMsgBox(btnOutput.Text & "データが存在しません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                Exit Sub
            End If

            Using frmReport As New frmRPT000
                ' The report form receives the collected EQ_STK_NO values as its data list under
                ' FORM_TYPE.TRAN_EQ. The other arguments are passed as empty strings or zeros, and
                ' the report form is disposed when the Using block ends.
                frmReport.F_fncShow(Me, "バーコード出力（備品）", "", "", "", "", "", FORM_TYPE.TRAN_EQ, 0, 0, 0, 0, strData)
            End Using

        Catch ex As Exception
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub


    '''-------------------------------------------------------------------
    ''' <summary>
    '''    eshList行ヘッダーのダブルクリックの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/11
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub eshListRowHeaders_HeadersClick(ByVal sender As Object, ByVal e As ClickEventArgs)
        ' The copy is inserted directly below the row whose header was double-clicked.
        Dim intInsertRow As Integer = e.Row + 1
        Try
            ' A negative row means the click was not on a data row header. Rows flagged for
            ' deletion cannot be copied.
            If e.Row < 0 Then Exit Sub

            If UtilNumber.ToInt(eshList(LIST_COL_NO.DEL_FLG, e.Row).Text) = 1 Then
                Exit Sub
            End If

            eshList.Redraw = False

            '行挿入
            eshList.InsertRow(intInsertRow, False)

            ' Columns EQ_CLASS_CD through MEMO are copied with DataTransferMode.All, which covers
            ' class, name, model, staff, place, dates, category, notes and image. EQ_STK_NO and
            ' the status, color and deletion columns after MEMO are not copied, so the copy starts
            ' without a number or deletion flag.
            eshList.Copy(New Range(LIST_COL_NO.EQ_CLASS_CD, e.Row, LIST_COL_NO.MEMO, e.Row), New Position(LIST_COL_NO.EQ_CLASS_CD, intInsertRow), DataTransferMode.All)

            ' Clearing Tag makes the copy a new row, so saving inserts it with a fresh number. The
            ' class and place codes are cleared so that btnReg_Click derives them again from the
            ' copied names.
            eshList.Rows(intInsertRow).Tag = Nothing
            eshList(LIST_COL_NO.EQ_CLASS_CD, intInsertRow).Text = String.Empty
            eshList(LIST_COL_NO.STK_PLACE_CD, intInsertRow).Text = String.Empty

            P_blnChangeFlg = True

        Catch ex As Exception
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            eshList.Redraw = True
        End Try
    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    ボタン[btnReg]のClickイベントの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2011/12/12
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub btnReg_Click(sender As Object, e As EventArgs) Handles btnReg.Click
        Dim dtStartDate As Date
        Dim dtEndDate As Date
        Dim strResult As String = String.Empty
        Dim strWhere As String

        Try
            'ソートを解除する
            eshList.ClearSortString()
            ' The sort is cleared before the passes below walk rows by index and place the cursor
            ' on failing cells; the status label is emptied before validation begins.
            G_fncSetStatusLabel("")

            ' Validation runs as separate passes over all rows. Each pass stops at its first
            ' error, moves the cursor to the failing cell and exits without saving, so a later
            ' pass can rely on the earlier ones having succeeded. This first pass requires class,
            ' equipment name, place and category on every live row.
            For intRowNo As Integer = 0 To eshList.MaxRows - 1
                ' A row counts as blank, and is ignored, when it has no Tag and its class, name,
                ' place and category cells are all empty. Every pass and P_fncSheetToDb repeat
                ' this same test, so they must change together. A stored row is never blank, even
                ' if the user has cleared those cells.
                If eshList.Rows(intRowNo).Tag Is Nothing AndAlso _
                         eshList(LIST_COL_NO.EQ_CLASS_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.EQUIPMENT_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.STK_PLACE_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                    Continue For
                End If

                ' Rows with DEL_FLG 1 skip the field checks, because saving will only delete them.
                Select Case UtilNumber.ToInt(eshList(LIST_COL_NO.DEL_FLG, intRowNo).Text)
                    Case 1
                        Continue For

                    Case Else
                        If eshList(LIST_COL_NO.EQ_CLASS_NM, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                            ' Redraw is turned back on before the message. The cell of the missing
                            ' field is then activated and focused, and the header text of that
                            ' column names the field in the message.
                            eshList.Redraw = True
                            G_fncMsgBox(eshList.ColumnHeaders(LIST_COL_NO.EQ_CLASS_NM, 0).Value & "を入力してください。", _
                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                            eshList.ActivePosition = New Position(LIST_COL_NO.EQ_CLASS_NM, intRowNo)
                            eshList.Focus()
                            Exit Sub
                        End If

                        If eshList(LIST_COL_NO.EQUIPMENT_NM, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                            eshList.Redraw = True
                            G_fncMsgBox(eshList.ColumnHeaders(LIST_COL_NO.EQUIPMENT_NM, 0).Value & "を入力してください。", _
                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                            eshList.ActivePosition = New Position(LIST_COL_NO.EQUIPMENT_NM, intRowNo)
                            eshList.Focus()
                            Exit Sub
                        End If

                        If eshList(LIST_COL_NO.STK_PLACE_NM, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                            eshList.Redraw = True
                            G_fncMsgBox(eshList.ColumnHeaders(LIST_COL_NO.STK_PLACE_NM, 0).Value & "を入力してください。", _
                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                            eshList.ActivePosition = New Position(LIST_COL_NO.STK_PLACE_NM, intRowNo)
                            eshList.Focus()
                            Exit Sub
                        End If

                        If eshList(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                            eshList.Redraw = True
                            G_fncMsgBox(eshList.ColumnHeaders(LIST_COL_NO.EQUIPMENT_ID_NM, 0).Value & "を入力してください。", _
                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                            eshList.ActivePosition = New Position(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo)
                            eshList.Focus()
                            Exit Sub
                        End If
                End Select
            Next

            ' Date pass. Rows with either storage date empty are not compared. Otherwise both
            ' dates are cut to whole days, and the start may equal the end but not follow it: a
            ' start on the 10th with an end on the 9th of the same month fails and focuses the
            ' start cell.
            For intRowNo As Integer = 0 To eshList.MaxRows - 1

                If eshList.Rows(intRowNo).Tag Is Nothing AndAlso _
                         eshList(LIST_COL_NO.EQ_CLASS_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.EQUIPMENT_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.STK_PLACE_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                    Continue For
                End If

                Select Case UtilNumber.ToInt(eshList(LIST_COL_NO.DEL_FLG, intRowNo).Text)
                    Case 1
                        Continue For
                    Case Else
                        If eshList(LIST_COL_NO.STK_START_DT, intRowNo).Value Is Nothing OrElse _
                           eshList(LIST_COL_NO.STK_END_DT, intRowNo).Value Is Nothing Then
                            Continue For
                        End If

                        dtStartDate = UtilDate.ToDate(eshList(LIST_COL_NO.STK_START_DT, intRowNo).Value).Date
                        dtEndDate = UtilDate.ToDate(eshList(LIST_COL_NO.STK_END_DT, intRowNo).Value).Date
                        If dtStartDate.CompareTo(dtEndDate) > 0 Then
                            eshList.Redraw = True
                            G_fncMsgBox(eshList.ColumnHeaders(LIST_COL_NO.STK_START_DT, 0).Value & "の" & "日付が正しくありません。", _
                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                            eshList.ActivePosition = New Position(LIST_COL_NO.STK_START_DT, intRowNo)
                            eshList.Focus()
                            Exit Sub
                        End If

                End Select
            Next

            strResult = String.Empty
            ' Staff pass, skipped in Trial mode, where staff is stamped from the signed-in user
            ' later. A name without a code is cleared, and an empty code is allowed. Any other
            ' code must resolve in the USER master, and the shown name is replaced by the master's
            ' name when the two differ.
            For intRowNo As Integer = 0 To eshList.MaxRows - 1
                If eshList.Rows(intRowNo).Tag Is Nothing AndAlso _
                         eshList(LIST_COL_NO.EQ_CLASS_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.EQUIPMENT_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.STK_PLACE_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                    Continue For
                End If


                Select Case UtilNumber.ToInt(eshList(LIST_COL_NO.DEL_FLG, intRowNo).Text)
                    Case 1
                        Continue For

                    Case Else
                        If G_stcUserInfo.bytISJcalType = EvviRio.modBaseConstant.ISJCAL_TYPE.Trial Then Continue For

                        If eshList(LIST_COL_NO.STAFF_CD, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                           eshList(LIST_COL_NO.STAFF_NM, intRowNo).Text.CompareTo(String.Empty) <> 0 Then
                            eshList(LIST_COL_NO.STAFF_NM, intRowNo).Text = String.Empty
                        ElseIf eshList(LIST_COL_NO.STAFF_CD, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                            Continue For
                        Else
                            ' An empty result from G_fncGetMasterName is taken to mean the code is
                            ' unknown.
                            strResult = G_fncGetMasterName(MASTER_NO.USER, eshList(LIST_COL_NO.STAFF_CD, intRowNo).Text)
                            If strResult.CompareTo(String.Empty) = 0 Then
                                eshList.Redraw = False
                                G_fncMsgBox(eshList.ColumnHeaders(LIST_COL_NO.STAFF_CD, 0).Value & "が誤っています。", _
                                            MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                                eshList.ActivePosition = New Position(LIST_COL_NO.STAFF_CD, intRowNo)
                                eshList.Focus()
                                Exit Sub
                            ElseIf eshList(LIST_COL_NO.STAFF_NM, intRowNo).Text.CompareTo(strResult) <> 0 Then
                                eshList(LIST_COL_NO.STAFF_NM, intRowNo).Text = strResult
                            End If
                        End If

                End Select
            Next

            ' This pass looks only at flagged rows. It stops at the first one whose STATUS is
            ' EQ_STATUS.OUT and focuses its class cell, so such a row is never handed to
            ' P_fncDelete.
            For intRowNo As Integer = 0 To eshList.MaxRows - 1
                If eshList.Rows(intRowNo).Tag Is Nothing AndAlso _
                         eshList(LIST_COL_NO.EQ_CLASS_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.EQUIPMENT_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.STK_PLACE_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                    Continue For
                End If

                ' A checked-out item cannot be marked deleted.
                Select Case UtilNumber.ToInt(eshList(LIST_COL_NO.DEL_FLG, intRowNo).Text)
                    Case 1
                        If UtilNumber.ToInt(eshList(LIST_COL_NO.DEL_FLG, intRowNo).Text) = 1 AndAlso UtilNumber.ToInt(eshList(LIST_COL_NO.STATUS, intRowNo).Text) = EQ_STATUS.OUT Then
                            eshList.Redraw = True
                            G_fncMsgBox("出庫中の備品は日付が正しくありません。", _
                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                            eshList.ActivePosition = New Position(LIST_COL_NO.EQ_CLASS_NM, intRowNo)
                            eshList.Focus()
                            Exit Sub
                        End If

                End Select

            Next

            ' Disposal pass, skipped in Trial mode. A disposer name without a code is cleared.
            ' Then disposal date and disposer code must be both present or both absent: for
            ' example, a date with an empty code stops at the disposer code cell. A code that is
            ' present must exist in the USER master, and the name is refreshed from it.
            For intRowNo As Integer = 0 To eshList.MaxRows - 1

                If eshList.Rows(intRowNo).Tag Is Nothing AndAlso _
                         eshList(LIST_COL_NO.EQ_CLASS_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.EQUIPMENT_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.STK_PLACE_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                    Continue For
                End If

                Select Case UtilNumber.ToInt(eshList(LIST_COL_NO.DEL_FLG, intRowNo).Text)
                    Case 1
                        Continue For
                    Case Else
                        If G_stcUserInfo.bytISJcalType = EvviRio.modBaseConstant.ISJCAL_TYPE.Trial Then Continue For

                        If eshList(LIST_COL_NO.DISPOSER_CD, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                           eshList(LIST_COL_NO.DISPOSER_NM, intRowNo).Text.CompareTo(String.Empty) <> 0 Then
                            eshList(LIST_COL_NO.DISPOSER_NM, intRowNo).Text = String.Empty
                        End If

                        If eshList(LIST_COL_NO.DISPOSE_DT, intRowNo).Value Is Nothing AndAlso eshList(LIST_COL_NO.DISPOSER_CD, intRowNo).Text.CompareTo(String.Empty) <> 0 Then
                            eshList.Redraw = True
                            G_fncMsgBox("廃棄の場合は、" & eshList.ColumnHeaders(LIST_COL_NO.DISPOSE_DT, 0).Value & "を入力してください。", _
                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                            eshList.ActivePosition = New Position(LIST_COL_NO.DISPOSE_DT, intRowNo)
                            eshList.Focus()
                            Exit Sub
                        ElseIf eshList(LIST_COL_NO.DISPOSE_DT, intRowNo).Value IsNot Nothing AndAlso eshList(LIST_COL_NO.DISPOSER_CD, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                            eshList.Redraw = True
                            G_fncMsgBox("廃棄の場合は、" & eshList.ColumnHeaders(LIST_COL_NO.DISPOSER_CD, 0).Value & "を入力してください。", _
                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                            eshList.ActivePosition = New Position(LIST_COL_NO.DISPOSER_CD, intRowNo)
                            eshList.Focus()
                            Exit Sub
                        End If

                        If eshList(LIST_COL_NO.DISPOSER_CD, intRowNo).Text.CompareTo(String.Empty) <> 0 Then
                            strResult = G_fncGetMasterName(MASTER_NO.USER, eshList(LIST_COL_NO.DISPOSER_CD, intRowNo).Text)

                            If strResult.CompareTo(String.Empty) = 0 Then
                                eshList.Redraw = False
                                G_fncMsgBox(eshList.ColumnHeaders(LIST_COL_NO.DISPOSER_CD, 0).Value & "が誤っています。", _
                                            MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                                eshList.ActivePosition = New Position(LIST_COL_NO.DISPOSER_CD, intRowNo)
                                eshList.Focus()
                                Exit Sub
                            ElseIf eshList(LIST_COL_NO.DISPOSER_NM, intRowNo).Text.CompareTo(strResult) <> 0 Then
                                eshList(LIST_COL_NO.DISPOSER_NM, intRowNo).Text = strResult
                            End If
                        End If

                End Select

            Next

            ' Image paths pointing to files that no longer exist are blanked on every row,
            ' including blank and flagged ones, so only paths to existing files reach the
            ' database.
            For intRowNo As Integer = 0 To eshList.MaxRows - 1
                If eshList(LIST_COL_NO.MEMO, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                    Continue For
                End If

                If Not File.Exists(eshList(LIST_COL_NO.MEMO, intRowNo).Text) Then
                    eshList(LIST_COL_NO.MEMO, intRowNo).Text = String.Empty
                End If
            Next

            strResult = String.Empty
            ' Lookup pass. Class and place names are turned into codes with P_fncGetNameToCode,
            ' and a code cell is overwritten when it differs, so the saved codes always follow the
            ' names shown, including on rows copied or edited by hand.
            For intRowNo As Integer = 0 To eshList.MaxRows - 1

                If eshList.Rows(intRowNo).Tag Is Nothing AndAlso _
                           eshList(LIST_COL_NO.EQ_CLASS_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                           eshList(LIST_COL_NO.EQUIPMENT_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                           eshList(LIST_COL_NO.STK_PLACE_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                           eshList(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                    Continue For
                End If

                Select Case UtilNumber.ToInt(eshList(LIST_COL_NO.DEL_FLG, intRowNo).Text)
                    Case 1
                        Continue For
                    Case Else
                        ' An empty result means no class carries exactly that name, which stops
                        ' the save at the class cell.
                        strResult = P_fncGetNameToCode(MASTER_NO.EQ_CLASS, eshList(LIST_COL_NO.EQ_CLASS_NM, intRowNo).Text, "")

                        If strResult.CompareTo(String.Empty) = 0 Then
                            eshList.Redraw = True
                            G_fncMsgBox(eshList.ColumnHeaders(LIST_COL_NO.EQ_CLASS_NM, 0).Value & "は" & "存在しません。", _
                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                            eshList.ActivePosition = New Position(LIST_COL_NO.EQ_CLASS_NM, intRowNo)
                            eshList.Focus()
                            Exit Sub

                        ElseIf (eshList(LIST_COL_NO.EQ_CLASS_NM, intRowNo).Text.CompareTo(String.Empty) <> 0 AndAlso eshList(LIST_COL_NO.EQ_CLASS_CD, intRowNo).Text.CompareTo(String.Empty) = 0) OrElse _
                                strResult.CompareTo(eshList(LIST_COL_NO.EQ_CLASS_CD, intRowNo).Text) <> 0 Then
                            ' The condition above amounts to the code differing from the lookup
                            ' result, since an empty code cell differs from any non-empty result.
                            eshList(LIST_COL_NO.EQ_CLASS_CD, intRowNo).Text = strResult
                        End If

                        strWhere = String.Empty

                        ' Place names are looked up within KIND_ID 1 for a stored row that is out,
                        ' and within KIND_ID 0 otherwise, matching the category the picker
                        ' offered. A place with the same name under the other kind is rejected
                        ' here.
                        If eshList.Rows(intRowNo).Tag IsNot Nothing AndAlso UtilNumber.ToInt(eshList(LIST_COL_NO.STATUS, intRowNo).Text) = EQ_STATUS.OUT Then
                            strWhere = "KIND_ID = " & 1
                        Else
                            strWhere = "KIND_ID = " & 0
                        End If

                        strResult = P_fncGetNameToCode(MASTER_NO.PLACE, eshList(LIST_COL_NO.STK_PLACE_NM, intRowNo).Text, strWhere)

                        If strResult.CompareTo(String.Empty) = 0 Then
                            eshList.Redraw = True

                            G_fncMsgBox(eshList.ColumnHeaders(LIST_COL_NO.STK_PLACE_NM, 0).Value & "は" & "存在しません。", _
                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                            eshList.ActivePosition = New Position(LIST_COL_NO.STK_PLACE_NM, intRowNo)
                            eshList.Focus()
                            Exit Sub

                        ElseIf (eshList(LIST_COL_NO.STK_PLACE_NM, intRowNo).Text.CompareTo(String.Empty) <> 0 AndAlso eshList(LIST_COL_NO.STK_PLACE_CD, intRowNo).Text.CompareTo(String.Empty) = 0) OrElse _
                                strResult.CompareTo(eshList(LIST_COL_NO.STK_PLACE_CD, intRowNo).Text) <> 0 Then
                            eshList(LIST_COL_NO.STK_PLACE_CD, intRowNo).Text = strResult
                        End If
                End Select

            Next

            ' Final place check. frmREG160.F_fncPlaceExists is asked whether the resolved code
            ' exists for the row's kind, using the same out-or-stock rule as the lookup above.
            For intRowNo As Integer = 0 To eshList.MaxRows - 1

                If eshList.Rows(intRowNo).Tag Is Nothing AndAlso _
                         eshList(LIST_COL_NO.EQ_CLASS_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.EQUIPMENT_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.STK_PLACE_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                         eshList(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                    Continue For
                End If

                Select Case UtilNumber.ToInt(eshList(LIST_COL_NO.DEL_FLG, intRowNo).Text)
                    Case 1
                        Continue For
                    Case Else
                        Dim intKind_ID As Integer = 0

                        If eshList.Rows(intRowNo).Tag IsNot Nothing AndAlso UtilNumber.ToInt(eshList(LIST_COL_NO.STATUS, intRowNo).Text) = EQ_STATUS.OUT Then
                            intKind_ID = 1
                        End If

                        If Not frmREG160.F_fncPlaceExists(intKind_ID, eshList(LIST_COL_NO.STK_PLACE_CD, intRowNo).Text) Then
                            eshList.Redraw = True

                            G_fncMsgBox(eshList.ColumnHeaders(LIST_COL_NO.STK_PLACE_NM, 0).Value & "が誤っています。", _
                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Application.Info.Title)
                            eshList.ActivePosition = New Position(LIST_COL_NO.STK_PLACE_NM, intRowNo)
                            eshList.Focus()
                            Exit Sub
                        End If

                End Select

            Next

            ' In Trial mode the staff and disposer codes are label cells and the staff and
            ' disposal passes are skipped. Instead, every live row gets the signed-in user as
            ' staff, and as disposer only when a disposal date is set; otherwise the disposer is
            ' cleared.
            If G_stcUserInfo.bytISJcalType = EvviRio.modBaseConstant.ISJCAL_TYPE.Trial Then
                For intRowNo As Integer = 0 To eshList.MaxRows - 1
                    If eshList.Rows(intRowNo).Tag Is Nothing AndAlso _
                             eshList(LIST_COL_NO.EQ_CLASS_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                             eshList(LIST_COL_NO.EQUIPMENT_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                             eshList(LIST_COL_NO.STK_PLACE_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                             eshList(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                        Continue For
                    End If

                    If UtilNumber.ToInt(eshList(LIST_COL_NO.DEL_FLG, intRowNo).Text) = 1 Then
                        Continue For
                    End If

                    eshList(LIST_COL_NO.STAFF_CD, intRowNo).Text = G_stcUserInfo.strUserCd
                    eshList(LIST_COL_NO.STAFF_NM, intRowNo).Text = G_stcUserInfo.strUserNm

                    If eshList(LIST_COL_NO.DISPOSE_DT, intRowNo).Value IsNot Nothing Then
                        eshList(LIST_COL_NO.DISPOSER_CD, intRowNo).Text = G_stcUserInfo.strUserCd
                        eshList(LIST_COL_NO.DISPOSER_NM, intRowNo).Text = G_stcUserInfo.strUserNm

                    Else
                        eshList(LIST_COL_NO.DISPOSER_CD, intRowNo).Text = String.Empty
                        eshList(LIST_COL_NO.DISPOSER_NM, intRowNo).Text = String.Empty
                    End If


                Next

            End If

            ' The confirmation comes after all validation and Trial stamping. Declining leaves
            ' those corrections in the grid, still unsaved.
            If G_fncMsgBox("登録します。よろしいですか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Application.Info.Title) <> MsgBoxResult.Yes Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            ' The inserts, updates and deletes, and the counter changes made by P_fncGetEqNo, all
            ' run inside this one transaction. A False from P_fncSheetToDb is turned into an
            ' exception so that it takes the same rollback path as a database error.
            G_objDbClient.BeginTransaction()

            Try

                If P_fncSheetToDb(eshList) = False Then Throw New ApplicationException("更新エラー")

                G_objDbClient.Commit()

                G_fncMsgBox("登録しました。", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, My.Application.Info.Title)

                eshList.Redraw = False

                ' After commit the grid is reloaded. New rows then carry Tags and numbers, deleted
                ' rows disappear, and the change flag is cleared.
                P_fncDisp(eshList, True)

            Catch ex As Exception
                ' The rollback is followed by a rethrow, so the outer catch shows the error while
                ' the grid keeps the user's edits for another attempt.
                G_objDbClient.Rollback()

                Throw

            End Try

        Catch ex As Exception
            MsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            eshList.Redraw = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    '''-------------------------------------------------------------------
    ''' <summary>
    '''    eshListのLeaveCellイベントの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e">LeaveCellイベントの引数</param>
    ''' <remarks></remarks>
    ''' <history>
    '''     2013/08/14
    '''        パディング追加
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub eshList_LeaveCell(ByVal sender As Object, ByVal e As LeaveCellEventArgs) Handles eshList.LeaveCell
        Try

            ' The handler works on ActivePosition and acts only when it is a staff code or
            ' disposer code column; every other column returns at once.
            Dim intColNo As Integer = eshList.ActivePosition.Column
            Dim intRowNo As Integer = eshList.ActivePosition.Row

            Select Case intColNo
                Case LIST_COL_NO.STAFF_CD,
                     LIST_COL_NO.DISPOSER_CD
                Case Else
                    Exit Sub
            End Select

            ' Clearing a code also clears the name in the column to its right.
            If eshList(intColNo, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                eshList(intColNo + 1, intRowNo).Text = String.Empty
                Exit Sub
            End If

            ' 0パディング補完追加
            eshList(intColNo, intRowNo).Text = eshList(intColNo, intRowNo).Text.PadLeft(3, "0"c)

            ' The padded code is looked up in the USER master, and the result is written to the
            ' name column. An unknown code leaves the name empty and the code is then cleared too.
            ' For example, typing 7 becomes 007 and shows that user's name if 007 exists; codes of
            ' three or more characters are left as typed.
            eshList(intColNo + 1, intRowNo).Text = G_fncGetMasterName(MASTER_NO.USER, eshList.ActiveCell.Text)

            If eshList(intColNo + 1, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                eshList.ActiveCell.Text = String.Empty
            End If

        Catch ex As Exception
            MsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    ボタン[btnExcelOutput]のClickイベントの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2011/09/13
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub btnExcelOutput_Click(sender As Object, e As EventArgs) Handles btnExcelOutput.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            '一旦退避
            Dim blnPreviousFlg As Boolean = P_blnChangeFlg

            eshList.Redraw = False


            ' The combo's display text is copied into the hidden plain column, and rows without a
            ' Tag lose any number text, so the export shows category names and only stored
            ' numbers. The two category columns are swapped for the export and swapped back
            ' afterwards. The flag saved above is then restored, because these copies are not user
            ' edits.
            For intRowNo As Integer = 0 To eshList.MaxRows - 1
                eshList(LIST_COL_NO.HIDE_EQUIPMENT_ID_NM, intRowNo).Text = eshList(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo).Text
                If eshList.Rows(intRowNo).Tag Is Nothing Then
                    eshList(LIST_COL_NO.EQ_STK_NO, intRowNo).Text = String.Empty
                End If
            Next

            eshList.Columns(LIST_COL_NO.EQUIPMENT_ID_NM).Hidden = True
            eshList.Columns(LIST_COL_NO.HIDE_EQUIPMENT_ID_NM).Hidden = False

            eshList.Redraw = True

            G_fncExcelOutput(eshList, P_fncGetMeText)

            eshList.Redraw = False
            eshList.Columns(LIST_COL_NO.EQUIPMENT_ID_NM).Hidden = False
            eshList.Columns(LIST_COL_NO.HIDE_EQUIPMENT_ID_NM).Hidden = True
            P_blnChangeFlg = blnPreviousFlg

        Catch ex As Exception
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            eshList.Redraw = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    '----------------------------------------------------
    'コンテキスト
    '----------------------------------------------------
    '''-------------------------------------------------------------------
    ''' <summary>
    '''    eshListのMouseDownイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/03
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub eshList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eshList.MouseDown
        Dim enmArea As GrapeCity.Win.ElTabelle.SheetArea
        Dim objRange As New GrapeCity.Win.ElTabelle.Range

        Try

            ' Only right-clicks open a menu; left clicks fall through to the grid's normal
            ' handling.
            If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

            ' HitTest reports which area lies under the pointer and fills objRange with the cell
            ' or header found there.
            enmArea = eshList.HitTest(New System.Drawing.Point(e.X, e.Y), objRange)

            Select Case enmArea

                Case GrapeCity.Win.ElTabelle.SheetArea.CornerHeader, GrapeCity.Win.ElTabelle.SheetArea.RowHeaders
                    ' CellPosition records the clicked row for ToolMenuDelete_Click, which falls
                    ' back to it when no whole rows are selected.
                    eshList.CellPosition = New Position(objRange.LeftColumn, objRange.TopRow)
                    MenuContext.Show(eshList, New System.Drawing.Point(e.X, e.Y))

                Case GrapeCity.Win.ElTabelle.SheetArea.Cells
                    ' On the image column a separate menu appears, with its delete item disabled
                    ' when the cell has no path. The cell is made active first because
                    ' MenuDeleteContext_Click clears the active cell.
                    If objRange.LeftColumn = LIST_COL_NO.MEMO Then
                        eshList.ActivePosition = New Position(objRange.LeftColumn, objRange.TopRow)
                        ToolStripDelete.Enabled = True
                        If eshList(LIST_COL_NO.MEMO, objRange.TopRow).Text.CompareTo(String.Empty) = 0 Then
                            ToolStripDelete.Enabled = False
                        End If
                        MenuDeleteContext.Show(eshList, New System.Drawing.Point(e.X, e.Y))
                    End If
            End Select


        Catch ex As Exception
            MsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try

    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    行ヘッダーメニュー[削除][削除取消]のClickイベント
    ''' </summary>
    ''' <param name="sender">ToolMenuDeleteなら削除、ToolMenuUnDeleteなら削除取消</param>
    ''' <param name="e"></param>
    ''' <remarks>選択行(行の選択がなければ右クリックした行)の削除フラグを設定します。</remarks>
    '''-------------------------------------------------------------------
    Private Sub ToolMenuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Delete writes DEL_FLG 1 and undelete writes 0; the choice rests only on which menu item
        ' raised the click.
        Dim strDelFlg As String = If(sender Is ToolMenuDelete, "1", "0")

        Try
            eshList.Redraw = False

            Dim objRange As Range() = eshList.GetBlocks(BlocksType.Rows)
            ' Without a selected row block, the single row recorded by eshList_MouseDown is used,
            ' spanning all columns.
            If objRange Is Nothing OrElse objRange.Length = 0 Then
                objRange = New Range() {New Range(0, eshList.CellPosition.Row, eshList.MaxColumns - 1, eshList.CellPosition.Row)}
            End If

            For Each objData As Range In objRange
                For intRowNo As Integer = objData.TopRow To objData.BottomRow
                    eshList(LIST_COL_NO.DEL_FLG, intRowNo).Text = strDelFlg

                    ' 削除取消は行の色を戻す
                    If strDelFlg = "0" Then
                        ' Undeleting clears every cell's back color in the row. It then restores
                        ' the status cell's color from STATUS_COLOR, which holds a Win32 color
                        ' value.
                        For intColNo As Integer = 0 To eshList.MaxColumns - 1
                            eshList(intColNo, intRowNo).BackColor = Color.Empty
                        Next
                        eshList(LIST_COL_NO.STATUS_NM, intRowNo).BackColor = System.Drawing.ColorTranslator.FromWin32(UtilNumber.ToInt(eshList(LIST_COL_NO.STATUS_COLOR, intRowNo).Text))
                    End If
                Next
            Next

            ' Once the flags are written, the sheet and the DEL_FLG column go to
            ' G_fncSheetDelRowColor. Marking or unmarking always counts as an unsaved edit.
            G_fncSheetDelRowColor(eshList, LIST_COL_NO.DEL_FLG)
            P_blnChangeFlg = True

        Catch ex As Exception
            G_fncMsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            eshList.Redraw = True
        End Try
    End Sub

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    クリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/03
    ''' </history>
    '''-------------------------------------------------------------------
    Private Sub MenuDeleteContext_Click(sender As Object, e As EventArgs) Handles MenuDeleteContext.Click
        Dim intColNo As Integer = eshList.ActivePosition.Column
        Dim intRowNo As Integer = eshList.ActivePosition.Row

        Dim objCell As GrapeCity.Win.ElTabelle.Cell

        Try

            ' This clears the picture and path of the active cell, which eshList_MouseDown set to
            ' the right-clicked MEMO cell. A cleared path is saved as empty on the next
            ' registration.
            objCell = eshList(intColNo, intRowNo)

            Using ige As New Editors.ImageEditor()
                ige.Image = Nothing
                objCell.Editor = DirectCast(ige.Clone(), Editors.GridEditor)
            End Using

            objCell.Text = String.Empty

        Catch ex As Exception
            MsgBox(Me.Text + "でエラーが発生しました。" + ControlChars.CrLf + "内容：" + ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try

    End Sub

#End Region

#Region "関数"
    '''-------------------------------------------------------------------
    ''' <summary>
    '''   eshSheetのフォーマットを設定する
    ''' </summary>
    ''' <param name="eshSheet">対象のシート<para></para></param>
    ''' <returns>成否<para></para></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2011/09/13
    ''' </history>
    '''-------------------------------------------------------------------
    Private Function P_fncSheetFormat(ByRef eshSheet As SheetEx) As Boolean
        Try

            '改行の追加
            Dim intKeys As Integer() = New Integer(0) {12}
            eshSheet.ShortCuts.Add(Keys.Enter, intKeys)

            'クリップボードへコピーを許可する
            eshSheet.AllowClipboard = True

            '列数
            eshSheet.MaxColumns = LIST_COL_NO.MAX_COL
            '行数
            eshSheet.MaxRows = LIST_COL_NO.MAX_ROW

            'フォントとサイズ
            eshSheet.Font = New System.Drawing.Font("ＭＳ ゴシック", 9)

            'フォア
            eshSheet.ForeColor = Color.Black
            'OFFフォーカス時の文字色
            eshSheet.DisabledForeColor = Color.Black

            'ｿｰﾄの許可
            eshSheet.AutoSort = True
            'セル内のハイライト
            eshSheet.HighlightEditText = True

            '行ヘッダー表示
            eshSheet.RowHeaders.Visible = True
            'ヘッダーサイズ変更の許可
            eshSheet.ColumnHeaders.AllowResize = True
            '行ヘッダーの表示
            eshSheet.RowHeaders.HighLight = True

            'ヘッダーのフォントとサイズ
            eshSheet.RowHeaders.Font = New System.Drawing.Font("ＭＳ ゴシック", 9)

            ' Free-text columns get text editors, with the IME switched off only for the model
            ' number.
            eshSheet.SetTextEditor(LIST_COL_NO.EQUIPMENT_NM, 60, ImeMode.Hiragana, False)
            eshSheet.SetTextEditor(LIST_COL_NO.MODEL_NO, 60, ImeMode.Off, False)
            eshSheet.SetTextEditor(LIST_COL_NO.DETAIL_MEMO, 100, ImeMode.Hiragana, False)
            eshSheet.SetTextEditor(LIST_COL_NO.HIDE_EQUIPMENT_ID_NM, 60, ImeMode.Hiragana, False)

            ' Staff and disposer codes can be typed only by Normal users. Trial users get label
            ' editors below, so in that mode those codes come only from the save step.
            If G_stcUserInfo.bytISJcalType = EvviRio.modBaseConstant.ISJCAL_TYPE.Normal Then
                eshSheet.SetTextEditor(LIST_COL_NO.STAFF_CD, 3, ImeMode.Disable, True)
                eshSheet.SetTextEditor(LIST_COL_NO.DISPOSER_CD, 3, ImeMode.Disable, True)
            End If

            '日付
            eshSheet.SetDateEditor(LIST_COL_NO.STK_START_DT)
            eshSheet.SetDateEditor(LIST_COL_NO.STK_END_DT)
            eshSheet.SetDateEditor(LIST_COL_NO.DISPOSE_DT)

            eshSheet.SetImageEditor(LIST_COL_NO.MEMO)

            ' Name and number columns are labels, so they change only through pickers,
            ' eshList_LeaveCell lookups, the save-time lookups or a reload.
            eshSheet.SetLabelEditor(LIST_COL_NO.EQ_STK_NO)
            eshSheet.SetLabelEditor(LIST_COL_NO.EQ_CLASS_NM)
            eshSheet.SetLabelEditor(LIST_COL_NO.STAFF_NM)
            eshSheet.SetLabelEditor(LIST_COL_NO.STK_PLACE_NM)
            eshSheet.SetLabelEditor(LIST_COL_NO.DISPOSER_NM)
            eshSheet.SetLabelEditor(LIST_COL_NO.STATUS_NM)
            eshSheet.SetLabelEditor(LIST_COL_NO.MEMO)

            If G_stcUserInfo.bytISJcalType = EvviRio.modBaseConstant.ISJCAL_TYPE.Trial Then
                eshSheet.SetLabelEditor(LIST_COL_NO.STAFF_CD)
                eshSheet.SetLabelEditor(LIST_COL_NO.DISPOSER_CD)
            End If

            '上位コンボの設定
            eshSheet.SetSuperiorComboEditor(LIST_COL_NO.EQUIPMENT_ID_NM, G_fncGetComboItem(4, "BDT162.EQUIPMENT_ID", 1, True), "BDT162.EQUIPMENT_ID", False, ImeMode.Disable)

            'ヘッダーのフォントとサイズ
            eshSheet.ColumnHeaders.Font = New System.Drawing.Font("ＭＳ ゴシック", 9)

            ' Header texts set here are read back in the validation messages of btnReg_Click, so
            ' renaming a header also changes those messages.
            eshSheet.SetColumn(LIST_COL_NO.EQ_STK_NO, "備品管理番号", 82, eshList.Columns(LIST_COL_NO.EQ_STK_NO).BackColor, eshList.Columns(LIST_COL_NO.EQ_STK_NO).BackColor, False)    '備品管理番号
            eshSheet.SetColumn(LIST_COL_NO.EQ_CLASS_CD, LIST_COL_NO.EQ_CLASS_CD.ToString(), 70, G_stcUserInfo.objSheetNeedColor, True)                                                           '備品分類コード
            eshSheet.SetColumn(LIST_COL_NO.EQ_CLASS_NM, "備品分類", 120, G_stcUserInfo.objSheetNeedColor, False)                                                                                    '備品分類
            eshSheet.SetColumn(LIST_COL_NO.EQUIPMENT_NM, "備品名称", 200, G_stcUserInfo.objSheetNeedColor, False)                                                                                   '機材名称
            eshSheet.SetColumn(LIST_COL_NO.MODEL_NO, "型番", 100)                                                                                                                                   '型番
            eshSheet.SetColumn(LIST_COL_NO.STAFF_CD, "備品管理者ｺｰﾄﾞ", 80)                                                                                                                          '持出担当者コード
            eshSheet.SetColumn(LIST_COL_NO.STAFF_NM, "備品管理者名", 80)                                                                                                                            '持出担当者
            eshSheet.SetColumn(LIST_COL_NO.KIND_ID, LIST_COL_NO.KIND_ID.ToString(), 0, Color.Empty, True)                                                                                               '管理区分
            eshSheet.SetColumn(LIST_COL_NO.STK_PLACE_CD, LIST_COL_NO.STK_PLACE_CD.ToString(), 0, Color.Empty, True)                                                                                     '現在所在場所コード
            eshSheet.SetColumn(LIST_COL_NO.STK_PLACE_NM, "現在所在場所", 120, G_stcUserInfo.objSheetNeedColor, False)                                                                                '現在所在場所
            eshSheet.SetColumn(LIST_COL_NO.STK_START_DT, "保管開始日", 86)                                                                                                                          '保管開始日
            eshSheet.SetColumn(LIST_COL_NO.STK_END_DT, "保管期限日", 86)                                                                                                                            '保管期限日
            eshSheet.SetColumn(LIST_COL_NO.EQUIPMENT_ID, LIST_COL_NO.EQUIPMENT_ID.ToString(), 0, Color.Empty, True)                                                                                    '備品ID
            eshSheet.SetColumn(LIST_COL_NO.EQUIPMENT_ID_NM, "備品区分", 70, G_stcUserInfo.objSheetNeedColor, False)                                                                                  '備品区分
            eshSheet.SetColumn(LIST_COL_NO.HIDE_EQUIPMENT_ID_NM, "備品区分", 70, G_stcUserInfo.objSheetNeedColor, True)                                                                              '備品区分
            eshSheet.SetColumn(LIST_COL_NO.DETAIL_MEMO, "備考", 100)                                                                                                                                '詳細備考
            eshSheet.SetColumn(LIST_COL_NO.MEMO, "画像ファイル", 80)                                                                                                                                '画像ファイル
            eshSheet.SetColumn(LIST_COL_NO.DISPOSE_DT, "廃棄日", 86)                                                                                                                                '廃棄日
            eshSheet.SetColumn(LIST_COL_NO.DISPOSER_CD, "廃棄入力者ｺｰﾄﾞ", 80)                                                                                                                       '廃棄入力者コード
            eshSheet.SetColumn(LIST_COL_NO.DISPOSER_NM, "廃棄入力者名", 80)                                                                                                                         '廃棄入力者
            eshSheet.SetColumn(LIST_COL_NO.STATUS_NM, "管理状況", 70)                                                                                                                               '管理状況
            eshSheet.SetColumn(LIST_COL_NO.STATUS, LIST_COL_NO.STATUS.ToString(), 0, Color.Empty, True)                                                                                                 '管理状況
            eshSheet.SetColumn(LIST_COL_NO.STATUS_COLOR, LIST_COL_NO.STATUS_COLOR.ToString(), 0, Color.Empty, True)                                                                                     'STATUS_COLOR
            eshSheet.SetColumn(LIST_COL_NO.STATUS_FORE_COLOR, LIST_COL_NO.STATUS_FORE_COLOR.ToString(), 0, Color.Empty, True)                                                                           'STATUS_FORE_COLOR
            eshSheet.SetColumn(LIST_COL_NO.DEL_FLG, LIST_COL_NO.DEL_FLG.ToString(), 0, Color.Empty, True)                                                                                               '削除フラグ

            ' Borders cover every cell. P_fncDisp and the Down-key handler apply the same line to
            ' the rows they add.
            eshSheet.SetBorder(New Range("*:*"), New BorderLine(G_stcUserInfo.objSheetLineColor, 7), Borders.All)

            Return True
        Catch
            Throw
        End Try
    End Function

    '''-------------------------------------------------------------------
    ''' <summary>
    '''   eshSheetに初期表示の値を表示する
    ''' </summary>
    ''' <param name="eshSheet">対象のシート</param>
    ''' <returns>成否<para></para></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/03
    ''' </history>
    '''-------------------------------------------------------------------
    Private Function P_fncDisp(ByRef eshSheet As SheetEx, Optional ByVal blnMsg As Boolean = True) As Boolean
        Try
            Dim strSQL As New System.Text.StringBuilder
            ' The select list yields 25 columns in LIST_COL_NO order. Constants stand in for
            ' values that are not stored: 0 for EQUIPMENT_ID_NM, an empty string for its hidden
            ' copy, and 0 for DEL_FLG, so every loaded row starts unflagged.
            strSQL.Append(vbCrLf).Append("SELECT")
            strSQL.Append(vbCrLf).Append("         BDT161.EQ_STK_NO")
            strSQL.Append(vbCrLf).Append("        ,BDT162.EQ_CLASS_CD")
            strSQL.Append(vbCrLf).Append("        ,BMT074.EQ_CLASS_NM")
            strSQL.Append(vbCrLf).Append("        ,BDT162.EQUIPMENT_NM")
            strSQL.Append(vbCrLf).Append("        ,BDT162.MODEL_NO")
            strSQL.Append(vbCrLf).Append("        ,BDT161.STAFF_CD")
            strSQL.Append(vbCrLf).Append("        ,BDT161.STAFF_NM")
            strSQL.Append(vbCrLf).Append("        ,BMT072.KIND_ID")
            strSQL.Append(vbCrLf).Append("        ,BDT161.STK_PLACE_CD")
            strSQL.Append(vbCrLf).Append("        ,BMT072.PLACE_NM")
            strSQL.Append(vbCrLf).Append("        ,BDT161.STK_START_DT")
            strSQL.Append(vbCrLf).Append("        ,BDT161.STK_END_DT")
            strSQL.Append(vbCrLf).Append("        ,BDT162.EQUIPMENT_ID")
            strSQL.Append(vbCrLf).Append("        ,0 AS EQUIPMENT_ID_NM")
            strSQL.Append(vbCrLf).Append("        ,'' AS EQUIPMENT_ID_NM_TMP")
            strSQL.Append(vbCrLf).Append("        ,BDT162.DETAIL_MEMO")
            strSQL.Append(vbCrLf).Append("        ,BDT161.MEMO")
            strSQL.Append(vbCrLf).Append("        ,BDT161.DISPOSE_DT")
            strSQL.Append(vbCrLf).Append("        ,BDT161.DISPOSER_CD")
            strSQL.Append(vbCrLf).Append("        ,BDT161.DISPOSER_NM")
            strSQL.Append(vbCrLf).Append("        ,SAT004.VALUE1 AS STATUS_NM")
            strSQL.Append(vbCrLf).Append("        ,BDT161.STATUS")
            strSQL.Append(vbCrLf).Append("        ,SAT004.VALUE2 AS STATUS_COLOR")
            strSQL.Append(vbCrLf).Append("        ,SAT004.VALUE3 AS STATUS_FORE_COLOR")
            strSQL.Append(vbCrLf).Append("        ,0 AS DEL_FLG")
            strSQL.Append(vbCrLf).Append("FROM")
            ' The parentheses nest the joins one level per join, outermost first.
            strSQL.Append(vbCrLf).Append("((((")
            strSQL.Append(vbCrLf).Append("     BDT161")
            strSQL.Append(vbCrLf).Append("     INNER JOIN BDT162")
            strSQL.Append(vbCrLf).Append("       ON ( BDT161.EQ_STK_NO = BDT162.EQ_STK_NO ))")
            ' Class and place are left joins, so an item with an unknown class or place code still
            ' loads, with an empty name that the required-field pass will then stop on.
            strSQL.Append(vbCrLf).Append("     LEFT JOIN BMT074")
            strSQL.Append(vbCrLf).Append("       ON ( BDT162.EQ_CLASS_CD = BMT074.EQ_CLASS_CD ))")
            strSQL.Append(vbCrLf).Append("     LEFT JOIN BMT072")
            strSQL.Append(vbCrLf).Append("       ON ( BDT161.STK_PLACE_CD = BMT072.PLACE_CD ))")
            strSQL.Append(vbCrLf).Append("     LEFT JOIN")
            strSQL.Append(vbCrLf).Append("     ( SELECT * FROM SAT004")
            strSQL.Append(vbCrLf).Append("       WHERE KIND_CD = 'EQ_STATUS'")
            strSQL.Append(vbCrLf).Append("     ) AS SAT004")
            ' Status text and colors come from the SAT004 entries of kind EQ_STATUS. A row with a
            ' disposal date is matched against FLG_ID 9 instead of its own STATUS, so every
            ' disposed item shows that entry whatever its stored status is.
            strSQL.Append(vbCrLf).Append("       ON ( ").Append("IIF( ISNULL( BDT161.DISPOSE_DT ), BDT161.STATUS, ").Append(9).Append(" ) = SAT004.FLG_ID ))")
            strSQL.Append(vbCrLf).Append("ORDER BY BDT161.EQ_STK_NO")

            '初期化
            eshSheet.MaxRows = 0
            ' Emptying the rows and unbinding the data source clears the previous load before
            ' G_fncSqlToSheet fills the sheet again.
            eshSheet.DataSource = Nothing

            'データを表示
            G_fncSqlToSheet(strSQL.ToString, eshSheet, blnMsg, -1, -1)

            For intRowNo As Integer = 0 To eshList.MaxRows - 1
                ' The hidden EQUIPMENT_ID value selects the combo entry shown in EQUIPMENT_ID_NM;
                ' P_fncSheetToDb reads the combo back into EQUIPMENT_ID before saving.
                eshList.SetSupComboValue(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo, eshList(LIST_COL_NO.EQUIPMENT_ID, intRowNo).Text)

                ' STATUS_COLOR and STATUS_FORE_COLOR hold Win32 color integers. Converting them
                ' gives the status cell its background and text colors in both the normal and the
                ' disabled state.
                eshList(LIST_COL_NO.STATUS_NM, intRowNo).BackColor = System.Drawing.ColorTranslator.FromWin32(UtilNumber.ToInt(eshList(LIST_COL_NO.STATUS_COLOR, intRowNo).Text))
                eshList(LIST_COL_NO.STATUS_NM, intRowNo).ForeColor = System.Drawing.ColorTranslator.FromWin32(UtilNumber.ToInt(eshList(LIST_COL_NO.STATUS_FORE_COLOR, intRowNo).Text))
                eshList(LIST_COL_NO.STATUS_NM, intRowNo).DisabledBackColor = System.Drawing.ColorTranslator.FromWin32(UtilNumber.ToInt(eshList(LIST_COL_NO.STATUS_COLOR, intRowNo).Text))
                eshList(LIST_COL_NO.STATUS_NM, intRowNo).DisabledForeColor = System.Drawing.ColorTranslator.FromWin32(UtilNumber.ToInt(eshList(LIST_COL_NO.STATUS_FORE_COLOR, intRowNo).Text))

                ' Tag receives the loaded EQ_STK_NO. This marks the row as stored for every later
                ' step, while rows added afterwards keep a Nothing Tag and are inserted on save.
                eshList.Rows(intRowNo).Tag = eshSheet(frmREG161.LIST_COL_NO.EQ_STK_NO, intRowNo).Text
                eshList(frmREG161.LIST_COL_NO.EQ_STK_NO, intRowNo).ForeColor = System.Drawing.Color.Black
                eshList(frmREG161.LIST_COL_NO.EQ_STK_NO, intRowNo).DisabledForeColor = System.Drawing.Color.Black

                ' Each row's MEMO cell gets its own ImageEditor, fed with the stored path and
                ' scaled to fit.
                eshList.SetImageEditor(LIST_COL_NO.MEMO, intRowNo, ImageDisplayMode.Fit, True, eshList(LIST_COL_NO.MEMO, intRowNo).Text)
            Next

            ' The name and place columns grow to their widest content but never shrink below the
            ' formatted widths of 200 and 120.
            If eshList.Columns(LIST_COL_NO.EQUIPMENT_NM).MaxContentWidth > 200 Then
                eshList.Columns(LIST_COL_NO.EQUIPMENT_NM).Width = eshList.Columns(LIST_COL_NO.EQUIPMENT_NM).MaxContentWidth
            End If

            If eshList.Columns(LIST_COL_NO.STK_PLACE_NM).MaxContentWidth > 120 Then
                eshList.Columns(LIST_COL_NO.STK_PLACE_NM).Width = eshList.Columns(LIST_COL_NO.STK_PLACE_NM).MaxContentWidth
            End If

            ' Short results are padded up to MAX_ROW rows: 12 loaded rows gain 38 blank ones.
            ' Longer results keep their length.
            If eshSheet.MaxRows < LIST_COL_NO.MAX_ROW Then
                eshSheet.MaxRows = LIST_COL_NO.MAX_ROW
            End If

            eshSheet.SetBorder(New Range(0, 0, eshSheet.MaxColumns - 1, eshSheet.MaxRows - 1), New BorderLine(G_stcUserInfo.objSheetLineColor, 7), Borders.All)
            eshSheet.Rows.SetAllRowsHeight(36)

            '変更フラグ初期化
            P_blnChangeFlg = False
            Return True
        Catch
            Throw
        End Try
    End Function


    '''-------------------------------------------------------------------
    ''' <summary>
    '''   eshListの項目を設定する<para></para>
    '''</summary>
    ''' <returns>判断結果を編集した配列<para></para></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2012/04/03
    ''' </history>
    '''-------------------------------------------------------------------
    Private Function P_fncTblLayout() As Hashtable
        Dim htJudgment As New Hashtable

        Try
            ' Builds the key set for one row: every enum name, each mapped to the String type as a
            ' placeholder value, minus MAX_ROW and MAX_COL, which are not columns, and minus the
            ' three display-only status columns. P_fncSheetToDb then overwrites each remaining key
            ' with the row's value.
            For Each strColumnName As String In System.Enum.GetNames(GetType(frmREG161.LIST_COL_NO))
                htJudgment.Add(strColumnName, GetType(String))
            Next
            htJudgment.Remove(frmREG161.LIST_COL_NO.MAX_ROW.ToString)
            htJudgment.Remove(frmREG161.LIST_COL_NO.MAX_COL.ToString)
            htJudgment.Remove(frmREG161.LIST_COL_NO.STATUS_COLOR.ToString)
            htJudgment.Remove(frmREG161.LIST_COL_NO.STATUS_FORE_COLOR.ToString)
            htJudgment.Remove(frmREG161.LIST_COL_NO.STATUS_NM.ToString)

        Catch
            Throw
        End Try

        Return htJudgment
    End Function

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    eshSheetに表示されている内容をDBに反映する
    ''' </summary>
    ''' <param name="eshSheet">DBに反映するシート<para></para></param>
    ''' <returns>
    ''' <para>TRUE:成功 FALSE:失敗</para></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2011/12/16
    '''     Update 2013/08/09
    '''        行に設定されている備品分類コードを保存
    ''' </history>
    '''-------------------------------------------------------------------
    Private Function P_fncSheetToDb(eshSheet As SheetEx) As Boolean
        Try
            Dim htSheetData As Hashtable
            Dim entrySheet As DictionaryEntry
            Dim enmColumnNo As frmREG161.LIST_COL_NO

            htSheetData = New Hashtable

            ' Each non-blank row becomes a fresh hashtable and goes to exactly one of delete,
            ' insert or update, in grid order.
            For intRowNo As Integer = 0 To eshList.MaxRows - 1

                If eshList.Rows(intRowNo).Tag Is Nothing AndAlso _
                        eshList(LIST_COL_NO.EQ_CLASS_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                        eshList(LIST_COL_NO.EQUIPMENT_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                        eshList(LIST_COL_NO.STK_PLACE_NM, intRowNo).Text.CompareTo(String.Empty) = 0 AndAlso _
                        eshList(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                    Continue For
                End If

                Select Case True
                    ' A new row flagged for deletion has nothing in the database, so it is dropped
                    ' instead of being deleted.
                    Case String.IsNullOrEmpty(eshList.Rows(intRowNo).Tag) AndAlso (UtilNumber.ToInt(eshList(LIST_COL_NO.DEL_FLG, intRowNo).Text) = 1)
                        Continue For

                End Select

                'hashtable作成
                eshList(LIST_COL_NO.EQUIPMENT_ID, intRowNo).Value = eshList.GetSupComboValue(LIST_COL_NO.EQUIPMENT_ID_NM, intRowNo)
                ' EQUIPMENT_ID was refreshed from the combo just before, so the table picks up the
                ' category the user chose. The table is rebuilt for each row, so no value carries
                ' over between rows.
                htSheetData = P_fncTblLayout()

                'eshListのカラムを回して条件に応じたhashtableを作成
                For Each entrySheet In htSheetData.Clone
                    ' Looping over a clone lets the loop assign into htSheetData; assigning into a
                    ' Hashtable while it is being enumerated directly makes the enumerator throw.
                    enmColumnNo = [Enum].Parse(GetType(frmREG161.LIST_COL_NO), entrySheet.Key)

                    Select Case enmColumnNo
                        Case LIST_COL_NO.STK_START_DT,
                             LIST_COL_NO.STK_END_DT,
                             LIST_COL_NO.DISPOSE_DT
                            If eshList(enmColumnNo, intRowNo).Value Is Nothing Then
                                ' Date keys hold ready SQL text, either the null literal or a
                                ' formatted date, because P_fncInsert and P_fncUpdate append them
                                ' without further quoting.
                                htSheetData(entrySheet.Key) = UtilString.ToSql(Nothing)
                            Else
                                htSheetData(entrySheet.Key) = UtilDate.ToSql(eshList(enmColumnNo, intRowNo).Value, SqlDateMember.Normal)
                            End If

                        Case LIST_COL_NO.EQUIPMENT_ID
                            htSheetData(entrySheet.Key) = UtilNumber.ToInt(eshList(enmColumnNo, intRowNo).Value)

                        Case LIST_COL_NO.EQ_STK_NO
                            ' EQ_STK_NO comes from Tag, not from the cell, so a new row gets an
                            ' empty key whatever its cell shows, and that empty key later selects
                            ' the insert.
                            If eshList.Rows(intRowNo).Tag Is Nothing Then
                                htSheetData(entrySheet.Key) = String.Empty
                            Else
                                htSheetData(entrySheet.Key) = eshList.Rows(intRowNo).Tag.ToString
                            End If

                        Case LIST_COL_NO.STATUS
                            ' For new rows STATUS is derived: 0 when a place code is set and -1
                            ' when none is. Stored rows keep the STATUS text they were loaded
                            ' with.
                            If String.IsNullOrEmpty(eshList.Rows(intRowNo).Tag) Then
                                If Not eshList(LIST_COL_NO.STK_PLACE_CD, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                                    htSheetData(entrySheet.Key) = 0
                                ElseIf eshList(LIST_COL_NO.STK_PLACE_CD, intRowNo).Text.CompareTo(String.Empty) = 0 Then
                                    htSheetData(entrySheet.Key) = -1
                                End If
                            Else
                                htSheetData(entrySheet.Key) = eshList(enmColumnNo, intRowNo).Text
                            End If

                        Case Else
                            htSheetData(entrySheet.Key) = eshList(enmColumnNo, intRowNo).Text
                    End Select
                Next

                Select Case True
                    '削除行
                    Case UtilNumber.ToInt(htSheetData(frmREG161.LIST_COL_NO.DEL_FLG.ToString).ToString) = 1
                        ' Order matters here. The deletion flag is tested first, so a stored row
                        ' flagged for deletion is deleted, never updated. A row reaching the
                        ' insert case has an empty key, which only a new row has. A False from any
                        ' helper leaves the function with its default value, False.
                        If Not P_fncDelete(htSheetData) Then Exit Function
                    '新規行
                    Case htSheetData(frmREG161.LIST_COL_NO.EQ_STK_NO.ToString).ToString.CompareTo(String.Empty) = 0
                        If Not P_fncInsert(htSheetData) Then Exit Function
                    '更新行
                    Case Else
                        If Not P_fncUpdate(htSheetData) Then Exit Function
                End Select
            Next
            Return True

        Catch
            Throw
        End Try

    End Function

    '''------------------------------------------------------------------------------------------
    ''' <summary>
    '''     備品台帳管理テーブルよりレコードを削除する
    ''' </summary>
    ''' <returns>
    ''' <para>TRUE:成功 FALSE:失敗</para>
    ''' <para></para></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    '''     Create 2011/12/09
    ''' </history>
    '''------------------------------------------------------------------------------------------
    Private Function P_fncDelete(ht As Hashtable) As Boolean
        Try
            Dim strSQL As New System.Text.StringBuilder


            ' The item is removed outright from BDT161, BDT162 and BDT163, each matched on the
            ' same EQ_STK_NO, inside the caller's transaction.
            strSQL.Append(vbCrLf).Append("DELETE FROM BDT161")
            strSQL.Append(vbCrLf).Append("WHERE BDT161.EQ_STK_NO = ").Append(UtilString.ToSql(ht(frmREG161.LIST_COL_NO.EQ_STK_NO.ToString).ToString))

            G_objDbClient.ExecuteNonQuery(strSQL.ToString)
            strSQL.Remove(0, strSQL.Length)

            strSQL.Append(vbCrLf).Append("DELETE FROM BDT162")
            strSQL.Append(vbCrLf).Append("WHERE BDT162.EQ_STK_NO    = ").Append(UtilString.ToSql(ht(frmREG161.LIST_COL_NO.EQ_STK_NO.ToString).ToString))

            G_objDbClient.ExecuteNonQuery(strSQL.ToString)
            strSQL.Remove(0, strSQL.Length)

            strSQL.Append(vbCrLf).Append("DELETE FROM BDT163")
            strSQL.Append(vbCrLf).Append("WHERE BDT163.EQ_STK_NO    = ").Append(UtilString.ToSql(ht(frmREG161.LIST_COL_NO.EQ_STK_NO.ToString).ToString))

            G_objDbClient.ExecuteNonQuery(strSQL.ToString)

            Return True

        Catch
            Throw
        End Try
    End Function

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    備品管理テーブルにレコードを追加する
    ''' </summary>
    ''' <returns>
    ''' <para>TRUE:成功 FALSE:失敗</para>
    ''' <para></para></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2011/12/09
    '''     Update 2013/08/14 最大使用回数追加
    ''' </history>
    '''-------------------------------------------------------------------
    Private Function P_fncInsert(ht As Hashtable) As Boolean
        Try
            Dim strSQL As New System.Text.StringBuilder
            Dim strNewEON As String

            ' A new number is drawn for each inserted row, and the same number keys the BDT161
            ' row, the BDT162 row and the optional BDT163 row written below.
            strNewEON = P_fncGetEqNo()

            strSQL.Remove(0, strSQL.Length)
            strSQL.Append(vbCrLf).Append("INSERT INTO BDT161")
            strSQL.Append(vbCrLf).Append("( ")
            strSQL.Append(vbCrLf).Append("     [EQ_STK_NO]")
            strSQL.Append(vbCrLf).Append("    ,[DEL_FLG]")
            strSQL.Append(vbCrLf).Append("    ,[DEL_DT]")
            strSQL.Append(vbCrLf).Append("    ,[UPDT_DT]")
            strSQL.Append(vbCrLf).Append("    ,[UPDT_USER]")
            strSQL.Append(vbCrLf).Append("    ,[ISRT_DT]")
            strSQL.Append(vbCrLf).Append("    ,[ISRT_USER]")
            strSQL.Append(vbCrLf).Append("    ,[ORD_NO1]")
            strSQL.Append(vbCrLf).Append("    ,[ORD_NO2]")
            strSQL.Append(vbCrLf).Append("    ,[CUST_CD]")
            strSQL.Append(vbCrLf).Append("    ,[CUST_NM]")
            strSQL.Append(vbCrLf).Append("    ,[FORMAL_NM1]")
            strSQL.Append(vbCrLf).Append("    ,[FORMAL_NM2]")
            strSQL.Append(vbCrLf).Append("    ,[FORMAL_NM3]")
            strSQL.Append(vbCrLf).Append("    ,[STAFF_CD]")
            strSQL.Append(vbCrLf).Append("    ,[STAFF_NM]")
            strSQL.Append(vbCrLf).Append("    ,[STK_START_DT]")
            strSQL.Append(vbCrLf).Append("    ,[STK_END_DT]")
            strSQL.Append(vbCrLf).Append("    ,[STK_PLACE_CD]")
            strSQL.Append(vbCrLf).Append("    ,[STK_REQ_FLG]")
            strSQL.Append(vbCrLf).Append("    ,[STK_RANK]")
            strSQL.Append(vbCrLf).Append("    ,[DISPOSE_DT]")
            strSQL.Append(vbCrLf).Append("    ,[DISPOSER_CD]")
            strSQL.Append(vbCrLf).Append("    ,[DISPOSER_NM]")
            strSQL.Append(vbCrLf).Append("    ,[MAX_USE_TIMES]")
            strSQL.Append(vbCrLf).Append("    ,[USE_TIMES]")
            strSQL.Append(vbCrLf).Append("    ,[STATUS]")
            strSQL.Append(vbCrLf).Append("    ,[MEMO]")
            strSQL.Append(vbCrLf).Append(")")
            strSQL.Append(vbCrLf).Append("VALUES")
            strSQL.Append(vbCrLf).Append("( ")
            strSQL.Append(vbCrLf).Append("     ").Append(UtilString.ToSql(strNewEON))
            ' Fields this screen does not edit are written as fixed values: flags and counters 0,
            ' order and customer fields NULL, and both timestamps from the database's NOW().
            strSQL.Append(vbCrLf).Append("    ,0")                              'DEL_FLG
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'DEL_DT
            strSQL.Append(vbCrLf).Append("    ,NOW()")                          'UPDT_DT
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd)) 'UPDT_USER
            strSQL.Append(vbCrLf).Append("    ,NOW()")                          'ISRT_DT
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd)) 'ISRT_USER
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'ORD_NO1
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'ORD_NO2
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'CUST_CD
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'CUST_NM
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'FORMAL_NM1
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'FORMAL_NM2
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'FORMAL_NM3
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.STAFF_CD.ToString)))) 'STAFF_CD
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.STAFF_NM.ToString)))) 'STAFF_NM
            ' The storage dates and the disposal date are appended as the SQL text prepared by
            ' P_fncSheetToDb, which may be the null literal.
            strSQL.Append(vbCrLf).Append("    ,").Append(ht(frmREG161.LIST_COL_NO.STK_START_DT.ToString))      'STK_START_DT
            strSQL.Append(vbCrLf).Append("    ,").Append(ht(frmREG161.LIST_COL_NO.STK_END_DT.ToString))        'STK_END_DT
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.STK_PLACE_CD.ToString)))) 'STK_PLACE_CD
            strSQL.Append(vbCrLf).Append("    ,0")                              'STK_REQ_FLG
            strSQL.Append(vbCrLf).Append("    ,0")                              'STK_RANK
            strSQL.Append(vbCrLf).Append("    ,").Append(ht(frmREG161.LIST_COL_NO.DISPOSE_DT.ToString))        'DISPOSE_DT
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.DISPOSER_CD.ToString)))) 'DISPOSER_CD
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.DISPOSER_NM.ToString)))) 'DISPOSER_NM
            strSQL.Append(vbCrLf).Append("    ,0")                              'MAX_USE_TIMES
            strSQL.Append(vbCrLf).Append("    ,0")                              'USE_TIMES
            ' STATUS is the 0 or -1 that P_fncSheetToDb chose for new rows.
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilNumber.ToInt(ht(frmREG161.LIST_COL_NO.STATUS.ToString)))                              'STATUS
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.MEMO.ToString))))                                             'MEMO
            strSQL.Append(vbCrLf).Append(")")

            G_objDbClient.ExecuteNonQuery(strSQL.ToString)

            'BDT162
            strSQL.Remove(0, strSQL.Length)
            strSQL.Append(vbCrLf).Append("INSERT INTO BDT162")
            strSQL.Append(vbCrLf).Append("( ")
            strSQL.Append(vbCrLf).Append("     [EQ_STK_NO]")
            strSQL.Append(vbCrLf).Append("    ,[EQ_DETAIL_NO]")
            strSQL.Append(vbCrLf).Append("    ,[UPDT_DT]")
            strSQL.Append(vbCrLf).Append("    ,[UPDT_USER]")
            strSQL.Append(vbCrLf).Append("    ,[ISRT_DT]")
            strSQL.Append(vbCrLf).Append("    ,[ISRT_USER]")
            strSQL.Append(vbCrLf).Append("    ,[STK_KIND_CD]")
            strSQL.Append(vbCrLf).Append("    ,[STK_MEDIA_CD]")
            strSQL.Append(vbCrLf).Append("    ,[EQUIPMENT_ID]")
            strSQL.Append(vbCrLf).Append("    ,[EQ_CLASS_CD]")
            strSQL.Append(vbCrLf).Append("    ,[EQUIPMENT_NM]")
            strSQL.Append(vbCrLf).Append("    ,[MODEL_NO]")
            strSQL.Append(vbCrLf).Append("    ,[DETAIL_MEMO]")
            strSQL.Append(vbCrLf).Append(")")
            strSQL.Append(vbCrLf).Append("VALUES")
            strSQL.Append(vbCrLf).Append("( ")
            strSQL.Append(vbCrLf).Append("     ").Append(UtilString.ToSql(strNewEON))
            ' Each new item gets exactly one detail line, number 1, which P_fncUpdate later
            ' targets.
            strSQL.Append(vbCrLf).Append("    ,1")                              'EQ_DETAIL_NO
            strSQL.Append(vbCrLf).Append("    ,NOW()")                          'UPDT_DT
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd)) 'UPDT_USER
            strSQL.Append(vbCrLf).Append("    ,NOW()")                          'ISRT_DT
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd)) 'ISRT_USER
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'STK_KIND_CD
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'STK_MEDIA_CD
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilNumber.ToInt(ht(frmREG161.LIST_COL_NO.EQUIPMENT_ID.ToString)))       'EQUIPMENT_ID
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.EQ_CLASS_CD.ToString))))    'EQ_CLASS_CD
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.EQUIPMENT_NM.ToString))))   'EQUIPMENT_NM
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.MODEL_NO.ToString))))       'MODEL_NO
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.DETAIL_MEMO.ToString))))       'DETAIL_MEMO
            strSQL.Append(vbCrLf).Append(")")

            G_objDbClient.ExecuteNonQuery(strSQL.ToString)

            ' Without a place, no movement record is written and the insert ends after the detail
            ' line.
            If ht(frmREG161.LIST_COL_NO.STK_PLACE_CD.ToString).ToString.CompareTo(String.Empty) = 0 Then
                Return True
            End If
            'BDT163
            strSQL.Remove(0, strSQL.Length)
            strSQL.Append(vbCrLf).Append("INSERT INTO BDT163")
            strSQL.Append(vbCrLf).Append("( ")
            strSQL.Append(vbCrLf).Append("     [EQ_STK_NO]")
            strSQL.Append(vbCrLf).Append("    ,[IO_DETAIL_NO]")
            strSQL.Append(vbCrLf).Append("    ,[UPDT_DT]")
            strSQL.Append(vbCrLf).Append("    ,[UPDT_USER]")
            strSQL.Append(vbCrLf).Append("    ,[ISRT_DT]")
            strSQL.Append(vbCrLf).Append("    ,[ISRT_USER]")
            strSQL.Append(vbCrLf).Append("    ,[PLATE_IO_ID]")
            strSQL.Append(vbCrLf).Append("    ,[PLATE_IO_DT]")
            strSQL.Append(vbCrLf).Append("    ,[STAFF_CD]")
            strSQL.Append(vbCrLf).Append("    ,[STAFF_NM]")
            strSQL.Append(vbCrLf).Append("    ,[PLACE_CD]")
            strSQL.Append(vbCrLf).Append("    ,[OUT_PURP]")
            strSQL.Append(vbCrLf).Append("    ,[ORD_NO1]")
            strSQL.Append(vbCrLf).Append("    ,[ORD_NO2]")
            strSQL.Append(vbCrLf).Append("    ,[RETURN_PLN_DT]")
            strSQL.Append(vbCrLf).Append("    ,[EQ_IO_MEMO]")
            strSQL.Append(vbCrLf).Append(")")
            strSQL.Append(vbCrLf).Append("VALUES")
            strSQL.Append(vbCrLf).Append("( ")
            strSQL.Append(vbCrLf).Append("     ").Append(UtilString.ToSql(strNewEON))
            ' With a place, a first movement record is written with IO_DETAIL_NO 1 and PLATE_IO_ID
            ' 0. It is dated from the database's current date and credited to the signed-in user,
            ' not to the row's staff.
            strSQL.Append(vbCrLf).Append("    ,1")                              'IO_DETAIL_NO
            strSQL.Append(vbCrLf).Append("    ,NOW()")                          'UPDT_DT
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd)) 'UPDT_USER
            strSQL.Append(vbCrLf).Append("    ,NOW()")                          'ISRT_DT
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd)) 'ISRT_USER
            strSQL.Append(vbCrLf).Append("    ,0")                              'PLATE_IO_ID
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilDate.ToSql(G_objDbClient.Sysdate, SqlDateMember.Normal))      'PLATE_IO_DT
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd)) 'STAFF_CD
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserNm)) 'STAFF_NM
            strSQL.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.STK_PLACE_CD.ToString)))) 'PLACE_CD
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'OUT_PURP
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'ORD_NO1
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'ORD_NO2
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'RETURN_PLN_DT
            strSQL.Append(vbCrLf).Append("    ,NULL")                           'EQ_IO_MEMO
            strSQL.Append(vbCrLf).Append(")")

            G_objDbClient.ExecuteNonQuery(strSQL.ToString)


            Return True

        Catch
            Throw
        End Try
    End Function

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    備品台帳管理テーブルのレコードを更新する
    ''' </summary>
    ''' <returns>
    ''' <para>TRUE:成功 FALSE:失敗</para>
    ''' <para></para></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2011/12/09
    '''     Update 2013/08/07
    '''         カラム忘れに対応
    '''</history>
    '''-------------------------------------------------------------------
    Private Function P_fncUpdate(ht As Hashtable) As Boolean
        Try
            Dim strSQL As New System.Text.StringBuilder

            strSQL = New System.Text.StringBuilder
            ' Only the editable ledger fields and the first detail line are updated. STATUS, the
            ' movement records and the insert timestamps keep their stored values.
            strSQL.Append(vbCrLf).Append("UPDATE  BDT161 ")
            strSQL.Append(vbCrLf).Append("SET     [UPDT_DT]      = NOW() ")
            strSQL.Append(vbCrLf).Append("       ,[UPDT_USER]    = ").Append(UtilString.ToSql(G_stcUserInfo.strUserCd))
            strSQL.Append(vbCrLf).Append("       ,[STAFF_CD]     = ").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.STAFF_CD.ToString))))
            strSQL.Append(vbCrLf).Append("       ,[STAFF_NM]     = ").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.STAFF_NM.ToString))))
            strSQL.Append(vbCrLf).Append("       ,[STK_START_DT] = ").Append(ht(frmREG161.LIST_COL_NO.STK_START_DT.ToString))
            strSQL.Append(vbCrLf).Append("       ,[STK_END_DT]   = ").Append(ht(frmREG161.LIST_COL_NO.STK_END_DT.ToString))
            strSQL.Append(vbCrLf).Append("       ,[STK_PLACE_CD] = ").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.STK_PLACE_CD.ToString))))
            strSQL.Append(vbCrLf).Append("       ,[DISPOSE_DT]   = ").Append(ht(frmREG161.LIST_COL_NO.DISPOSE_DT.ToString))
            strSQL.Append(vbCrLf).Append("       ,[DISPOSER_CD]  = ").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.DISPOSER_CD.ToString))))
            strSQL.Append(vbCrLf).Append("       ,[DISPOSER_NM]  = ").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.DISPOSER_NM.ToString))))
            strSQL.Append(vbCrLf).Append("       ,[MEMO]         = ").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.MEMO.ToString))))
            strSQL.Append(vbCrLf).Append("WHERE    [EQ_STK_NO]    = ").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.EQ_STK_NO.ToString))))

            G_objDbClient.ExecuteNonQuery(strSQL.ToString)

            'BDT162
            strSQL.Remove(0, strSQL.Length)
            strSQL.Append(vbCrLf).Append("UPDATE  BDT162 ")
            strSQL.Append(vbCrLf).Append("SET     [UPDT_DT]      = NOW() ")
            strSQL.Append(vbCrLf).Append("       ,[UPDT_USER]    = ").Append(UtilString.ToSql(G_stcUserInfo.strUserCd))
            ' EQUIPMENT_ID is written as a bare integer, and the other values as quoted SQL
            ' strings.
            strSQL.Append(vbCrLf).Append("       ,[EQUIPMENT_ID] = ").Append(UtilNumber.ToInt(ht(frmREG161.LIST_COL_NO.EQUIPMENT_ID.ToString)))
            strSQL.Append(vbCrLf).Append("       ,[EQ_CLASS_CD]  = ").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.EQ_CLASS_CD.ToString))))
            strSQL.Append(vbCrLf).Append("       ,[EQUIPMENT_NM] = ").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.EQUIPMENT_NM.ToString))))
            strSQL.Append(vbCrLf).Append("       ,[MODEL_NO]     = ").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.MODEL_NO.ToString))))
            strSQL.Append(vbCrLf).Append("       ,[DETAIL_MEMO]  = ").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.DETAIL_MEMO.ToString))))
            strSQL.Append(vbCrLf).Append("WHERE    [EQ_STK_NO]    = ").Append(UtilString.ToSql(CStr(ht(frmREG161.LIST_COL_NO.EQ_STK_NO.ToString))))
            strSQL.Append(vbCrLf).Append("  AND    [EQ_DETAIL_NO] = 1")

            G_objDbClient.ExecuteNonQuery(strSQL.ToString)

            Return True

        Catch
            Throw
        End Try
    End Function

    '''------------------------------------------------------------------------------------------
    ''' <summary>
    '''     次の備品管理番号を採番する
    ''' </summary>
    ''' <returns>
    ''' <para>次備品管理番号</para>
    ''' <para></para></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    '''     Create 2011/12/09
    ''' </history>
    '''------------------------------------------------------------------------------------------
    Private Function P_fncGetEqNo() As String
        Dim strNewEON As String = String.Empty

        Try
            Dim strSQL As System.Text.StringBuilder
            Dim strSubCd As String
            Dim strEqNoPrefix As String
            Dim intStartNo As Integer
            Dim intNumberDigit As Integer
            Dim lngNewEqNo As Long

            Dim intSettleYear As Integer
            Dim datSysdate As Date

            Dim drEqNo As System.Data.Common.DbDataReader

            ' The SAT002.CRNT_NO setting chooses the prefix: 0 gives the two-digit year of the
            ' database date, and anything else gives the last two digits of the year from
            ' G_fncGetSettleYear. The NUMBER_DIGIT setting for BDT161 sets the total width of the
            ' number.
            intStartNo = UtilNumber.ToInt(G_fncGetSystemConfig("SAT002.CRNT_NO", "*", 1))
            intNumberDigit = UtilNumber.ToInt(G_fncGetSystemConfig("NUMBER_DIGIT", "BDT161", 1))
            If intStartNo = 0 Then
                datSysdate = G_objDbClient.Sysdate()
                strEqNoPrefix = datSysdate.ToString("yy")
            Else
                datSysdate = G_objDbClient.Sysdate()
                intSettleYear = G_fncGetSettleYear(datSysdate, 0)
                ' Formatting with 0000 and taking Substring(2, 2) keeps the last two digits of a
                ' four-digit year.
                strEqNoPrefix = intSettleYear.ToString("0000").Substring(2, 2)

            End If
            ' Each prefix has its own counter row in SAT002, keyed by CODE BDT161 and a SUB_CD of
            ' the prefix followed by 000.
            strSubCd = strEqNoPrefix & "000"

            strSQL = New System.Text.StringBuilder
            strSQL.Append(" SELECT  COUNT(CODE) AS CNT ")
            strSQL.Append(" FROM	SAT002 ")
            strSQL.Append(" WHERE	CODE   = 'BDT161' ")
            strSQL.Append(" AND		SUB_CD = ").Append(UtilString.ToSql(strSubCd))

            drEqNo = G_objDbClient.ExecuteReader(strSQL.ToString)
            Using drEqNo
                If drEqNo.Read Then
                    ' intStartNo is reused here to hold the count of counter rows found for this
                    ' prefix.
                    intStartNo = UtilNumber.ToInt(drEqNo.Item("CNT"))
                End If
            End Using

            '対象がない場合
            If intStartNo = 0 Then
                ' A counter is created when the prefix has none yet. With prefix 05 and width 6,
                ' the padded parts are 0000, 0001 and 9999, so after conversion to Long, which
                ' drops the leading zero, CRNT_NO is 50000, START_NO 50001 and END_NO 59999. A
                ' width below 2 makes PadLeft throw.
                strSQL = New System.Text.StringBuilder
                strSQL.Append(" INSERT INTO	SAT002 ")
                strSQL.Append(" ( ")
                strSQL.Append("     [CODE] ")
                strSQL.Append("    ,[SUB_CD] ")
                strSQL.Append("    ,[CRNT_NO] ")
                strSQL.Append("    ,[START_NO] ")
                strSQL.Append("    ,[END_NO] ")
                strSQL.Append(" ) ")
                strSQL.Append(" VALUES ")
                strSQL.Append(" ( ")
                strSQL.Append("     'BDT161' ")
                strSQL.Append("    ,").Append(UtilString.ToSql(strSubCd))
                strSQL.Append("    ,").Append(UtilNumber.ToLong(strEqNoPrefix & "0".PadLeft(intNumberDigit - 2, "0"c)).ToString)
                strSQL.Append("    ,").Append(UtilNumber.ToLong(strEqNoPrefix & "1".PadLeft(intNumberDigit - 2, "0"c)).ToString)
                strSQL.Append("    ,").Append(UtilNumber.ToLong(strEqNoPrefix & "9".PadLeft(intNumberDigit - 2, "9"c)).ToString)
                strSQL.Append(" ) ")

                G_objDbClient.ExecuteNonQuery(strSQL.ToString)

            End If

            lngNewEqNo = 0
            strSQL = New System.Text.StringBuilder
            strSQL.Append(" SELECT  CRNT_NO ")
            strSQL.Append("        ,START_NO ")
            strSQL.Append("        ,END_NO ")
            strSQL.Append(" FROM    SAT002 ")
            strSQL.Append(" WHERE	CODE   = 'BDT161' ")
            strSQL.Append(" AND		SUB_CD = ").Append(UtilString.ToSql(strSubCd))

            drEqNo = G_objDbClient.ExecuteReader(strSQL.ToString)

            Using drEqNo
                If drEqNo.Read Then
                    ' The next number is CRNT_NO plus one, and once CRNT_NO has reached END_NO the
                    ' counter wraps back to START_NO. In the example above, 50000 gives 50001, and
                    ' 59999 gives 50001 again.
                    If UtilNumber.ToLong(drEqNo.Item("CRNT_NO")) >= UtilNumber.ToLong(drEqNo.Item("END_NO")) Then
                        lngNewEqNo = UtilNumber.ToLong(drEqNo.Item("START_NO"))
                    Else
                        lngNewEqNo = UtilNumber.ToLong(drEqNo.Item("CRNT_NO")) + 1
                    End If
                End If
            End Using

            strSQL = New System.Text.StringBuilder
            strSQL.Append(" UPDATE  SAT002 ")
            ' The counter is written back at once. Called from the save, this runs inside the open
            ' transaction, so a rollback also undoes the counter change.
            strSQL.Append("	SET		[CRNT_NO] = ").Append(lngNewEqNo)
            strSQL.Append(" WHERE	[CODE]    = 'BDT161' ")
            strSQL.Append(" AND		[SUB_CD]  = ").Append(UtilString.ToSql(strSubCd))
            G_objDbClient.ExecuteNonQuery(strSQL.ToString)

            ' A zero pattern as wide as NUMBER_DIGIT puts back the leading zeros, so 50001 with
            ' width 6 becomes 050001.
            strNewEON = lngNewEqNo.ToString("0".PadLeft(intNumberDigit, "0"c))

        Catch
            Throw
        End Try

        Return strNewEON
    End Function

    '''-------------------------------------------------------------------
    ''' <summary>
    '''    専用テーブル以外の名称からコードを返す
    ''' </summary>
    ''' <returns>コード
    ''' </returns>
    ''' <remarks></remarks>
    ''' <history>
    '''     Create 2011/12/09
    ''' </history>
    '''-------------------------------------------------------------------
    Private Function P_fncGetNameToCode(enmMstNo As modBaseConstant.MASTER_NO, strName As String, Optional strWhere As String = "") As String
        Dim strCode As String = String.Empty
        Try
            Dim stcMstInfo As MasterInfo
            Dim strSQL As System.Text.StringBuilder
            Dim DbDr As System.Data.Common.DbDataReader

            ' G_fncGetMasterInfo supplies the table name and the code and name column names of the
            ' given master. The query matches the name exactly, and the code of the first row read
            ' is returned, or an empty string when nothing matches.
            stcMstInfo = G_fncGetMasterInfo(enmMstNo)

            strSQL = New System.Text.StringBuilder
            strSQL.Append(vbCrLf).Append("SELECT")
            strSQL.Append(vbCrLf).Append("       ").Append(stcMstInfo.strCodeColNm & " AS CODE ")
            strSQL.Append(vbCrLf).Append("FROM ").Append(stcMstInfo.strTableNm)
            strSQL.Append(vbCrLf).Append("WHERE ").Append(stcMstInfo.strNameColNm).Append(" = ").Append(UtilString.ToSql(strName))

            ' strWhere is appended as raw SQL after AND, as btnReg_Click does with its KIND_ID
            ' filter.
            If Not strWhere.CompareTo(String.Empty) = 0 Then strSQL.Append(vbCrLf).Append("  AND ").Append(strWhere)

            DbDr = G_objDbClient.ExecuteReader(strSQL.ToString)

            Using DbDr
                If DbDr.Read() Then
                    strCode = DbDr("CODE").ToString
                End If
            End Using
        Catch
            Throw
        End Try

        Return strCode
    End Function

#End Region

End Class
