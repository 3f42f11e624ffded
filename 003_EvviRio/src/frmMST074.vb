' Maintains a two-level classification master held in table BMT074 through an editable grid of
' code/name pairs plus a memo column. Loading builds a SELECT, fills the grid and pads it to at
' least 50 rows. Leaving a code or name cell zero-pads the code, or copies and spreads names
' between rows that share the same code prefix. Saving checks required cells, code lengths, name
' agreement per prefix and duplicates, then in one transaction deletes every table row and inserts
' one row per grid line that has a level-1 code. P_strNoTmp holds a snapshot of the entered cell
' so unchanged cells are skipped, and P_blnChangeFlg records unsaved edits, which closing and
' redisplaying ask about before they discard them.
Option Strict Off
Option Explicit On

Imports System.Text
Imports TORVAVIK.Common.Utility
Imports GrapeCity.Win.ElTabelle
Imports TORVAVIK.Win.Controls

Partial Public Class frmMST074

    '------------------------------------------------------------------------------
    '// 機能：備品分類マスタ メンテナンス
    '------------------------------------------------------------------------------

#Region "定数定義=========================================================="
    '<summary>リスト用定数</summary>
    Private Enum LIST_COL_NO As Integer
        ''' <summary>
        ''' Grid column indexes: even columns hold codes and the next odd column holds that level's
        ''' name, so CLASS1_CD is 0, CLASS1_NM is 1, the level-2 pair sits at 2 and 3, and MEMO is
        ''' 4. MAX_ROW is not a column but the minimum row count.
        ''' </summary>
        CLASS1_CD            '分類１コード列
        CLASS1_NM            '分類１名称列
        MEMO = 4           '備考列
        MAX_ROW = 50        '最大行数
    End Enum
#End Region

#Region "変数定義=========================================================="
    ''' <summary>
    ''' Number of classification levels. It is also used as a column index and a length:
    ''' P_fncGetClassCd walks code columns 0 To D_COUNT step 2 (columns 0 and 2) and stops at column
    ''' 2 by default. btnReg_Click requires each code to be D_COUNT + 1 = 3 bytes, which matches the
    ''' code editor's MaxLength of 3.
    ''' </summary>
    Private Const D_COUNT As Integer = 2
#End Region

#Region "イベント(Load)処理=================================================="
    Private Sub frmMST074_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Asks only when edits are unsaved. DefaultButton2 makes No the default, and any
            ' answer other than Yes cancels the close. btnClose_Click also passes through here,
            ' since it only calls Close.
            If P_blnChangeFlg = True Then
                If G_fncMsgBox("保存されていません。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            MsgBox(Me.Text & "でエラーが発生しました。" & vbNewLine & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    Private Sub frmMST074_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Double-clicking a row header duplicates that row below it; see
            ' eshListRowHeaders_HeadersClick.
            AddHandler Me.eshList.RowHeaders.HeaderDoubleClick, AddressOf eshListRowHeaders_HeadersClick
            ' Formatting and loading both touch many cells, so painting is suspended here and
            ' restored in Finally even when either step throws.
            Me.eshList.Redraw = False
            P_fncSheetFormat(Me.eshList)
            P_fncDisp(Me.eshList)
        Catch ex As Exception
            MsgBox(Me.Text & "でエラーが発生しました。" & vbNewLine & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            Me.eshList.Redraw = True
        End Try
    End Sub
#End Region

#Region "イベント（値変更）処理=============================================="
    Private Sub eshList_EnteredCell(ByVal sender As Object, ByVal e As EventArgs) Handles eshList.EnteredCell
        Try
            ' Snapshot of the cell's text and value on entry. eshList_LeaveCell compares against
            ' it, so a cell left unchanged gets no padding, no name propagation and no dirty flag.
            P_strNoTmp = Me.eshList.ActiveCell.Text & Me.eshList.ActiveCell.Value
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                        "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    Private Sub eshList_LeaveCell(ByVal sender As Object, ByVal e As LeaveCellEventArgs) Handles eshList.LeaveCell
        Dim intNowColNum As Integer
        Dim intNowRowNum As Integer
        Dim strNowRowClassCd As String = ""
        Dim strNextRowClassCd As String = ""
        Dim i As Integer
        Dim j As Integer

        Try
            ' Unchanged cell, so nothing to do. Because of this early exit, P_blnChangeFlg is set
            ' only further down, after propagation.
            If P_strNoTmp.CompareTo(Me.eshList.ActiveCell.Text & Me.eshList.ActiveCell.Value) = 0 Then
                Exit Sub
            End If

            intNowColNum = Me.eshList.ActivePosition.Column
            intNowRowNum = Me.eshList.ActivePosition.Row

            strNowRowClassCd = ""
            strNextRowClassCd = ""

            Me.Cursor = Cursors.WaitCursor
            '入力された値を設定
            Me.eshList.Item(intNowColNum, intNowRowNum).Value = Me.eshList.ActiveCell.Value
            ' Even columns left of MEMO are code columns (0 and 2). Codes are left-padded with
            ' zeros to the editor's MaxLength, so typing 5 into a code cell becomes 005, which is
            ' what the 3-byte length check at save expects.
            If intNowColNum < LIST_COL_NO.MEMO AndAlso intNowColNum Mod 2 = 0 Then
                If eshList.ActiveCell.Text <> "" Then
                    Me.eshList.ActiveCell.Text = Me.eshList.ActiveCell.Text.PadLeft(DirectCast(Me.eshList.ActiveCell.Editor, GrapeCity.Win.ElTabelle.Editors.TextEditor).MaxLength, "0"c)
                    Me.eshList.Item(intNowColNum, intNowRowNum).Text = Me.eshList.ActiveCell.Text
                End If
                '---------------------------------------------------------------------------------
                '同じコードの値とその手前の値が同じなら手前の行の表示名を表示
                '---------------------------------------------------------------------------------
                strNowRowClassCd = P_fncGetClassCd(intNowRowNum, intNowColNum)
                ' The prefix is every code up to this column. It is empty when any code to its
                ' left is blank, for example a level-2 code typed with no level-1 code, and then
                ' no name can be looked up.
                If strNowRowClassCd = "" Then
                    Exit Sub
                End If
                ' Finds the first other row whose code prefix up to this column matches and whose
                ' name for this level is filled, and copies that name into this row. For example,
                ' entering 001 in column 0 when another row already has 001 with a name fills this
                ' row's column 1 with that name. Entering 002 in column 2 compares the joined
                ' prefix 001002.
                For i = 0 To Me.eshList.MaxRows - 1
                    If i <> intNowRowNum Then
                        ' Rows without a level-1 code are skipped, since they cannot share a
                        ' prefix.
                        If Me.eshList.Item(LIST_COL_NO.CLASS1_CD, i).Text <> "" Then
                            strNextRowClassCd = P_fncGetClassCd(i, intNowColNum)
                            ' A row with a blank level up to here has no name to give.
                            If strNextRowClassCd = "" Then
                                Continue For
                            End If
                            If strNowRowClassCd = strNextRowClassCd AndAlso _
                               Me.eshList.Item(intNowColNum + 1, i).Text <> "" Then
                                Me.eshList.Item(intNowColNum + 1, intNowRowNum).Text = Me.eshList.Item(intNowColNum + 1, i).Text
                                Exit For
                            End If
                        End If
                    End If
                Next i
            End If
            ' Odd columns left of MEMO are name columns (1 and 3). A name edit is pushed to every
            ' other row with the same code prefix up to the code column on its left. This keeps
            ' each level's name identical across rows, as the save check in btnReg_Click requires.
            If intNowColNum < LIST_COL_NO.MEMO AndAlso intNowColNum Mod 2 <> 0 Then
                If Me.eshList.Item(intNowColNum - 1, intNowRowNum).Text <> "" Then
                    strNowRowClassCd = P_fncGetClassCd(intNowRowNum, intNowColNum - 1)
                    ' This row has no complete prefix, so there is no group to update.
                    If strNowRowClassCd = "" Then
                        Exit Sub
                    End If
                    For j = 0 To Me.eshList.MaxRows - 1
                        If j <> intNowRowNum Then
                            If Me.eshList.Item(LIST_COL_NO.CLASS1_CD, j).Text <> "" Then
                                strNextRowClassCd = P_fncGetClassCd(j, intNowColNum - 1)
                                If strNextRowClassCd = "" Then
                                    Continue For
                                End If
                                ' Unlike the code branch, this does not stop at the first match:
                                ' every row of the group receives the new text, even when it is
                                ' blank.
                                If strNowRowClassCd = strNextRowClassCd Then
                                    Me.eshList.Item(intNowColNum, j).Text = Me.eshList.Item(intNowColNum, intNowRowNum).Text
                                End If
                            End If
                        End If
                    Next j
                End If
            End If
            ' Reached only when the cell really changed and no early exit was taken.
            P_blnChangeFlg = True
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                        "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            ' The early Exit Sub paths inside Try still pass through Finally, so the wait cursor
            ' is always reset.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub eshList_ValueChanged(ByVal sender As Object, ByVal e As ValueChangedEventArgs) Handles eshList.ValueChanged
        Try
            ' Any value change marks the form dirty, including changes made by the code itself.
            ' P_fncDisp clears the flag after it finishes loading.
            P_blnChangeFlg = True
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                        "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "イベント（ボタンクリック）処理=============================================="
    ''' <summary>再表示ボタンクリック時の処理</summary>
    Private Sub btnDisplay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDisplay.Click
        Try
            ' Reloading discards edits, so the same Yes/No prompt used on closing guards it.
            If P_blnChangeFlg = True Then
                If G_fncMsgBox("保存されていません。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, My.Application.Info.Title) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If
            Me.eshList.Redraw = False
            P_fncDisp(Me.eshList)
        Catch ex As Exception
            MsgBox(Me.Text & "でエラーが発生しました。" & vbNewLine & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            Me.eshList.Redraw = True
        End Try
    End Sub

    ''' <summary>最終行で下キーを押されたときの行追加処理</summary>
    Private Sub eshList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles eshList.KeyDown
        Dim intNowRowNumber As Integer
        Dim intMaxRowNumber As Integer

        ' These reads happen before Try, so a failure here is not reported by this handler's
        ' message box.
        intNowRowNumber = CType(sender, SheetEx).ActivePosition.Row                 '現在選択中のセルのrow番号
        intMaxRowNumber = CType(sender, SheetEx).MaxRows - 1                        '最大row数

        Try
            ' A row is added only for Down on the last row, with the default edit type and no cell
            ' being edited. Each such press grows the grid by one row past its current end.
            If e.KeyCode = Keys.Down AndAlso CType(sender, SheetEx).EditType = EditType.Default AndAlso intNowRowNumber = intMaxRowNumber Then
                If Me.eshList.EditState = True Then
                    Exit Sub
                End If
                CType(sender, SheetEx).Redraw = False
                ' sender is typed Object and Option Strict is Off, so this MaxRows change is
                ' resolved late-bound at run time.
                sender.MaxRows += 1
                ' The new row gets the same hair border that P_fncDisp applies to the rest of the
                ' sheet.
                CType(sender, SheetEx).Rows(sender.MaxRows - 1).SetBorder(New BorderLine(G_stcUserInfo.objSheetLineColor, BorderLineStyle.Hair), Borders.All)
                P_blnChangeFlg = True
            End If
        Catch ex As Exception
            MsgBox(Me.Text & "でエラーが発生しました。" & vbNewLine & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            CType(sender, SheetEx).Redraw = True
        End Try
    End Sub

    '閉じるボタンの処理
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Try
            ' Close raises FormClosing, where the unsaved-changes prompt lives.
            Me.Close()
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                        "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    '登録ボタンクリック時の処理
    Private Sub btnReg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReg.Click
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim n As Integer
        Dim strNowClassCd As String = ""
        Dim strNowClassNm As String = ""
        Dim strNextClassCd As String = ""
        Dim strNextClassNm As String = ""
        Dim strRowClassChk As String = ""

        Try
            eshList.ClearSortString()
            ' Clears the shared status label before checking starts.
            G_fncSetStatusLabel("")

            '---------------------------------------------------------------------------------
            '必須入力チェック
            '---------------------------------------------------------------------------------
            For i = 0 To Me.eshList.MaxRows - 1
                ' A row takes part in the required check if any of the four code and name columns
                ' holds text. A fully blank row, or one with only a memo, is ignored.
                strRowClassChk = ""
                For j = 0 To LIST_COL_NO.MEMO - 1
                    strRowClassChk &= eshList.Item(j, i).Text
                Next j
                If strRowClassChk <> "" Then
                    ' All four of columns 0 to 3 must then pass G_fncSheetNeedCheck, so a row
                    ' cannot be saved with only level 1 filled. The first failing cell becomes
                    ' active and saving stops.
                    For k = 0 To LIST_COL_NO.MEMO - 1
                        If Not G_fncSheetNeedCheck(Me.eshList, Me.eshList.Item(k, i), Me.eshList.ColumnHeaders(k, 0).Value) Then
                            Me.eshList.ActivePosition = New Position(k, i)
                            Exit Sub
                        End If
                    Next k
                End If
            Next

            '--------------------------------------------------------------------------------
            '同時に登録する分類の対応チェック
            '--------------------------------------------------------------------------------
            For j = 0 To Me.eshList.MaxRows - 1
                ' Rows with a level-1 code are checked for each code column, k = 0 and 2.
                If Me.eshList.Item(LIST_COL_NO.CLASS1_CD, j).Text <> "" Then
                    For k = 0 To LIST_COL_NO.MEMO - 1
                        If k Mod 2 = 0 Then
                            ' LenB counts bytes, and each code must be exactly D_COUNT + 1 = 3.
                            ' For example, a two-character code such as 01 fails here.
                            If UtilString.LenB(eshList.Item(k, j).Text) <> D_COUNT + 1 Then
                                Me.eshList.Redraw = True
                                G_fncMsgBox(Me.eshList.ColumnHeaders(k, 0).Value & "が誤っています。", MsgBoxStyle.Exclamation, My.Application.Info.Title)
                                Me.eshList.ActivePosition = New Position(k, j)
                                Me.eshList.Focus()
                                Exit Sub
                            End If

                            ' Prefix up to this level: column 0 gives the level-1 code, and column
                            ' 2 gives the joined level-1 and level-2 codes.
                            strNowClassCd = P_fncGetClassCd(j, k)

                            ' Only later rows are compared, so each pair is checked once. Rows
                            ' sharing a prefix must have the same name in the next column. For
                            ' example, grid rows 1 and 4 with level-1 code 001 but different
                            ' level-1 names stop the save, and the message reports rows 2 and 5 in
                            ' 1-based numbering.
                            For l = j + 1 To Me.eshList.MaxRows - 1
                                If Me.eshList.Item(LIST_COL_NO.CLASS1_CD, l).Text <> "" Then
                                    strNextClassCd = P_fncGetClassCd(l, k)
                                    If strNowClassCd = strNextClassCd Then
                                        If Me.eshList.Item(k + 1, j).Text <> Me.eshList.Item(k + 1, l).Text Then
                                            G_fncMsgBox(Me.eshList.ColumnHeaders(k + 1, 0).Value & "が一致していない為、" & _
                                                        "登録できません。" & vbCrLf & _
                                                        "（" & j + 1 & "行目と" & l + 1 & "行目）", MsgBoxStyle.Exclamation, My.Application.Info.Title)
                                            Me.eshList.ActivePosition = New Position(k + 1, l)
                                            Me.eshList.Focus()
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            Next l
                        End If
                    Next k
                End If
            Next

            '---------------------------------------------------------------------------------
            '分類コードと名称が重複している場合は処理中止
            '---------------------------------------------------------------------------------
            'row
            For j = 0 To Me.eshList.MaxRows - 1
                If Me.eshList.Item(LIST_COL_NO.CLASS1_CD, j).Text <> "" Then
                    ' Without a column argument both helpers join all levels. This compares full
                    ' codes such as 001002, and full joined names, across every pair of rows.
                    strNowClassCd = P_fncGetClassCd(j)
                    strNowClassNm = P_fncGetClassNm(j)
                    '下のrow
                    For n = j + 1 To Me.eshList.MaxRows - 1
                        ' A row below with no level-1 code gives an empty code. It cannot equal
                        ' the current code, which is non-empty because the required check forced
                        ' both codes to be filled.
                        strNextClassCd = P_fncGetClassCd(n)
                        If strNowClassCd = strNextClassCd Then
                            G_fncMsgBox("分類コードが重複している為、登録できません。" & vbCrLf & _
                                        "（" & j + 1 & "行目と" & n + 1 & "行目）", MsgBoxStyle.Exclamation, My.Application.Info.Title)
                            Me.eshList.ActivePosition = New Position(0, n)
                            Me.eshList.Focus()
                            Exit Sub
                        End If

                        strNextClassNm = P_fncGetClassNm(n)

                        ' Duplicate full names are rejected too, even when the codes differ. In
                        ' both duplicate cases the cursor goes to column 0 of the later row.
                        If strNowClassNm = strNextClassNm Then
                            G_fncMsgBox("名称が重複している為、登録できません。" & vbCrLf & _
                                        "（" & j + 1 & "行目と" & n + 1 & "行目）", MsgBoxStyle.Exclamation, My.Application.Info.Title)
                            Me.eshList.ActivePosition = New Position(0, n)
                            Me.eshList.Focus()
                            Exit Sub
                        End If
                    Next n
                End If
            Next j

            ' Final confirmation. Declining leaves both the grid and the database unchanged.
            If G_fncMsgBox("登録します。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Application.Info.Title) <> MsgBoxResult.Yes Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            ' P_fncInsert deletes the whole table before inserting, so both steps must run in this
            ' one transaction. On any error the inner Catch rolls back, which restores the
            ' previous rows, and rethrows to the outer handler that shows the message.
            G_objDbClient.BeginTransaction()
            Try
                If Not P_fncInsert(eshList) Then
                    Throw New System.ApplicationException("更新エラー")
                End If
                G_objDbClient.Commit()
                G_fncMsgBox("登録しました。", MsgBoxStyle.Information, My.Application.Info.Title)
                ' After a successful commit the grid is reloaded from the table, which also clears
                ' P_blnChangeFlg.
                P_fncDisp(Me.eshList)
            Catch ex As Exception
                G_objDbClient.Rollback()
                Throw
            End Try

        Catch ex As Exception
            MsgBox(Me.Text & "でエラーが発生しました。" & vbNewLine & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            ' Runs on every exit, including the validation exits and the declined confirmation.
            Me.eshList.Redraw = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnExcelOutput_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExcelOutput.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.eshList.Redraw = False
            Me.eshList.Redraw = True
            ' Exports the grid contents to a file named by P_fncGetMasterExcelName.
            G_fncExcelOutput(Me.eshList, P_fncGetMasterExcelName())
            Me.eshList.Redraw = False
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                        "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            Me.eshList.Redraw = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "ファンクション=============================================="
    '--------------------------------------------------------------------------
    '// 機能：スプレッド設定
    '// 引数：args1 - IN - eshSheet: 対象スプレッドオブジェクト
    '// 戻値：True: 設定成功、False: 設定失敗
    '--------------------------------------------------------------------------
    Private Function P_fncSheetFormat(ByRef eshSheet As SheetEx) As Boolean
        Dim i As Integer

        Dim intLineNumber As Integer
        Try
            Dim intKeys(0) As Integer
            Dim objColor As Color

            ' Binds the Enter key to the grid action held in intKeys.
            intKeys(0) = 12
            eshSheet.ShortCuts.Add(Keys.Enter, intKeys)

            eshSheet.AllowClipboard = True
            ' Five columns: two code/name pairs and the memo. MaxRows starts at MAX_ROW (50), the
            ' same minimum that P_fncDisp keeps after loading.
            eshSheet.MaxColumns = 5
            eshSheet.MaxRows = LIST_COL_NO.MAX_ROW
            eshSheet.Font = New Font("ＭＳ ゴシック", 9)
            eshSheet.ForeColor = Color.Black
            eshSheet.DisabledForeColor = Color.Black
            eshSheet.AutoSort = True
            eshSheet.HighlightEditText = True
            eshSheet.RowHeaders.Visible = True              '行ヘッダー表示
            eshSheet.ColumnHeaders.AllowResize = True
            eshSheet.RowHeaders.HighLight = True            '現在行をハイライト表示
            eshSheet.AutoExtendLastColumn = True

            eshSheet.RowHeaders.Font = New Font("ＭＳ ゴシック", 9)
            eshSheet.ColumnHeaders.Font = New Font("ＭＳ ゴシック", 9)


            intLineNumber = 1
            ' Runs for i = 0 and 2. It creates each level's code column (width 80, at most 3
            ' characters, IME off) and name column (width 100, at most 20 characters, hiragana
            ' IME), both colored as required cells. intLineNumber supplies the 1-based level shown
            ' in the headers.
            For i = 0 To LIST_COL_NO.MEMO - 1 Step 2
                ' objColor is never assigned, so the default Color value is passed.
                eshSheet.SetColumn(i, "分類" & intLineNumber.ToString() & "コード", 80, objColor, False)
                eshSheet.SetColumn(i + 1, "分類" & intLineNumber.ToString() & "名称", 100, objColor, False)
                eshSheet.SetTextEditor(i, 3, System.Windows.Forms.ImeMode.Disable, True)
                eshSheet.SetTextEditor(i + 1, 20, System.Windows.Forms.ImeMode.Hiragana, False)


                eshSheet.Columns(i).BackColor = G_stcUserInfo.objSheetNeedColor     '必須セルの背景色設定
                eshSheet.Columns(i).DisabledBackColor = G_stcUserInfo.objSheetNeedColor     '必須セルの背景色設定
                eshSheet.Columns(i + 1).BackColor = G_stcUserInfo.objSheetNeedColor     '必須セルの背景色設定
                eshSheet.Columns(i + 1).DisabledBackColor = G_stcUserInfo.objSheetNeedColor     '必須セルの背景色設定

                intLineNumber += 1
            Next i
            ' The memo is the last column and is not colored as required, so it may stay blank.
            ' The required and length checks at save also stop before it.
            eshSheet.SetColumn(LIST_COL_NO.MEMO, "備考", 0, objColor, False)
            eshSheet.SetTextEditor(LIST_COL_NO.MEMO, 100, System.Windows.Forms.ImeMode.Hiragana, False)

            eshSheet.SetBorder(New Range("*:*"), New BorderLine(G_stcUserInfo.objSheetLineColor, BorderLineStyle.Hair), Borders.All)

            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function
    '--------------------------------------------------------------------------
    '// 機能：画面の内容を設定するファンクション
    '// 引数：args1 - IN - eshSheet: 対象スプレッドオブジェクト
    '// 戻値：True: 成功、False: 失敗
    '--------------------------------------------------------------------------
    Private Function P_fncDisp(ByRef eshSheet As SheetEx) As Boolean
        Dim intNowLineNumber As Integer
        Dim sql As New StringBuilder

        Try

            ' With D_COUNT = 2 this selects CLASS1_CD, CLASS1_NM, CLASS2_CD, CLASS2_NM and then
            ' MEMO. This order lines up with grid columns 0 to 4.
            sql.Append(vbCrLf).Append("SELECT ")
            For intNowLineNumber = 1 To D_COUNT
                If intNowLineNumber > 1 Then sql.Append(",")
                sql.Append(String.Format(" BMT074.CLASS{0}_CD ", intNowLineNumber.ToString()))
                sql.Append(String.Format(",BMT074.CLASS{0}_NM ", intNowLineNumber.ToString()))
            Next
            sql.Append(" ,BMT074.MEMO ")

            sql.Append(" FROM   BMT074 ")
            ' Rows come back in order of the joined code that P_fncInsert writes to EQ_CLASS_CD.
            sql.Append(" ORDER BY EQ_CLASS_CD")
            eshSheet.Redraw = False
            ' Rows and data source are cleared first, so G_fncSqlToSheet fills an empty sheet.
            eshSheet.MaxRows = 0
            eshSheet.DataSource = Nothing
            G_fncSqlToSheet(sql.ToString(), eshSheet, True, -1, -1)

            ' Short results are padded to 50 rows to leave room for new entries. A table with more
            ' rows keeps its own count.
            If eshSheet.MaxRows < LIST_COL_NO.MAX_ROW Then
                eshSheet.MaxRows = LIST_COL_NO.MAX_ROW
            End If
            ' Borders are reapplied because the row set has just been replaced.
            eshSheet.SetBorder(New Range("*:*"), New BorderLine(G_stcUserInfo.objSheetLineColor, BorderLineStyle.Hair), Borders.All)

            If eshSheet.MaxRows > 0 AndAlso eshSheet.MaxColumns > 0 Then
                eshSheet.ActivePosition = New Position(0, 0)
            End If
            ' Resets the entered-cell baseline for the new active cell. The change flag is cleared
            ' last, so values set while loading do not count as edits.
            P_strNoTmp = Me.eshList.ActiveCell.Text & Me.eshList.ActiveCell.Value
            P_blnChangeFlg = False

            Return True
        Catch ex As Exception
            Throw
        Finally
            eshSheet.Redraw = True
        End Try
    End Function

    '--------------------------------------------------------------------------
    '// 機能：分類コードを連結し取得します。(row別)
    '// 引数：args1 - IN - intRow:対象行 args2 - IN - intCol:対象列
    '// 戻値：連結された分類コード
    '--------------------------------------------------------------------------
    Private Function P_fncGetClassCd(ByVal intRow As Integer, Optional ByVal intCol As Integer = D_COUNT) As String
        Dim strText As String
        Try
            strText = ""

            ' Joins code columns from left to right (columns 0 and 2 here) and stops after intCol.
            ' A blank code anywhere up to that point makes the whole result empty, which callers
            ' treat as an incomplete prefix. Example: codes 001 and 002 give 001 for intCol 0 and
            ' 001002 for the default. Codes 001 and blank give 001 for intCol 0 but empty for the
            ' default.
            For i As Integer = 0 To D_COUNT Step 2
                If Me.eshList.Item(i, intRow).Text = "" Then
                    strText = ""
                    Exit For
                Else
                    strText &= Me.eshList.Item(i, intRow).Text
                    If i = intCol Then
                        Exit For
                    End If
                End If
            Next
            Return strText
        Catch ex As Exception
            Throw
        End Try

    End Function

    '--------------------------------------------------------------------------
    '// 機能：分類名称を連結し取得します。(row別)
    '// 引数：args1 - IN - intRow:対象行 args2 - IN - intCol:対象列
    '// 戻値：連結された分類名称
    '--------------------------------------------------------------------------
    Private Function P_fncGetClassNm(ByVal intRow As Integer, Optional ByVal intCol As Integer = D_COUNT + 1) As String
        Dim strText As String
        Try
            strText = ""

            ' Same walk over name columns 1 and 3, stopping after intCol. Each name is followed by
            ' a full-width space and the joined text is passed through Trim. A blank name up to
            ' intCol gives an empty result.
            For i As Integer = 1 To D_COUNT + 1 Step 2
                If Me.eshList.Item(i, intRow).Text = "" Then
                    strText = ""
                    Exit For
                Else
                    strText &= Me.eshList.Item(i, intRow).Text & "　"

                    If i = intCol Then
                        Exit For
                    End If
                End If
            Next
            Return Trim(strText)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''--------------------------------------------------------------------------
    ''// 機能：「登録」ファンクション
    ''// 引数：args1 - IN - eshSheet: 対象スプレッドオブジェクト
    ''// 戻値：true:成功、False:失敗
    ''--------------------------------------------------------------------------
    Private Function P_fncInsert(ByVal eshSheet As SheetEx) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim sblClassCd As StringBuilder
        Dim sblClassNm As StringBuilder
        Dim sql As StringBuilder

        Try
            ' Everything in BMT074 is removed first, so the grid becomes the complete new content.
            ' The caller must wrap this in a transaction.
            P_fncDelete()

            sblClassCd = New StringBuilder()
            sblClassNm = New StringBuilder()
            sql = New StringBuilder()
            For i = 0 To eshSheet.MaxRows - 1                                                  'row分ループ
                ' Rows with an empty level-1 code are skipped, so a row holding only a memo is not
                ' saved. The skip also guarantees sblClassNm is non-empty before the Substring(1) below.
                If eshSheet.Item(LIST_COL_NO.CLASS1_CD, i).Text.CompareTo(String.Empty) = 0 Then
                    Continue For
                End If

                '分類毎のコード、登録処理
                sblClassCd.Remove(0, sblClassCd.Length)
                sblClassNm.Remove(0, sblClassNm.Length)
                sql.Remove(0, sql.Length)

                ' Builds the joined code and the space-separated names from each level whose code
                ' is filled. A level with a blank code contributes neither its code nor its name.
                For j = 0 To LIST_COL_NO.MEMO - 1 Step 2                                 '分類単位で連結
                    If eshSheet.Item(j, i).Text.CompareTo(String.Empty) = 0 Then
                        Continue For
                    End If
                    sblClassCd.Append(eshSheet.Item(j, i).Text)
                    sblClassNm.Append(" ").Append(eshSheet.Item(j + 1, i).Text) '名前の前に空白を付けて連結
                Next j
                sql.Append(vbCrLf).Append("INSERT INTO BMT074")
                sql.Append(vbCrLf).Append("( ")
                sql.Append(vbCrLf).Append("     [EQ_CLASS_CD]")
                sql.Append(vbCrLf).Append("    ,[DEL_FLG]")
                sql.Append(vbCrLf).Append("    ,[DEL_DT]")
                sql.Append(vbCrLf).Append("    ,[UPDT_DT]")
                sql.Append(vbCrLf).Append("    ,[UPDT_USER]")
                sql.Append(vbCrLf).Append("    ,[ISRT_DT]")
                sql.Append(vbCrLf).Append("    ,[ISRT_USER]")
                sql.Append(vbCrLf).Append("    ,[EQ_CLASS_NM]")
                For k = 1 To D_COUNT
                    sql.Append(vbCrLf).Append("    ,").Append(String.Format("[CLASS{0}_CD]", k.ToString()))
                    sql.Append(vbCrLf).Append("    ,").Append(String.Format("[CLASS{0}_NM]", k.ToString()))
                Next
                sql.Append(vbCrLf).Append("    ,[OUT_ORDER]")
                sql.Append(vbCrLf).Append("    ,[MEMO]")
                sql.Append(vbCrLf).Append(")")
                sql.Append(vbCrLf).Append("VALUES")
                sql.Append(vbCrLf).Append("( ")
                ' EQ_CLASS_CD is the joined code, for example 001002 for codes 001 and 002.
                ' P_fncDisp orders by this value.
                sql.Append(vbCrLf).Append("     ").Append(UtilString.ToSql(sblClassCd.ToString(), SqlStringMember.Normal))        '分類コードの連結文字列
                ' New rows are written as not deleted, with no delete date. Update and insert
                ' times both use the database's NOW(), and both user fields get the current user
                ' code.
                sql.Append(vbCrLf).Append("    ,").Append("0 ")
                sql.Append(vbCrLf).Append("    ,").Append("NULL ")
                sql.Append(vbCrLf).Append("    ,").Append("NOW()")
                sql.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd))
                sql.Append(vbCrLf).Append("    ,").Append("NOW()")
                sql.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(G_stcUserInfo.strUserCd))
                ' Substring(1) drops the leading space added before the first name, so names A and
                ' B are stored as "A B".
                sql.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(sblClassNm.ToString().Substring(1), SqlStringMember.Normal))        '分類名称の連結文字列
                ' The per-level values are read from Me.eshList by position: columns 0 and 2 fill
                ' CLASS1_CD and CLASS2_CD, and columns 1 and 3 fill the matching names.
                For k = 0 To LIST_COL_NO.MEMO - 1 Step 2
                    sql.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(Me.eshList.Item(k, i).Text, SqlStringMember.Normal))        '分類xコード
                    sql.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(Me.eshList.Item(k + 1, i).Text, SqlStringMember.Normal))        '分類x名称
                Next
                sql.Append(vbCrLf).Append("    ,").Append("0")
                ' The last grid column, MEMO at index 4, fills the memo field. OUT_ORDER above is
                ' always written as 0.
                sql.Append(vbCrLf).Append("    ,").Append(UtilString.ToSql(Me.eshList.Item(Me.eshList.MaxColumns - 1, i).Text))        '備考
                sql.Append(vbCrLf).Append(")")
                G_objDbClient.ExecuteNonQuery(sql.ToString())
            Next
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''--------------------------------------------------------------------------
    ''// 機能：全てDELETEする
    ''--------------------------------------------------------------------------
    Private Function P_fncDelete() As Boolean
        Try
            Dim sql As New StringBuilder
            ' There is no WHERE clause, so every row of the table is removed.
            sql.Append(vbCrLf).Append("DELETE FROM BMT074")
            G_objDbClient.ExecuteNonQuery(sql.ToString())
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''--------------------------------------------------------------------------
    ''// 機能：RowsHeadersのクリックイベント
    ''--------------------------------------------------------------------------
    Private Sub eshListRowHeaders_HeadersClick(ByVal sender As Object, ByVal e As ClickEventArgs)
        ' The copy goes directly below the clicked row.
        Dim insertRow As Integer = e.Row + 1
        '１行挿入
        Try
            ' Acts only while ViewMode equals its default value. A negative row, meaning no row
            ' was hit, does nothing either.
            If Not Me.eshList.ViewMode = Nothing Then
                Exit Sub
            End If
            '選択行が無い場合は終了
            If e.Row < 0 Then
                Exit Sub
            End If
            Me.eshList.Redraw = False

            ' Inserts an empty row and copies columns 0 to MEMO of the clicked row into it, so the
            ' copy has the same codes and names. It must be edited before saving, because
            ' btnReg_Click rejects identical full codes.
            Me.eshList.InsertRow(insertRow, False)
            eshList.Copy(New Range(0, e.Row, LIST_COL_NO.MEMO, e.Row), New Position(0, insertRow))
            ' The Tag is reset so the new row carries no row-level tag.
            Me.eshList.Rows(insertRow).Tag = Nothing

            P_blnChangeFlg = True
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & _
                        "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            Me.eshList.Redraw = True
        End Try
    End Sub
#End Region

End Class
