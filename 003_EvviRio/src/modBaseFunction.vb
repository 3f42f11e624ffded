' Shared screen helpers that walk Windows Forms control trees, check input, compute amounts and
' read or write database tables through G_objDbClient. Enabling, visibility and button
' highlighting recurse through each control's Controls. G_fncSetInputManConfig paints mandatory
' inputs with G_stcUserInfo.objNeedColor, and G_fncNeedCheck and G_fncSheetNeedCheck treat exactly
' that colour as "required", so a screen must apply the colour profiles before it validates.
' Lookups build SQL text from a MasterInfo filled by G_fncGetMasterInfo or from SAT001 keys, and
' G_fncSetSystemConfig replaces SAT001 rows that later reads return. Grid export copies a sheet to
' an .xls file and stores the chosen folder back in SAT001.
Option Explicit On

Imports TORVAVIK.Win.Controls
Imports TORVAVIK.Common.Utility
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors

Partial Public Module modBaseFunction

    ''' <summary>
    ''' Highlights one button within its group and resets the rest of the group, searching every
    ''' level below objArgs. A group is the set of Button controls whose Tag equals btnButton.Tag.
    ''' The match uses the exact runtime type, so controls derived from Button are skipped. The
    ''' pressed button gets objReverceColor. The others get a colour chosen by the tag: objFuncColor
    ''' for "0" and "3", the immediate container's BackColor for "1", and objGroupColor for "2" and
    ''' "4" to "9". Buttons with any other tag keep their colour. Any exception is rethrown, so
    ''' callers never see False.
    ''' </summary>
    Public Function G_fncButtonFocus(ByRef objArgs As Control, ByRef btnButton As Button) As Boolean

        Try
            G_fncButtonFocus = False

            Dim ctlCntrl As Control
            ' Only direct children are visited here; nested containers are reached through the
            ' recursive call at the bottom of the loop.
            For Each ctlCntrl In objArgs.Controls
                If ctlCntrl.GetType Is GetType(Button) Then
                    ' The two Tags are compared as Object values, late-bound, so a tag stored as a
                    ' number and one stored as the equal string can still match.
                    If ctlCntrl.Tag = btnButton.Tag Then
                        Select Case ctlCntrl.Tag
                            Case "0", "3"
                                If btnButton.Equals(CType(ctlCntrl, Button)) Then
                                    CType(ctlCntrl, Button).BackColor = G_stcUserInfo.objReverceColor
                                Else
                                    CType(ctlCntrl, Button).BackColor = G_stcUserInfo.objFuncColor
                                End If

                            Case "1"
                                If btnButton.Equals(CType(ctlCntrl, Button)) Then
                                    CType(ctlCntrl, Button).BackColor = G_stcUserInfo.objReverceColor
                                Else
                                    ' Inside a recursive call objArgs is the panel or group box
                                    ' that holds the button, so a group "1" button that is not
                                    ' selected blends into its own container rather than into the
                                    ' form.
                                    CType(ctlCntrl, Button).BackColor = objArgs.BackColor
                                End If

                            Case "2", "4", "5", "6", "7", "8", "9"
                                If btnButton.Equals(CType(ctlCntrl, Button)) Then
                                    CType(ctlCntrl, Button).BackColor = G_stcUserInfo.objReverceColor
                                Else
                                    CType(ctlCntrl, Button).BackColor = G_stcUserInfo.objGroupColor
                                End If

                        End Select
                    End If
                End If
                ' Recursion happens after the control itself is handled. The nested call's Boolean
                ' result is discarded, so a failure there can only surface as a rethrown
                ' exception.
                If ctlCntrl.HasChildren Then
                    G_fncButtonFocus(ctlCntrl, btnButton)
                End If
            Next ctlCntrl
            G_fncButtonFocus = True
            Exit Function

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' コントロール使用可能不可能設定
    ''' </summary>
    ''' <param name="objArgs">設定を行うコントロール</param>
    ''' <param name="bytKind">設定区分[0:参照][1:挿入][2:更新][3:削除]</param>
    ''' <returns>True:正常 False:異常</returns>
    ''' <remarks></remarks>
    Public Function G_fncControlEnabled(ByRef objArgs As Control, _
                                        ByRef bytKind As Byte) As Boolean

        Try
            G_fncControlEnabled = False

            ' Children are handled before the control itself because the recursive call comes
            ' first. Containers such as panels match none of the Case tests, so they stay enabled
            ' and only their contents change.
            For Each ctlCntrl As Control In objArgs.Controls
                If ctlCntrl.HasChildren Then
                    G_fncControlEnabled(ctlCntrl, bytKind)
                End If

                ' Select Case True runs the first Case whose test is True. A control that
                ' satisfies more than one TypeOf test is therefore handled by the earliest branch
                ' only.
                Select Case True
                    Case TypeOf ctlCntrl Is TORVAVIK.Win.Controls.ComboEx, TypeOf ctlCntrl Is TORVAVIK.Win.Controls.DateEx, _
                         TypeOf ctlCntrl Is TORVAVIK.Win.Controls.EditEx, TypeOf ctlCntrl Is TORVAVIK.Win.Controls.MaskEx, _
                         TypeOf ctlCntrl Is TORVAVIK.Win.Controls.NumberEx        '標準入力
                        ' The five custom input types receive bytKind unchanged. Its meaning then
                        ' comes from the E_INPUTMAN codes and the literals 2 and 4 that
                        ' G_fncSetInputManConfig switches on, not from the four codes listed in
                        ' this function's summary.
                        G_fncSetInputManConfig(ctlCntrl, bytKind)
                    Case TypeOf ctlCntrl Is TORVAVIK.Win.Controls.ListEx       'リスト入力
                        ' List, button, check box and radio button controls are enabled only for
                        ' kinds 0 and 1. For example, kind 3 disables every button under objArgs,
                        ' including action buttons that are not in any group.
                        CType(ctlCntrl, TORVAVIK.Win.Controls.ListEx).Enabled = If(bytKind = 0 OrElse bytKind = 1, True, False)
                    Case TypeOf ctlCntrl Is Button                        'ボタン入力
                        CType(ctlCntrl, Button).Enabled = If(bytKind = 0 OrElse bytKind = 1, True, False)
                    Case TypeOf ctlCntrl Is TORVAVIK.Win.Controls.CheckBoxEx   'チェックボックス入力
                        CType(ctlCntrl, TORVAVIK.Win.Controls.CheckBoxEx).Enabled = If(bytKind = 0 OrElse bytKind = 1, True, False)
                    Case TypeOf ctlCntrl Is TORVAVIK.Win.Controls.RadioButtonEx   'ラジオボタン入力
                        CType(ctlCntrl, TORVAVIK.Win.Controls.RadioButtonEx).Enabled = If(bytKind = 0 OrElse bytKind = 1, True, False)
                End Select
            Next ctlCntrl
            G_fncControlEnabled = True
            Exit Function

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' コントロール表示非表示設定
    ''' </summary>
    ''' <param name="objArgs">設定を行うコントロール</param>
    ''' <param name="blnVisible">設定</param>
    ''' <returns>True:正常 False:異常</returns>
    ''' <remarks></remarks>
    Public Function G_fncControlVisible(ByRef objArgs As Control, _
                                        ByRef blnVisible As Boolean) As Boolean

        Try
            G_fncControlVisible = False
            ' Visibility is set on the children of objArgs and, through containers, on theirs.
            For Each ctlCntrl As Control In objArgs.Controls
                ' Only the descendants of objArgs change; objArgs keeps its own Visible value. A
                ' call with True shows every descendant, including ones hidden on purpose
                ' elsewhere, so any selective hiding has to be applied again afterwards.
                ctlCntrl.Visible = blnVisible
                If ctlCntrl.HasChildren Then
                    G_fncControlVisible(ctlCntrl, blnVisible)
                End If
            Next ctlCntrl
            G_fncControlVisible = True
            Exit Function

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' 入力管理の設定
    ''' </summary>
    ''' <param name="objArgs">設定を行うコントロール</param>
    ''' <param name="bytKind">設定区分[0:参照][1:更新][2:更新時検索][3:画面初期]</param>
    ''' <returns>True:正常 False:異常</returns>
    ''' <remarks></remarks>
    Public Function G_fncSetInputManConfig(ByRef objArgs As Object, _
                                           ByRef bytKind As Byte) As Boolean
        ' objArgs is typed Object and every property below is set late-bound. The control must
        ' expose Enabled, ReadOnly, BackColor, ForeColor, DisabledBackColor and DisabledForeColor;
        ' otherwise the missing-member exception is rethrown. A code that matches no Case changes
        ' nothing and still returns True.
        Try
            G_fncSetInputManConfig = False

            Select Case bytKind
                ' Free input: the control is editable and uses the standard window colours, so
                ' G_fncNeedCheck treats it as optional.
                Case E_INPUTMAN.E_INPUTMAN_NOPROTECT      '参照
                    objArgs.Enabled = True
                    objArgs.ReadOnly = False
                    objArgs.BackColor = SystemColors.Window
                    objArgs.ForeColor = SystemColors.WindowText
                    objArgs.DisabledBackColor = SystemColors.Control
                    objArgs.DisabledForeColor = SystemColors.GrayText
                ' Mandatory input: objNeedColor is the exact value G_fncNeedCheck and
                ' G_fncSheetNeedCheck test for. Painting any other background here would make
                ' those checks skip the control.
                Case E_INPUTMAN.E_INPUTMAN_MUST_INPUT      '挿入
                    objArgs.Enabled = True
                    objArgs.ReadOnly = False
                    objArgs.BackColor = G_stcUserInfo.objNeedColor
                    objArgs.ForeColor = SystemColors.WindowText
                    objArgs.DisabledBackColor = SystemColors.Control
                    objArgs.DisabledForeColor = SystemColors.GrayText
                ' Disabled, but DisabledForeColor stays WindowText instead of GrayText. The value
                ' shown, such as a search key during an update, stays as readable as normal text.
                Case 2      '更新時検索
                    objArgs.Enabled = False
                    objArgs.ReadOnly = False
                    objArgs.BackColor = SystemColors.Window
                    objArgs.ForeColor = SystemColors.WindowText
                    objArgs.DisabledBackColor = SystemColors.Control
                    objArgs.DisabledForeColor = SystemColors.WindowText
                ' Disabled with the usual grey text; differs from code 2 only in the disabled fore
                ' colour.
                Case E_INPUTMAN.E_INPUTMAN_DISABLED      '更新
                    objArgs.Enabled = False
                    objArgs.ReadOnly = False
                    objArgs.BackColor = SystemColors.Window
                    objArgs.ForeColor = SystemColors.WindowText
                    objArgs.DisabledBackColor = SystemColors.Control
                    objArgs.DisabledForeColor = SystemColors.GrayText
                ' Enabled but ReadOnly on a Control-coloured background. The user can still focus
                ' the control and select or copy its text but cannot change it.
                Case 4      '画面初期
                    objArgs.Enabled = True
                    objArgs.ReadOnly = True
                    objArgs.BackColor = SystemColors.Control
                    objArgs.ForeColor = SystemColors.WindowText
                    objArgs.DisabledBackColor = SystemColors.Control
                    objArgs.DisabledForeColor = SystemColors.GrayText
            End Select

            G_fncSetInputManConfig = True

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' シート行色設定
    ''' </summary>
    ''' <param name="eshArgs">設定を行うシート</param>
    ''' <returns>True:正常 False:異常</returns>
    ''' <remarks></remarks>
    Public Function G_fncSheetDelRowColor(ByRef eshArgs As Sheet, _
                                          ByRef intDelFlgCol As Integer) As Boolean

        ' Paints every cell of each row whose flag cell text is exactly "1" with
        ' objSheetDelRowColor. intDelFlgCol is a zero-based column index, and Item takes the
        ' column first, then the row. Rows whose flag is anything else, including "" or " 1", are
        ' not touched. A row whose flag has been cleared keeps the colour until something else
        ' repaints it.
        Try
            G_fncSheetDelRowColor = False
            Dim intRow As Integer
            Dim intCol As Integer

            For intRow = 0 To eshArgs.MaxRows - 1
                If eshArgs.Item(intDelFlgCol, intRow).Text = "1" Then
                    For intCol = 0 To eshArgs.MaxColumns - 1
                        eshArgs.Item(intCol, intRow).BackColor = G_stcUserInfo.objSheetDelRowColor
                    Next intCol
                End If
            Next intRow

            G_fncSheetDelRowColor = True
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' 必須入力チェック
    ''' </summary>
    ''' <param name="objArgs">チェックを行うコントロール</param>
    ''' <param name="strTitle">メッセージ表示項目</param>
    ''' <param name="blnZeroNg">数値チェックの際、0を不正とするか</param>
    ''' <param name="idaTime">チェックを行う時間のコントロール</param>
    ''' <param name="objParent">ヘッダ等の背景色を背景色に変更する為のコントロール</param>
    ''' <param name="blnVisibleOnly">表示項目のみチェックを行うフラグ</param>
    ''' <returns>True:正常 False:異常</returns>
    ''' <remarks></remarks>
    Public Function G_fncNeedCheck(ByRef objArgs As Object, _
                                   ByRef strTitle As String, _
                                   Optional ByRef blnZeroNg As Boolean = True, _
                                   Optional ByRef idaTime As DateEx = Nothing, _
                                   Optional ByRef objParent As Object = Nothing, _
                                   Optional ByRef blnVisibleOnly As Boolean = False, _
                                   Optional ByRef blnDropDownStyleText As Boolean = False) As Boolean
        ' Returns False after showing a message when a control painted with objNeedColor is empty.
        ' In that case objParent, for example a collapsed header area, is made visible and the
        ' control is focused if enabled. Types other than ComboEx, EditEx, NumberEx and DateEx
        ' always pass. objArgs is late-bound, so it must expose Visible.
        Try
            G_fncNeedCheck = False

            ' Hidden controls are skipped only when blnVisibleOnly is True. With the default
            ' False, a hidden mandatory control still fails, and objParent is how the caller makes
            ' it reachable again.
            If objArgs.Visible OrElse blnVisibleOnly = False Then
                Select Case (True)
                    Case TypeOf objArgs Is ComboEx
                        ' For a drop-down list, "empty" means SelectedIndex -1. The leading blank
                        ' item that G_fncSetCombo adds is a real entry, so choosing it passes this
                        ' test and only the blnDropDownStyleText test on the empty Text catches
                        ' it.
                        If CType(objArgs, ComboEx).DropDownStyle = ComboBoxStyle.DropDownList Then
                            If CType(objArgs, ComboEx).BackColor = G_stcUserInfo.objNeedColor AndAlso _
                                CType(objArgs, ComboEx).SelectedIndex = -1 Then
                                G_fncMsgBox(strTitle & "を選択してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                                If Not objParent Is Nothing Then objParent.Visible = True
                                If (CType(objArgs, ComboEx).Enabled) Then CType(objArgs, ComboEx).Focus()
                                Exit Function
                            ElseIf blnDropDownStyleText AndAlso _
                                  (CType(objArgs, ComboEx).BackColor = G_stcUserInfo.objNeedColor AndAlso CType(objArgs, ComboEx).Text = "") Then
                                G_fncMsgBox(strTitle & "を選択してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                                If Not objParent Is Nothing Then objParent.Visible = True
                                If (CType(objArgs, ComboEx).Enabled) Then CType(objArgs, ComboEx).Focus()
                                Exit Function

                            End If
                        Else
                            ' Editable combo boxes count as empty only by their Text, so typed
                            ' text that matches no item still passes.
                            If CType(objArgs, ComboEx).BackColor = G_stcUserInfo.objNeedColor AndAlso CType(objArgs, ComboEx).Text = "" Then
                                G_fncMsgBox(strTitle & "を入力してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                                If Not objParent Is Nothing Then objParent.Visible = True
                                If (CType(objArgs, ComboEx).Enabled) Then CType(objArgs, ComboEx).Focus()
                                Exit Function
                            End If
                        End If
                    Case TypeOf objArgs Is EditEx
                        If CType(objArgs, EditEx).BackColor = G_stcUserInfo.objNeedColor AndAlso CType(objArgs, EditEx).Text = "" Then
                            G_fncMsgBox(strTitle & "を入力してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                            If Not objParent Is Nothing Then objParent.Visible = True
                            If (CType(objArgs, EditEx).Enabled) Then CType(objArgs, EditEx).Focus()
                            Exit Function
                        End If

                    ' Empty means no value at all, or 0 while blnZeroNg is True. For example, a
                    ' mandatory amount of 0 fails with the default but passes when blnZeroNg is
                    ' False.
                    Case TypeOf objArgs Is NumberEx
                        If CType(objArgs, NumberEx).BackColor = G_stcUserInfo.objNeedColor AndAlso _
                            (CType(objArgs, NumberEx).Value Is Nothing OrElse _
                             (CType(objArgs, NumberEx).Value = 0 AndAlso blnZeroNg)) Then
                            G_fncMsgBox(strTitle & "を入力してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                            If Not objParent Is Nothing Then objParent.Visible = True
                            If (CType(objArgs, NumberEx).Enabled) Then CType(objArgs, NumberEx).Focus()
                            Exit Function
                        End If
                    ' A mandatory date must be set first. When a separate time control is
                    ' supplied, the message names the date part. The time control's own colour is
                    ' checked next. After that the pair must be both filled or both empty,
                    ' whatever their colours. For example, an optional date left blank with a time
                    ' entered fails and focuses the date; a date with no time fails and focuses
                    ' the time.
                    Case TypeOf objArgs Is DateEx
                        If CType(objArgs, DateEx).BackColor = G_stcUserInfo.objNeedColor AndAlso CType(objArgs, DateEx).Value Is Nothing Then
                            If idaTime Is Nothing Then
                                G_fncMsgBox(strTitle & "を入力してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                            Else
                                G_fncMsgBox(strTitle & "（日付）を入力してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                            End If
                            If Not objParent Is Nothing Then objParent.Visible = True
                            If (CType(objArgs, DateEx).Enabled) Then CType(objArgs, DateEx).Focus()
                            Exit Function
                        End If
                        If Not idaTime Is Nothing AndAlso _
                            (idaTime.BackColor = G_stcUserInfo.objNeedColor AndAlso idaTime.Value Is Nothing) Then
                            G_fncMsgBox(strTitle & "（時間）を入力してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                            If Not objParent Is Nothing Then objParent.Visible = True
                            If (idaTime.Enabled) Then idaTime.Focus()
                            Exit Function
                        ElseIf CType(objArgs, DateEx).Value Is Nothing AndAlso _
                               (Not idaTime Is Nothing AndAlso idaTime.Value IsNot Nothing) Then
                            G_fncMsgBox(strTitle & "（日付）を入力してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                            If Not objParent Is Nothing Then objParent.Visible = True
                            If (CType(objArgs, DateEx).Enabled) Then CType(objArgs, DateEx).Focus()
                            Exit Function
                        ElseIf CType(objArgs, DateEx).Value IsNot Nothing AndAlso _
                               (Not idaTime Is Nothing AndAlso idaTime.Value Is Nothing) Then
                            G_fncMsgBox(strTitle & "（時間）を入力してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                            If Not objParent Is Nothing Then objParent.Visible = True
                            If (idaTime.Enabled) Then idaTime.Focus()
                            Exit Function
                        End If
                End Select
            End If
            G_fncNeedCheck = True
            Exit Function

        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Checks that the second date is not earlier than the first and names the offending control in
    ''' the message. The arrays let the loop treat the controls as an ordered series: each non-empty
    ''' value is compared with the last non-empty one before it, and empty values are skipped
    ''' without moving that baseline. Equal values pass because the test is strictly "earlier".
    ''' Whole values are compared, time included, so a later day wins whatever the times.
    ''' </summary>
    Public Function G_fncReserveDtCheck(ByRef idaReserveDt1 As DateEx, _
                                        ByRef strReserveDt1 As String, _
                                        ByRef idaReserveDt2 As DateEx, _
                                        ByRef strReserveDt2 As String, _
                                        Optional ByRef objParent As Object = Nothing) As Boolean
        Try
            Dim mdtmTargetDate As GrapeCity.Win.Input.DateTimeEx = Nothing
            Dim midaReserveDt(1) As DateEx
            Dim mstrReserveDt(1) As String
            G_fncReserveDtCheck = False

            midaReserveDt(0) = idaReserveDt1
            midaReserveDt(1) = idaReserveDt2
            mstrReserveDt(0) = strReserveDt1
            mstrReserveDt(1) = strReserveDt2

            ' Seeds the baseline with the first date when it has a value. If it is empty, the
            ' second date has nothing to be compared with and passes.
            If Not (idaReserveDt1.Value Is Nothing OrElse idaReserveDt1.Value Is Nothing) Then
                mdtmTargetDate = idaReserveDt1.Value
            End If

            For intCnt As Integer = 1 To mstrReserveDt.Length - 1
                If Not (midaReserveDt(intCnt) Is Nothing OrElse midaReserveDt(intCnt).Value Is Nothing) Then
                    ' Fails only when a baseline exists and this value lies strictly before it;
                    ' objParent is shown and the failing control focused as in G_fncNeedCheck.
                    If Not mdtmTargetDate Is Nothing AndAlso midaReserveDt(intCnt).Value < mdtmTargetDate Then
                        G_fncMsgBox(mstrReserveDt(intCnt) & "の日付が正しくありません。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                        If Not objParent Is Nothing Then objParent.Visible = True
                        If (midaReserveDt(intCnt).Enabled) Then midaReserveDt(intCnt).Focus()
                        Exit Function
                    End If

                    ' The baseline advances to every value that passed, so with more entries each
                    ' one would be checked against its nearest filled predecessor.
                    mdtmTargetDate = midaReserveDt(intCnt).Value
                End If
            Next

            G_fncReserveDtCheck = True
            Exit Function

        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function G_fncSetReserveDt(ByRef idaReserveDt As DateEx, _
                                      ByRef idaReserveDtTime As DateEx) As GrapeCity.Win.Input.DateTimeEx
        ' Merges the day from idaReserveDt with the hour and minute from idaReserveDtTime. Both
        ' are formatted to text and parsed back with UtilDate.ToDate. Seconds are dropped: a time
        ' of 14:35:50 on day D gives day D at 14:35:00. If either control is empty, the date
        ' control's value is returned unchanged, which may be Nothing and may still carry its own
        ' time.
        Try
            If Not idaReserveDt.Value Is Nothing AndAlso _
                Not idaReserveDtTime.Value Is Nothing Then
                G_fncSetReserveDt = GrapeCity.Win.Input.DateTimeEx.FromDateTime(UtilDate.ToDate(idaReserveDt.Value.ToString("yyyy/MM/dd") & " " & idaReserveDtTime.Value.ToString("HH:mm")))
            Else
                G_fncSetReserveDt = idaReserveDt.Value
            End If

        Catch ex As Exception
            G_fncSetReserveDt = Nothing
            Throw
        End Try
    End Function


    ''' <summary>
    ''' シート必須入力チェック（第一引数が4桁日付ラベルの場合用）
    ''' </summary>
    ''' <param name="eshSheet">チェックを行うシート</param>
    ''' <param name="objCell">チェックを行うセル</param>
    ''' <param name="strTitle">メッセージ表示項目</param>
    ''' <returns>True:正常 False:異常</returns>
    ''' <remarks></remarks>
    Public Function G_fncSheetNeedCheck(ByRef eshSheet As Sheet, _
                                        ByRef objCell As Cell, _
                                        ByRef strTitle As String) As Boolean
        ' Returns False for a cell painted objNeedColor that is empty for its editor type. Number
        ' cells also fail on 0, always, with no zero switch as in G_fncNeedCheck. Date cells fail
        ' on empty text or no value, and mask cells on an empty value. Check-box cells and cells
        ' with other editors always pass. Focus moves to the sheet as a whole, not to the cell.
        Try
            G_fncSheetNeedCheck = False

            If objCell.BackColor = G_stcUserInfo.objNeedColor Then
                Select Case (True)
                    Case TypeOf objCell.Editor Is TextEditor, TypeOf objCell.Editor Is SuperiorComboEditor
                        If objCell.Text = "" Then
                            ' Redraw is forced on before the modal message so a grid whose caller
                            ' suspended drawing still paints behind the dialog; it is not switched
                            ' back off afterwards.
                            eshSheet.Redraw = True
                            G_fncMsgBox(strTitle & "を入力してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                            eshSheet.Focus()
                            Exit Function
                        End If
                    Case TypeOf objCell.Editor Is NumberEditor
                        If objCell.Text = "" OrElse objCell.Value = 0 Then
                            eshSheet.Redraw = True
                            G_fncMsgBox(strTitle & "を入力してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                            eshSheet.Focus()
                            Exit Function
                        End If
                    Case TypeOf objCell.Editor Is DateEditor
                        If objCell.Text = "" OrElse objCell.Value Is Nothing Then
                            eshSheet.Redraw = True
                            G_fncMsgBox(strTitle & "を入力してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                            eshSheet.Focus()
                            Exit Function
                        End If
                    Case TypeOf objCell.Editor Is MaskEditor
                        If objCell.Value = "" OrElse objCell.Value Is Nothing Then
                            eshSheet.Redraw = True
                            G_fncMsgBox(strTitle & "を入力してください。", vbOKOnly + vbExclamation, My.Application.Info.Title)
                            eshSheet.Focus()
                            Exit Function
                        End If
                    Case TypeOf objCell.Editor Is CheckBoxEditor

                End Select
            End If
            G_fncSheetNeedCheck = True
            Exit Function

        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function G_fncDateCompareCheck(ByRef idaFrom As DateEx, _
                                          ByRef idaTo As DateEx, _
                                          ByRef strTitle As String) As Boolean
        ' Truncates both controls to their date part and writes it back into them, so any time
        ' they held is lost, then orders them with G_fncReserveDtCheck using strTitle for both
        ' names. For example, "from" at 23:00 on day 5 and "to" at 08:00 on the same day pass
        ' here, while they would fail G_fncReserveDtCheck called directly.
        Try
            G_fncDateCompareCheck = False

            If Not idaFrom.Value Is Nothing Then
                idaFrom.Value = idaFrom.Value.Date
            End If

            If Not idaTo.Value Is Nothing Then
                idaTo.Value = idaTo.Value.Date
            End If

            If Not G_fncReserveDtCheck(idaFrom, strTitle, idaTo, strTitle) Then Exit Function

            G_fncDateCompareCheck = True

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' 合計計算
    ''' </summary>
    ''' <returns>正常：数量×単価  異常：0</returns>
    ''' <remarks></remarks>
    Public Function G_fncSumCalc(ByRef lngQuantityValue As Long, _
                                 ByRef dblUnitPrice As Double, _
                                 Optional ByRef bytTaxRound As TAX_ROUND = modBaseConstant.TAX_ROUND.ROUND, _
                                 Optional ByRef intUnit As Integer = 1, _
                                 Optional ByRef intPos As Integer = 0, _
                                 Optional ByRef dblMaxValue As Double = 0, _
                                 Optional ByRef dblMinValue As Double = 0, _
                                 Optional ByRef strPriceCalcStr As String = "", _
                                 Optional ByRef strA As String = "", _
                                 Optional ByRef strB As String = "", _
                                 Optional ByRef strC As String = "", _
                                 Optional ByRef strD As String = "", _
                                 Optional ByRef strE As String = "", _
                                 Optional ByRef strF As String = "") As Double
        ' Computes quantity-in-units times unit price, rounds it, then clamps it. The quantity is
        ' first turned into a count of whole units, rounded up. The product, or the formula
        ' result, is rounded to intPos digits in the direction bytTaxRound gives. A limit of 0
        ' means "no limit", so a limit of exactly zero cannot be set.
        Try
            Dim lngCnt As Long = 0

            ' A zero price skips the calculation entirely, but the clamps below still run: with
            ' dblMinValue 100 the result becomes 100, not 0.
            If dblUnitPrice = 0 Then
                G_fncSumCalc = 0
            Else
                ' intUnit 0 uses the raw quantity. Any other value divides with floating-point
                ' division and rounds up: quantity 25 with intUnit 10 gives 2.5, so 3 units, and
                ' at a price of 120 the amount is 360.
                If intUnit = 0 Then
                    lngCnt = lngQuantityValue
                Else
                    lngCnt = CLng(TORVAVIK.Common.Utility.UtilNumber.DecCeil(lngQuantityValue / intUnit))
                End If

                ' With a formula, G_fncCalcFormula puts the unit count, not the raw quantity, in
                ' place of "#" and the unit price in place of "@". bytTaxRound picks DecCeil for
                ' CEIL, DecFloor for FLOOR and DecRound for anything else, each at intPos
                ' digits.
                If strPriceCalcStr <> "" Then
                    Select Case (bytTaxRound)
                        Case modBaseConstant.TAX_ROUND.CEIL
                            G_fncSumCalc = CType(TORVAVIK.Common.Utility.UtilNumber.DecCeil(G_fncCalcFormula _
                                                    (strPriceCalcStr, strA, strB, strC, strD, strE, strF, lngCnt.ToString, dblUnitPrice.ToString), intPos), Double)
                        Case modBaseConstant.TAX_ROUND.FLOOR
                            G_fncSumCalc = CType(TORVAVIK.Common.Utility.UtilNumber.DecFloor(G_fncCalcFormula _
                                                    (strPriceCalcStr, strA, strB, strC, strD, strE, strF, lngCnt.ToString, dblUnitPrice.ToString), intPos), Double)
                        Case Else
                            G_fncSumCalc = CType(TORVAVIK.Common.Utility.UtilNumber.DecRound(G_fncCalcFormula _
                                                    (strPriceCalcStr, strA, strB, strC, strD, strE, strF, lngCnt.ToString, dblUnitPrice.ToString), intPos), Double)
                    End Select
                Else
                    ' Without a formula the amount is simply units times price. For example, 3
                    ' units at 10.25 give 30.75, and at intPos 0 CEIL yields 31, FLOOR 30 and the
                    ' default rounding 31.
                    Select Case (bytTaxRound)
                        Case modBaseConstant.TAX_ROUND.CEIL
                            G_fncSumCalc = CType(TORVAVIK.Common.Utility.UtilNumber.DecCeil(TORVAVIK.Common.Utility.UtilNumber.ToDouble(lngCnt) * dblUnitPrice, intPos), Double)
                        Case modBaseConstant.TAX_ROUND.FLOOR
                            G_fncSumCalc = CType(TORVAVIK.Common.Utility.UtilNumber.DecFloor(TORVAVIK.Common.Utility.UtilNumber.ToDouble(lngCnt) * dblUnitPrice, intPos), Double)
                        Case Else
                            G_fncSumCalc = CType(TORVAVIK.Common.Utility.UtilNumber.DecRound(TORVAVIK.Common.Utility.UtilNumber.ToDouble(lngCnt) * dblUnitPrice, intPos), Double)
                    End Select
                End If
            End If

            ' The maximum is applied before the minimum, so if dblMinValue is larger than
            ' dblMaxValue every result ends up at dblMinValue.
            If dblMaxValue <> 0 AndAlso G_fncSumCalc > dblMaxValue Then
                G_fncSumCalc = dblMaxValue
            End If

            If dblMinValue <> 0 AndAlso G_fncSumCalc < dblMinValue Then
                G_fncSumCalc = dblMinValue
            End If

            Exit Function
        Catch ex As Exception
            G_fncSumCalc = 0
            Throw
        End Try
    End Function

    Public Function G_fncCalcFormula(ByRef strCalcStr As String, _
                                     Optional ByRef strA As String = "", _
                                     Optional ByRef strB As String = "", _
                                     Optional ByRef strC As String = "", _
                                     Optional ByRef strD As String = "", _
                                     Optional ByRef strE As String = "", _
                                     Optional ByRef strF As String = "", _
                                     Optional ByRef strQuantityValue As String = "", _
                                     Optional ByRef strUnitPrice As String = "") As Double
        ' Builds an arithmetic expression from strCalcStr and evaluates it with
        ' UtilNumber.CalcFormula. Each single uppercase character A to F becomes strA to strF, "#"
        ' becomes the quantity and "@" the unit price. A value that is empty or not numeric is
        ' inserted as "0". Every other character, including lowercase letters, is copied as is.
        ' For example, "#*@*(100-A)/100" with quantity "3", price "200" and A "10" becomes
        ' "3*200*(100-10)/100", which evaluates to 540. An empty formula returns 0.
        Try
            Dim mintCnt As Integer = 0
            G_fncCalcFormula = 0
            If Not strCalcStr = "" Then
                Dim mstrCalcStr As String = ""
                For mintCnt = 0 To strCalcStr.Length - 1
                    Select Case strCalcStr.Substring(mintCnt, 1)
                        Case "A"
                            If Not strA = "" AndAlso IsNumeric(strA) Then
                                mstrCalcStr = mstrCalcStr & strA
                            Else
                                mstrCalcStr = mstrCalcStr & "0"
                            End If
                        Case "B"
                            If Not strB = "" AndAlso IsNumeric(strB) Then
                                mstrCalcStr = mstrCalcStr & strB
                            Else
                                mstrCalcStr = mstrCalcStr & "0"
                            End If
                        Case "C"
                            If Not strC = "" AndAlso IsNumeric(strC) Then
                                mstrCalcStr = mstrCalcStr & strC
                            Else
                                mstrCalcStr = mstrCalcStr & "0"
                            End If
                        Case "D"
                            If Not strD = "" AndAlso IsNumeric(strD) Then
                                mstrCalcStr = mstrCalcStr & strD
                            Else
                                mstrCalcStr = mstrCalcStr & "0"
                            End If
                        Case "E"
                            If Not strE = "" AndAlso IsNumeric(strE) Then
                                mstrCalcStr = mstrCalcStr & strE
                            Else
                                mstrCalcStr = mstrCalcStr & "0"
                            End If
                        Case "F"
                            If Not strF = "" AndAlso IsNumeric(strF) Then
                                mstrCalcStr = mstrCalcStr & strF
                            Else
                                mstrCalcStr = mstrCalcStr & "0"
                            End If
                        Case "#"
                            If Not strQuantityValue = "" AndAlso IsNumeric(strQuantityValue) Then
                                mstrCalcStr = mstrCalcStr & strQuantityValue
                            Else
                                mstrCalcStr = mstrCalcStr & "0"
                            End If
                        Case "@"
                            If Not strUnitPrice = "" AndAlso IsNumeric(strUnitPrice) Then
                                mstrCalcStr = mstrCalcStr & strUnitPrice
                            Else
                                mstrCalcStr = mstrCalcStr & "0"
                            End If
                        Case Else
                            ' Operators, digits, parentheses and spaces pass through unchanged, so
                            ' literal numbers can be mixed with the placeholders.
                            mstrCalcStr = mstrCalcStr & strCalcStr.Substring(mintCnt, 1)
                    End Select
                Next
                G_fncCalcFormula = TORVAVIK.Common.Utility.UtilNumber.CalcFormula(mstrCalcStr)
            End If
        Catch ex As Exception
            G_fncCalcFormula = 0
            Throw
        End Try
    End Function

    ''' <summary>
    ''' コードチェック処理
    ''' </summary>
    ''' <param name="intMasterNo">マスタNO</param>
    ''' <param name="objCode">対象コード</param>
    ''' <param name="strMsg">メッセージ表示用文字</param>
    ''' <param name="strWhere">追加検索条件</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function G_fncCodeToName(ByRef intMasterNo As MASTER_NO, _
                                    ByRef objCode As Object, _
                                    Optional ByRef strMsg As String = "", _
                                    Optional ByRef strWhere As String = "") As String

        ' Returns the master name for the code in objCode.Text, or "" when the text is blank after
        ' trimming or the code is not found. objCode is late-bound and needs Text and Focus. The
        ' columns and table come from G_fncGetMasterInfo. The code goes through UtilString.ToSql
        ' before being concatenated, while strWhere is appended verbatim inside parentheses, so it
        ' must already be valid SQL.
        G_fncCodeToName = ""
        Try
            Dim mstrSql As New System.Text.StringBuilder
            Dim mstcMaster As MasterInfo
            If Not Len(Trim(CStr(objCode.Text & ""))) = 0 Then
                mstcMaster = G_fncGetMasterInfo(intMasterNo)

                mstrSql.Append("SELECT ")
                mstrSql.Append(mstcMaster.strCodeColNm & " AS CODE, ")
                mstrSql.Append(mstcMaster.strNameColNm & " AS NAME ")
                mstrSql.Append("FROM ")
                ' strView is written directly in front of the table name; G_fncGetMasterName
                ' leaves it out, so the two functions can query different sources for the same
                ' master.
                mstrSql.Append(mstcMaster.strView & " ")
                mstrSql.Append(mstcMaster.strTableNm & " ")
                mstrSql.Append("WHERE ")
                mstrSql.Append(mstcMaster.strCodeColNm & " = " & TORVAVIK.Common.Utility.UtilString.ToSql(objCode.text) & " ")

                ' Only masters whose MasterInfo has blnDelFlg set filter out rows with a non-zero
                ' DEL_FLG.
                If mstcMaster.blnDelFlg Then
                    mstrSql.Append("AND ")
                    mstrSql.Append("DEL_FLG = 0 ")
                End If

                If Not strWhere = "" Then
                    mstrSql.Append("AND ")
                    mstrSql.Append(" (").Append(strWhere).Append(") ")
                End If

                Using mobjReader As System.Data.Common.DbDataReader = modBaseVariable.G_objDbClient.ExecuteReader(mstrSql.ToString)
                    If mobjReader.Read Then
                        ' Appending "" turns a database null into an empty string instead of
                        ' failing the conversion.
                        G_fncCodeToName = CType(mobjReader("NAME") & "", String)
                    Else
                        ' The unknown-code message appears only when strMsg is given. In that case
                        ' the control is focused first and then its text is cleared. Without
                        ' strMsg the caller gets "" and the input stays as typed.
                        If Not strMsg = "" Then
                            G_fncMsgBox("入力された" & strMsg & "は該当データが存在しません。", vbInformation, My.Application.Info.Title)
                            objCode.Focus()
                            objCode.Text = ""
                        End If
                    End If
                End Using
            End If

            Exit Function
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' コンボ設定処理
    ''' </summary>
    ''' <param name="intMasterNo">マスタNO</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function G_fncGetMasterInfo(ByRef intMasterNo As MASTER_NO) As MasterInfo

        ' Fills a MasterInfo with display labels and SQL names for one master. Each known case
        ' sets strMasterName plus any names that differ from the defaults. Defaults are then
        ' filled for every blank field: the table is "BMT" plus the enum value in three digits
        ' (value 12 gives "BMT012"), and the columns are "<table>.<object>_CD" and
        ' "<table>.<object>_NM". An unlisted value leaves the structure as Clear left it. The
        ' value is assigned in Finally so it is set on every path.
        Dim stcMasterInfo As New MasterInfo

        Try
            stcMasterInfo.Clear()
            Dim strObject As String = ""

            Select Case intMasterNo
                Case MASTER_NO.USER                     'ユーザー
                    stcMasterInfo.strMasterName = "氏名"
                    stcMasterInfo.strNameNm = "氏名"
                    strObject = "USER"
                Case MASTER_NO.SECTION                  '部門
                    stcMasterInfo.strMasterName = "部門"
                    strObject = "SECTION"
                Case MASTER_NO.COMPANY                  '会社
                    stcMasterInfo.strMasterName = "会社情報"
                    stcMasterInfo.strCodeNm = "会社コード"
                    stcMasterInfo.strNameNm = "会社名"
                    strObject = "COMPANY"
                ' The code master names its columns without a table prefix and sets no object
                ' name, so only its table name and labels come from the defaults below.
                Case MASTER_NO.CODE                     'コード
                    stcMasterInfo.strMasterName = "コード"
                    stcMasterInfo.strCodeNm = "種別コード"
                    stcMasterInfo.strNameNm = "種別名"
                    stcMasterInfo.strSubCodeNm = "コード"
                    stcMasterInfo.strSubNameNm = "値１"
                    stcMasterInfo.strCodeColNm = "KIND_CD"
                    stcMasterInfo.strNameColNm = "KIND_NM"
                    stcMasterInfo.strSubCodeColNm = "CODE"
                    stcMasterInfo.strSubNameColNm = "VALUE1"
                Case MASTER_NO.PLACE                    '場所
                    stcMasterInfo.strMasterName = "場所"
                    strObject = "PLACE"
                Case MASTER_NO.EQ_CLASS                 '備品分類
                    stcMasterInfo.strMasterName = "備品分類"
                    strObject = "EQ_CLASS"

            End Select

            ' Defaults apply only to recognised masters, since strMasterName stays blank
            ' otherwise.
            If Not stcMasterInfo.strMasterName = "" Then
                Dim intCode As Integer = CType(intMasterNo, Integer)
                If stcMasterInfo.strTableNm = "" Then stcMasterInfo.strTableNm = "BMT" & intCode.ToString("000")
                ' Labels default to the master name plus a suffix: for "部門" they become "部門コード"
                ' and "部門名".
                If stcMasterInfo.strCodeNm = "" Then stcMasterInfo.strCodeNm = stcMasterInfo.strMasterName & "コード"
                If stcMasterInfo.strNameNm = "" Then stcMasterInfo.strNameNm = stcMasterInfo.strMasterName & "名"
                If stcMasterInfo.strCodeColNm = "" Then stcMasterInfo.strCodeColNm = stcMasterInfo.strTableNm & "." & strObject & "_CD"
                If stcMasterInfo.strNameColNm = "" Then stcMasterInfo.strNameColNm = stcMasterInfo.strTableNm & "." & strObject & "_NM"
            End If

        Catch ex As Exception
            Throw
        Finally
            G_fncGetMasterInfo = stcMasterInfo
        End Try

    End Function

    ''' <summary>
    ''' マスタコードから名称を求める
    ''' </summary>
    ''' <param name="intMasterNo">マスタNO</param>
    ''' <param name="strCode">コード</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function G_fncGetMasterName(ByRef intMasterNo As MASTER_NO, _
                                       ByRef strCode As String) As String

        ' Looks up a master name from a plain code string. Like G_fncCodeToName it selects by the
        ' code column and honours blnDelFlg, but it reads from strTableNm only, takes no extra
        ' condition and shows no message. An empty code or a missing row gives "".
        G_fncGetMasterName = ""
        Try
            Dim mstrSql As New System.Text.StringBuilder
            Dim mstcMaster As MasterInfo

            If Len(strCode) = 0 Then Exit Function

            mstcMaster = G_fncGetMasterInfo(intMasterNo)

            mstrSql.Append("SELECT ")
            mstrSql.Append(mstcMaster.strCodeColNm & " AS CODE, ")
            mstrSql.Append(mstcMaster.strNameColNm & " AS NAME ")
            mstrSql.Append("FROM ")
            mstrSql.Append(mstcMaster.strTableNm & " ")
            mstrSql.Append("WHERE ")
            mstrSql.Append(mstcMaster.strCodeColNm & " = " & TORVAVIK.Common.Utility.UtilString.ToSql(strCode) & " ")

            If mstcMaster.blnDelFlg Then
                mstrSql.Append("AND ")
                mstrSql.Append("DEL_FLG = 0 ")
            End If

            Using mobjReader As System.Data.Common.DbDataReader = modBaseVariable.G_objDbClient.ExecuteReader(mstrSql.ToString)
                If mobjReader.Read Then
                    G_fncGetMasterName = CType(mobjReader("NAME") & "", String)
                Else
                    G_fncGetMasterName = ""
                End If
            End Using

            Exit Function
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' システムコンフィグ取得処理
    ''' </summary>
    ''' <param name="strKindCd">汎用コード種別コード</param>
    ''' <param name="strCode">汎用コード</param>
    ''' <param name="bytValueNo">値NO</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function G_fncGetSystemConfig(ByRef strKindCd As String, _
                                          Optional ByRef strCode As String = "*", _
                                          Optional ByRef bytValueNo As Byte = 1) As String

        ' Reads one VALUEn column of the SAT001 row for the kind and code (default "*"). The
        ' number is spliced into the column name, so bytValueNo 3 reads VALUE3 through the alias
        ' VALUE_, and it must name a column that exists. A missing row gives "", and a null value
        ' also gives "" through the appended empty string.
        Try
            G_fncGetSystemConfig = ""
            Dim mstrSql As New System.Text.StringBuilder
            mstrSql.Append(" SELECT VALUE").Append(bytValueNo.ToString).Append(" AS VALUE_ ")
            mstrSql.Append("   FROM SAT001 ")
            mstrSql.Append("  WHERE KIND_CD = ").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strKindCd))
            mstrSql.Append("    AND CODE    = ").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strCode))

            Using mobjReader As System.Data.Common.DbDataReader = modBaseVariable.G_objDbClient.ExecuteReader(mstrSql.ToString)
                If mobjReader.Read Then
                    G_fncGetSystemConfig = CType(mobjReader("VALUE_") & "", String)
                End If
            End Using

        Catch ex As Exception
            G_fncGetSystemConfig = ""
            Throw
        End Try

    End Function

    ''' <summary>
    ''' システムコンフィグ格納処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function G_fncSetSystemConfig(ByRef strKindCd As String, _
                                            ByRef strKindNm As String, _
                                            ByRef strCode As String, _
                                            ByRef strValue1 As String, _
                                            Optional ByRef strValue2 As String = "", _
                                            Optional ByRef strValue3 As String = "", _
                                            Optional ByRef strValue4 As String = "", _
                                            Optional ByRef strValue5 As String = "", _
                                            Optional ByRef strValue6 As String = "", _
                                            Optional ByRef strValue7 As String = "", _
                                            Optional ByRef strValue8 As String = "", _
                                            Optional ByRef strValue9 As String = "", _
                                            Optional ByRef strValue10 As String = "", _
                                            Optional ByRef lngOutOrder As Long = 0, _
                                            Optional ByRef strMemo As String = "") As Boolean
        ' Replaces the SAT001 row for the kind and code by deleting it and inserting a new one
        ' with the ten values, display order and memo. The two statements run separately. When a
        ' transaction is open they commit or roll back together, as the file-path functions below
        ' arrange; without one, a failed insert would leave the row deleted. Strings pass through
        ' UtilString.ToSql, and lngOutOrder is written as a bare number.
        Try
            G_fncSetSystemConfig = False

            Dim mstrSql As New System.Text.StringBuilder

            mstrSql.Append(" DELETE FROM SAT001 ")
            mstrSql.Append(" WHERE  [KIND_CD] = ").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strKindCd))
            mstrSql.Append(" AND    [CODE]    = ").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strCode))
            modBaseVariable.G_objDbClient.ExecuteNonQuery(mstrSql.ToString)

            mstrSql = New System.Text.StringBuilder
            mstrSql.Append(" INSERT INTO	SAT001 ")
            mstrSql.Append(" ( ")
            mstrSql.Append("     [KIND_CD] ")
            mstrSql.Append("    ,[CODE] ")
            mstrSql.Append("    ,[KIND_NM] ")
            mstrSql.Append("    ,[VALUE1] ")
            mstrSql.Append("    ,[VALUE2] ")
            mstrSql.Append("    ,[VALUE3] ")
            mstrSql.Append("    ,[VALUE4] ")
            mstrSql.Append("    ,[VALUE5] ")
            mstrSql.Append("    ,[VALUE6] ")
            mstrSql.Append("    ,[VALUE7] ")
            mstrSql.Append("    ,[VALUE8] ")
            mstrSql.Append("    ,[VALUE9] ")
            mstrSql.Append("    ,[VALUE10] ")
            mstrSql.Append("    ,[OUT_ORDER] ")
            mstrSql.Append("    ,[MEMO] ")
            mstrSql.Append(" ) ")
            mstrSql.Append(" VALUES ")
            mstrSql.Append(" ( ")
            mstrSql.Append("     ").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strKindCd))
            mstrSql.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strCode))
            mstrSql.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strKindNm))
            mstrSql.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strValue1))
            mstrSql.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strValue2))
            mstrSql.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strValue3))
            mstrSql.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strValue4))
            mstrSql.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strValue5))
            mstrSql.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strValue6))
            mstrSql.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strValue7))
            mstrSql.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strValue8))
            mstrSql.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strValue9))
            mstrSql.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strValue10))
            mstrSql.Append("    ,").Append(lngOutOrder.ToString)
            mstrSql.Append("    ,").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strMemo))
            mstrSql.Append(" ) ")
            modBaseVariable.G_objDbClient.ExecuteNonQuery(mstrSql.ToString)

            G_fncSetSystemConfig = True
            Exit Function

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' ログインユーザ情報を取得する
    ''' </summary>
    ''' <param name="strUserCd">ユーザコード</param>
    ''' <returns>True:正常 False:異常</returns>
    ''' <remarks></remarks>
    Public Function G_fncGetUserInfo(ByVal strUserCd As String) As Boolean

        ' Loads the login user's name and section into the shared G_stcUserInfo. The structure is
        ' cleared first and the code is stored even when no row is found. A missing or deleted
        ' user therefore leaves the name and section empty, yet the function still returns True;
        ' callers must check strUserNm to detect it. The outer join lets a user whose section is
        ' missing or deleted still load, with empty section fields.
        Try
            G_fncGetUserInfo = False
            Dim mstrSql As New System.Text.StringBuilder

            G_stcUserInfo.Clear()
            G_stcUserInfo.strUserCd = strUserCd
            If Not (strUserCd = "" OrElse strUserCd = Nothing) Then
                mstrSql.Append(" SELECT BMT001.USER_CD ")
                mstrSql.Append("       ,BMT001.USER_NM ")
                mstrSql.Append("       ,BMT001.USER_NM_KANA ")
                mstrSql.Append("       ,BMT001.PSWD ")
                mstrSql.Append("       ,BMT002.SECTION_CD ")
                mstrSql.Append("       ,BMT002.SECTION_NM ")
                mstrSql.Append("       ,BMT002.SECTION_NM_S ")
                mstrSql.Append("   FROM BMT001 ")
                mstrSql.Append("         LEFT OUTER JOIN BMT002 ")
                mstrSql.Append("             ON (BMT002.SECTION_CD    = BMT001.SECTION_CD ")
                mstrSql.Append("             AND BMT002.DEL_FLG       = 0 ) ")
                mstrSql.Append("  WHERE BMT001.USER_CD       = " & TORVAVIK.Common.Utility.UtilString.ToSql(strUserCd))
                mstrSql.Append("    AND BMT001.DEL_FLG       = 0 ")

                Using mobjReader As System.Data.Common.DbDataReader = _
                            modBaseVariable.G_objDbClient.ExecuteReader(mstrSql.ToString)
                    If mobjReader.Read Then
                        G_stcUserInfo.strUserNm = CType(mobjReader("USER_NM") & "", String)
                        G_stcUserInfo.strSectionCd = CType(mobjReader("SECTION_CD") & "", String)
                        G_stcUserInfo.strSectionNm = CType(mobjReader("SECTION_NM") & "", String)
                    End If
                End Using

            End If

            G_fncGetUserInfo = True
            Exit Function

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' コンボへの設定
    ''' </summary>
    ''' <param name="bytKind">区分[1:コモン][2:コード][3:フラグ][4:サービス区分][5:保険][6:制度][7:事業所]</param>
    ''' <param name="icoCombo1">コンボ1</param>
    ''' <param name="strKindCd1">表示データの種別コード</param>
    ''' <param name="bytValNo1">表示データの値NO</param>
    ''' <param name="icoCombo2">コンボ2</param>
    ''' <param name="strKindCd2">表示データの種別コード</param>
    ''' <param name="bytValNo2">表示データの値NO</param>
    ''' <param name="icoCombo3">コンボ3</param>
    ''' <param name="strKindCd3">表示データの種別コード</param>
    ''' <param name="bytValNo3">表示データの値NO</param>
    ''' <param name="icoCombo4">コンボ4</param>
    ''' <param name="strKindCd4">表示データの種別コード</param>
    ''' <param name="bytValNo4">表示データの値NO</param>
    ''' <param name="icoCombo5">コンボ5</param>
    ''' <param name="strKindCd5">表示データの種別コード</param>
    ''' <param name="bytValNo5">表示データの値NO</param>
    ''' <param name="icoCombo6">コンボ6</param>
    ''' <param name="strKindCd6">表示データの種別コード</param>
    ''' <param name="bytValNo6">表示データの値NO</param>
    ''' <returns>True:正常 False:異常</returns>
    ''' <remarks></remarks>
    Public Function G_fncSetCombo(ByRef bytKind As Byte, _
                                  ByRef icoCombo1 As ComboEx, _
                                  ByRef strKindCd1 As String, _
                                  Optional ByRef bytValNo1 As Byte = 1, _
                                  Optional ByRef blnBlank1 As Boolean = True, _
                                  Optional ByRef icoCombo2 As ComboEx = Nothing, _
                                  Optional ByRef strKindCd2 As String = "", _
                                  Optional ByRef bytValNo2 As Byte = 1, _
                                  Optional ByRef blnBlank2 As Boolean = True, _
                                  Optional ByRef icoCombo3 As ComboEx = Nothing, _
                                  Optional ByRef strKindCd3 As String = "", _
                                  Optional ByRef bytValNo3 As Byte = 1, _
                                  Optional ByRef blnBlank3 As Boolean = True, _
                                  Optional ByRef icoCombo4 As ComboEx = Nothing, _
                                  Optional ByRef strKindCd4 As String = "", _
                                  Optional ByRef bytValNo4 As Byte = 1, _
                                  Optional ByRef blnBlank4 As Boolean = True, _
                                  Optional ByRef icoCombo5 As ComboEx = Nothing, _
                                  Optional ByRef strKindCd5 As String = "", _
                                  Optional ByRef bytValNo5 As Byte = 1, _
                                  Optional ByRef blnBlank5 As Boolean = True, _
                                  Optional ByRef icoCombo6 As ComboEx = Nothing, _
                                  Optional ByRef strKindCd6 As String = "", _
                                  Optional ByRef bytValNo6 As Byte = 1, _
                                  Optional ByRef blnBlank6 As Boolean = True) As Boolean

        ' Fills up to six combos with one query. All supplied combos are cleared, and each gets a
        ' leading blank item with value -1 when its blnBlank flag is set. Rows for every non-empty
        ' kind code are read in one pass, and each row goes to every combo whose kind matches, so
        ' two combos with the same kind both receive it. bytKind must be one of the three
        ' BMT015_CLASS_KIND cases handled below, which choose the table and key column.
        Try
            G_fncSetCombo = False
            Dim mstrSql As New System.Text.StringBuilder

            If Not icoCombo1 Is Nothing Then icoCombo1.Items.Clear()
            If Not icoCombo2 Is Nothing Then icoCombo2.Items.Clear()
            If Not icoCombo3 Is Nothing Then icoCombo3.Items.Clear()
            If Not icoCombo4 Is Nothing Then icoCombo4.Items.Clear()
            If Not icoCombo5 Is Nothing Then icoCombo5.Items.Clear()
            If Not icoCombo6 Is Nothing Then icoCombo6.Items.Clear()

            If Not icoCombo1 Is Nothing AndAlso blnBlank1 Then icoCombo1.SetItem("", -1, "")
            If Not icoCombo2 Is Nothing AndAlso blnBlank2 Then icoCombo2.SetItem("", -1, "")
            If Not icoCombo3 Is Nothing AndAlso blnBlank3 Then icoCombo3.SetItem("", -1, "")
            If Not icoCombo4 Is Nothing AndAlso blnBlank4 Then icoCombo4.SetItem("", -1, "")
            If Not icoCombo5 Is Nothing AndAlso blnBlank5 Then icoCombo5.SetItem("", -1, "")
            If Not icoCombo6 Is Nothing AndAlso blnBlank6 Then icoCombo6.SetItem("", -1, "")

            ' The key column is selected twice. VALUE_ becomes each item's value, and the VALUE0
            ' alias lets bytValNo 0 show the key itself as the display text.
            mstrSql.Append(" SELECT KIND_CD ")
            Select Case bytKind
                Case BMT015_CLASS_KIND.SAT001
                    mstrSql.Append(" ,CODE   AS VALUE_ ")
                    mstrSql.Append(" ,CODE   AS VALUE0 ")
                Case BMT015_CLASS_KIND.SAT004
                    mstrSql.Append(" ,FLG_ID AS VALUE_ ")
                    mstrSql.Append(" ,FLG_ID AS VALUE0 ")
                Case BMT015_CLASS_KIND.BMT015
                    mstrSql.Append(" ,CODE   AS VALUE_ ")
                    mstrSql.Append(" ,CODE   AS VALUE0 ")
            End Select
            mstrSql.Append(" ,VALUE1 ")
            mstrSql.Append(" ,VALUE2 ")
            mstrSql.Append(" ,VALUE3 ")
            mstrSql.Append(" ,VALUE4 ")
            mstrSql.Append(" ,VALUE5 ")
            mstrSql.Append(" ,VALUE6 ")
            mstrSql.Append(" ,VALUE7 ")
            mstrSql.Append(" ,VALUE8 ")
            mstrSql.Append(" ,VALUE9 ")
            mstrSql.Append(" ,VALUE10 ")
            mstrSql.Append(" ,MEMO ")
            Select Case bytKind
                Case BMT015_CLASS_KIND.SAT001
                    mstrSql.Append(" FROM SAT001 ")
                Case BMT015_CLASS_KIND.SAT004
                    mstrSql.Append(" FROM SAT004 ")
                Case BMT015_CLASS_KIND.BMT015
                    mstrSql.Append(" FROM BMT015 ")
            End Select
            ' Produces "WHERE KIND_CD IN (<kind1>,<kind2>,...)". Kind 1 is always included even
            ' when empty, and later kinds only when non-empty.
            mstrSql.Append(" WHERE KIND_CD IN ( ")
            mstrSql.Append(TORVAVIK.Common.Utility.UtilString.ToSql(strKindCd1))
            If Not strKindCd2 = "" Then mstrSql.Append(",").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strKindCd2))
            If Not strKindCd3 = "" Then mstrSql.Append(",").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strKindCd3))
            If Not strKindCd4 = "" Then mstrSql.Append(",").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strKindCd4))
            If Not strKindCd5 = "" Then mstrSql.Append(",").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strKindCd5))
            If Not strKindCd6 = "" Then mstrSql.Append(",").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strKindCd6))
            mstrSql.Append(" ) ")

            Select Case bytKind
                Case BMT015_CLASS_KIND.SAT001
                    mstrSql.Append(" ORDER BY KIND_CD, OUT_ORDER, CODE ")
                Case BMT015_CLASS_KIND.SAT004
                    mstrSql.Append(" ORDER BY KIND_CD, OUT_ORDER, FLG_ID ")
                Case BMT015_CLASS_KIND.BMT015
                    ' Only BMT015 filters deleted rows, and the condition must come after the IN
                    ' list and before ORDER BY.
                    mstrSql.Append(" AND   DEL_FLG = 0 ")
                    mstrSql.Append(" ORDER BY KIND_CD, OUT_ORDER, CODE ")
            End Select

            Using mobjReader As System.Data.Common.DbDataReader = modBaseVariable.G_objDbClient.ExecuteReader(mstrSql.ToString)
                'コンボに値を設定する
                Do While mobjReader.Read
                    ' Display text is VALUE<bytValNo>, the value is VALUE_ and the third argument
                    ' is MEMO. SAT004 keys are converted to integers so the selected value
                    ' compares as a number; the other tables keep strings.
                    If Not icoCombo1 Is Nothing AndAlso mobjReader("KIND_CD") & "" = strKindCd1 Then
                        icoCombo1.SetItem(mobjReader("VALUE" & bytValNo1.ToString) & "", _
                                                    IIf(bytKind = BMT015_CLASS_KIND.SAT004, UtilNumber.ToInt(mobjReader("VALUE_") & ""), mobjReader("VALUE_") & ""), _
                                                    mobjReader("MEMO") & "")
                    End If

                    If Not icoCombo2 Is Nothing AndAlso mobjReader("KIND_CD") & "" = strKindCd2 Then
                        icoCombo2.SetItem(mobjReader("VALUE" & bytValNo2.ToString) & "", _
                                                    IIf(bytKind = BMT015_CLASS_KIND.SAT004, UtilNumber.ToInt(mobjReader("VALUE_") & ""), mobjReader("VALUE_") & ""), _
                                                    mobjReader("MEMO") & "")
                    End If

                    If Not icoCombo3 Is Nothing AndAlso mobjReader("KIND_CD") & "" = strKindCd3 Then
                        icoCombo3.SetItem(mobjReader("VALUE" & bytValNo3.ToString) & "", _
                                                    IIf(bytKind = BMT015_CLASS_KIND.SAT004, UtilNumber.ToInt(mobjReader("VALUE_") & ""), mobjReader("VALUE_") & ""), _
                                                    mobjReader("MEMO") & "")
                    End If

                    If Not icoCombo4 Is Nothing AndAlso mobjReader("KIND_CD") & "" = strKindCd4 Then
                        icoCombo4.SetItem(mobjReader("VALUE" & bytValNo4.ToString) & "", _
                                                    IIf(bytKind = BMT015_CLASS_KIND.SAT004, UtilNumber.ToInt(mobjReader("VALUE_") & ""), mobjReader("VALUE_") & ""), _
                                                    mobjReader("MEMO") & "")
                    End If

                    If Not icoCombo5 Is Nothing AndAlso mobjReader("KIND_CD") & "" = strKindCd5 Then
                        icoCombo5.SetItem(mobjReader("VALUE" & bytValNo5.ToString) & "", _
                                                    IIf(bytKind = BMT015_CLASS_KIND.SAT004, UtilNumber.ToInt(mobjReader("VALUE_") & ""), mobjReader("VALUE_") & ""), _
                                                    mobjReader("MEMO") & "")
                    End If

                    If Not icoCombo6 Is Nothing AndAlso mobjReader("KIND_CD") & "" = strKindCd6 Then
                        icoCombo6.SetItem(mobjReader("VALUE" & bytValNo6.ToString) & "", _
                                                    IIf(bytKind = BMT015_CLASS_KIND.SAT004, UtilNumber.ToInt(mobjReader("VALUE_") & ""), mobjReader("VALUE_") & ""), _
                                                    mobjReader("MEMO") & "")
                    End If

                Loop
            End Using

            G_fncSetCombo = True

            Exit Function
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' コンボアイテムを取得し設定する
    ''' </summary>
    ''' <param name="bytKind">取得する場所[1:コモン][2:コード][3:フラグ][4:サービス区分][5:保険][6:制度][7:事業所]</param>
    ''' <param name="strKindCd1">表示データの種別コード</param>
    ''' <param name="bytValNo1">表示データの値NO</param>
    ''' <param name="blnBlank1">先頭ブランク挿入フラグ</param>
    ''' <returns>取得した値</returns>
    Public Function G_fncGetComboItem(ByRef bytKind As Byte, _
                                      ByRef strKindCd1 As String, _
                                      Optional ByRef bytValNo1 As Byte = 1, _
                                      Optional ByRef blnBlank1 As Boolean = True _
                                      ) As List(Of ComboItem)

        ' Returns the items for a single kind as a list instead of filling a control, using the
        ' same key column, display column, ordering and DEL_FLG rule as G_fncSetCombo. The
        ' optional blank entry carries value -1 there too. Items are built as ComboItem(0,
        ' Nothing, text, memo, value), so the argument order differs from SetItem in
        ' G_fncSetCombo.
        Try
            Dim mlst As New List(Of Editors.ComboItem)
            Dim mstrSql As New System.Text.StringBuilder

            'コンボを一旦クリア
            mlst.Clear()

            If blnBlank1 Then
                mlst.Add(New Editors.ComboItem(0, Nothing, "", "", -1))
            End If

            mstrSql.Append(" SELECT KIND_CD ")
            Select Case bytKind
                Case BMT015_CLASS_KIND.SAT001
                    mstrSql.Append(" ,CODE   AS VALUE_ ")
                    mstrSql.Append(" ,CODE   AS VALUE0 ")
                Case BMT015_CLASS_KIND.SAT004
                    mstrSql.Append(" ,FLG_ID AS VALUE_ ")
                    mstrSql.Append(" ,FLG_ID AS VALUE0 ")
                Case BMT015_CLASS_KIND.BMT015
                    mstrSql.Append(" ,CODE   AS VALUE_ ")
                    mstrSql.Append(" ,CODE   AS VALUE0 ")
            End Select
            mstrSql.Append(" ,VALUE1 ")
            mstrSql.Append(" ,VALUE2 ")
            mstrSql.Append(" ,VALUE3 ")
            mstrSql.Append(" ,VALUE4 ")
            mstrSql.Append(" ,VALUE5 ")
            mstrSql.Append(" ,VALUE6 ")
            mstrSql.Append(" ,VALUE7 ")
            mstrSql.Append(" ,VALUE8 ")
            mstrSql.Append(" ,VALUE9 ")
            mstrSql.Append(" ,VALUE10 ")
            mstrSql.Append(" ,MEMO ")
            Select Case bytKind
                Case BMT015_CLASS_KIND.SAT001
                    mstrSql.Append(" FROM SAT001 ")
                Case BMT015_CLASS_KIND.SAT004
                    mstrSql.Append(" FROM SAT004 ")
                Case BMT015_CLASS_KIND.BMT015
                    mstrSql.Append(" FROM BMT015 ")
            End Select
            mstrSql.Append(" WHERE KIND_CD = ").Append(TORVAVIK.Common.Utility.UtilString.ToSql(strKindCd1))
            Select Case bytKind
                Case BMT015_CLASS_KIND.SAT001
                    mstrSql.Append(" ORDER BY KIND_CD, OUT_ORDER, CODE ")
                Case BMT015_CLASS_KIND.SAT004
                    mstrSql.Append(" ORDER BY KIND_CD, OUT_ORDER, FLG_ID ")
                Case BMT015_CLASS_KIND.BMT015
                    mstrSql.Append(" AND   DEL_FLG = 0 ")
                    mstrSql.Append(" ORDER BY KIND_CD, OUT_ORDER, CODE ")
            End Select

            Using mobjReader As System.Data.Common.DbDataReader = modBaseVariable.G_objDbClient.ExecuteReader(mstrSql.ToString)
                Do While mobjReader.Read
                    If mobjReader("KIND_CD") & "" = strKindCd1 Then
                        mlst.Add(New Editors.ComboItem(0, Nothing, mobjReader("VALUE" & bytValNo1.ToString) & "", _
                                                       mobjReader("MEMO") & "", _
                                                       IIf(bytKind = BMT015_CLASS_KIND.SAT004, UtilNumber.ToInt(mobjReader("VALUE_") & ""), mobjReader("VALUE_") & "")))
                    End If
                Loop
            End Using

            Return mlst

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' セル情報をエクセルに出力する処理[1シート]
    ''' </summary>
    ''' <param name="eshSheet">出力するシート名</param>
    ''' <param name="strFileName">出力するエクセルのダフォルトのファイル名</param>
    ''' <returns>True:正常 False:異常</returns>
    ''' <remarks></remarks>
    Public Function G_fncElTabelleSaveXlsFile(ByRef eshSheet As SheetEx, _
                                              ByRef strFileName As String, _
                                              Optional ByRef blnHeaderOut As Boolean = True, _
                                              Optional ByRef intLeftColumn As Integer = -1, _
                                              Optional ByRef intRightColumn As Integer = -1, _
                                              Optional ByRef blnHiddenOut As Boolean = False) As Boolean

        ' Exports a grid to .xls. The user picks a path; the sheet is copied into a new SheetEx,
        ' which gets an optional header row, has the columns outside the left and right bounds and
        ' any hidden ones removed, and receives borders and a sheet name. The copy is saved and
        ' opened, and the chosen folder is stored in SAT001 for next time. Cancelling the dialog
        ' returns False without writing anything. Finally always disposes the copy and restores
        ' the cursor, even on cancel.
        Dim mstrSaveFilePath As String = ""
        Dim mshtCopySheet As New SheetEx
        Dim mstrSheetName As String = ""

        Try
            G_fncElTabelleSaveXlsFile = False
            Dim mstrOutPutPath As String = G_fncGetSystemConfig("SYSTEM_FILE_OUT_PATH")
            Dim mintCnt As Integer

            'ダイアログボックスを表示して、保存先を設定させる
            Using dlgSave As New System.Windows.Forms.SaveFileDialog
                ' The timestamp comes from the database clock through Sysdate: strFileName "List"
                ' gives "List_" followed by fourteen digits and ".xls".
                dlgSave.FileName = strFileName & "_" & modBaseVariable.G_objDbClient.Sysdate.ToString("yyyyMMddHHmmss") & ".xls"
                ' Starts in the folder saved by an earlier export when it still exists, otherwise
                ' in the user's Documents folder.
                If System.IO.Directory.Exists(mstrOutPutPath) Then
                    dlgSave.InitialDirectory = mstrOutPutPath
                Else
                    dlgSave.InitialDirectory = _
                        System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
                End If
                dlgSave.Filter = _
                    "Microsoft Office Excel ブック (*.xls)|*.xls|すべてのファイル (*.*)|*.*"
                dlgSave.Title = "Excelファイルの保存"
                dlgSave.RestoreDirectory = True

                'ダイアログを表示する
                If dlgSave.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                    Exit Function
                End If
                mstrSaveFilePath = dlgSave.FileName
            End Using

            ' The wait cursor is set only after the dialog closes, so it is not shown while the
            ' user is choosing a file.
            eshSheet.FindForm.Cursor = Cursors.WaitCursor

            '装飾や罫線等名残がシートに格納されるが
            '余計な表示をしないよう常に新しいシートをコピーする
            mshtCopySheet.MaxRows = eshSheet.MaxRows
            mshtCopySheet.MaxColumns = eshSheet.MaxColumns
            'コピーしたシートを作成する
            mshtCopySheet.Copy(eshSheet, _
                               New Range("*:*"), _
                               New Position("A1"), _
                               CType(3, DataTransferMode))

            '画面のグリッドの見出しをコピーしたシートの先頭に出力する
            '見出しはシートの先頭（0行目）に追加する
            If blnHeaderOut Then
                eshSheet.ClearSortString()
                ' The header goes in a new row 0 and every data row moves down one. Its captions
                ' come from the source column headers, so it must be built before any columns are
                ' removed; the header cells are removed together with their columns.
                mshtCopySheet.InsertRow(0, False)
                mshtCopySheet.Rows(0).Editor = New GrapeCity.Win.ElTabelle.Editors.TextEditor
                mshtCopySheet.Rows(0).AlignHorizontal = CType(2, GrapeCity.Win.ElTabelle.AlignHorizontal)
                mshtCopySheet.Rows(0).Font = eshSheet.ColumnHeaders.Font

                '1行目に選択されていない列の項目をコピーしていく
                For mintCnt = 0 To eshSheet.ColumnHeaders.MaxColumns - 1
                    mshtCopySheet.Item(mintCnt, 0).Text = eshSheet.ColumnHeaders.Item(mintCnt, 0).Caption
                    mshtCopySheet.Item(mintCnt, 0).BackColor = G_stcUserInfo.objGroupColor
                    mshtCopySheet.Item(mintCnt, 0).ForeColor = G_stcUserInfo.objGroupFColor
                Next mintCnt
            End If

            'スプレッドに左右列の指定がある場合は出力から削除する
            '右列指定が常にアクティブなときのみ行う
            If intRightColumn > 0 AndAlso intRightColumn < mshtCopySheet.MaxColumns - 1 Then
                '右から指定列までカラムを削除する
                mshtCopySheet.RemoveColumn(intRightColumn + 1, mshtCopySheet.MaxColumns - intRightColumn - 1, False)
            End If

            '左列指定が常にアクティブなときのみ行う
            If intLeftColumn > 0 AndAlso intLeftColumn <= mshtCopySheet.MaxColumns - 1 Then
                ' Runs after the right-hand trim, so the left bound is checked against the reduced
                ' column count. For example, with ten columns, intRightColumn 6 first removes
                ' columns 7 to 9, then intLeftColumn 2 removes columns 0 and 1, leaving the
                ' original columns 2 to 6.
                mshtCopySheet.RemoveColumn(0, intLeftColumn, False)
            End If

            ' 非表示項目を出力しない場合
            If Not blnHiddenOut Then
                ' Scans from the last column down so that removing one column does not shift the
                ' indexes still to be visited.
                For mintCnt = mshtCopySheet.MaxColumns - 1 To 0 Step -1
                    If mshtCopySheet.Columns(mintCnt).Hidden Then
                        mshtCopySheet.RemoveColumn(mintCnt, 1, False)
                    End If
                Next mintCnt
            End If

            ' 罫線を設定する
            mshtCopySheet.SetBorder(New GrapeCity.Win.ElTabelle.Range(0, 0, mshtCopySheet.MaxColumns - 1, mshtCopySheet.MaxRows - 1) _
                                 , New GrapeCity.Win.ElTabelle.BorderLine(modBaseVariable.G_stcUserInfo.objSheetLineColor, CType(7, BorderLineStyle)) _
                                 , Borders.All)

            'シート名がファイル名から生成されるため英数字以外で作成しようとすると例外になり作成できない
            For mintCnt = 0 To strFileName.Length - 1
                ' Characters in this list, half- and full-width, are dropped from the sheet name,
                ' which is built from strFileName without the timestamp. Example: "備品_一覧(全)"
                ' becomes "備品一覧全". When nothing is left, "EvviRio" is used.
                If InStr("=><+-*/%^!_|~?:(),""{};[] ＝＞＜＋－＊／％＾！＿｜￣？：（），""｛｝；［］　", strFileName.Substring(mintCnt, 1)) = 0 Then
                    mstrSheetName = mstrSheetName & strFileName.Substring(mintCnt, 1)
                End If
            Next
            If mstrSheetName = "" Then mstrSheetName = "EvviRio"

            'シート名を設定する
            mshtCopySheet.Name = mstrSheetName

            'コピーしたシートをエクセル出力する
            mshtCopySheet.SaveXlsFile(mstrSaveFilePath)

            '出力したExcelファイルの表示を行う
            If System.IO.File.Exists(mstrSaveFilePath) Then
                ' The desktop's opener (xdg-open) opens the file with the program registered for its type.
                System.Diagnostics.Process.Start("xdg-open", """" & mstrSaveFilePath & """")
            Else
                ' The existence check after saving is the only sign of a failed save. The folder
                ' is still stored below and the function still returns True.
                G_fncMsgBox("Excel出力に失敗しました。" & mstrSaveFilePath & "が存在しません。", vbExclamation, My.Application.Info.Title)
            End If

            '出力元のファイルのパスをデータベースに格納する
            modBaseVariable.G_objDbClient.BeginTransaction()
            Try
                ' Stores the chosen folder under kind SYSTEM_FILE_OUT_PATH and code "*", cut to
                ' 100 with UtilString.LeftB. The transaction keeps G_fncSetSystemConfig's delete
                ' and insert together. A path cut short will not exist on the next call, which
                ' then starts in Documents.
                G_fncSetSystemConfig("SYSTEM_FILE_OUT_PATH", "ファイル出力パス", "*", _
                                      UtilString.LeftB(IO.Path.GetDirectoryName(mstrSaveFilePath), _
                                          100))
                modBaseVariable.G_objDbClient.Commit()

            Catch ex As Exception
                modBaseVariable.G_objDbClient.Rollback()
                Throw
            End Try

            G_fncElTabelleSaveXlsFile = True

        Catch ex As Exception
            Throw
        Finally
            'コピーシートをオブジェクトから削除する
            mshtCopySheet.Dispose()

            ' Runs on every exit path. FindForm is called again here, so the sheet must still sit
            ' on a form when the function ends.
            eshSheet.FindForm.Cursor = Cursors.Default
        End Try

    End Function

    Public Function G_fncGetFilePath(ByRef strFileName As String, _
                                     ByRef strFilePath As String) As Boolean
        ' Shows the same save dialog as the export and returns the chosen full path through
        ' strFilePath, without writing any file. It stores the folder in SAT001 inside a
        ' transaction just as the export does. On cancel, strFilePath keeps its previous value and
        ' the result is False.
        Try
            G_fncGetFilePath = False

            Dim mstrOutPutPath As String = G_fncGetSystemConfig("SYSTEM_FILE_OUT_PATH")

            'ダイアログボックスを表示して、保存先を設定させる
            Using dlgSave As New System.Windows.Forms.SaveFileDialog
                dlgSave.FileName = strFileName & "_" & modBaseVariable.G_objDbClient.Sysdate.ToString("yyyyMMddHHmmss") & ".xls"
                If System.IO.Directory.Exists(mstrOutPutPath) Then
                    dlgSave.InitialDirectory = mstrOutPutPath
                Else
                    dlgSave.InitialDirectory = _
                        System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
                End If
                dlgSave.Filter = _
                    "Microsoft Office Excel ブック (*.xls)|*.xls|すべてのファイル (*.*)|*.*"
                dlgSave.Title = "Excelファイルの保存"
                dlgSave.RestoreDirectory = True

                'ダイアログを表示する
                If dlgSave.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                    Exit Function
                End If
                strFilePath = dlgSave.FileName
            End Using

            '選択されたファイルのパスをデータベースに格納する
            modBaseVariable.G_objDbClient.BeginTransaction()
            Try
                G_fncSetSystemConfig("SYSTEM_FILE_OUT_PATH", "ファイル出力パス", "*", _
                                      UtilString.LeftB(System.IO.Path.GetDirectoryName(strFilePath), _
                                          100))
                modBaseVariable.G_objDbClient.Commit()

            Catch ex As Exception
                modBaseVariable.G_objDbClient.Rollback()
                Throw
            End Try

            G_fncGetFilePath = True

            Exit Function
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function G_fncGetImageFile(ByRef strFilePath As String) As Image
        ' Returns Nothing for an empty path without a message, and Nothing after a message for a
        ' path that does not exist. Image.FromFile keeps the file locked until the returned Image
        ' is disposed, so the caller owns that disposal.
        Try
            G_fncGetImageFile = Nothing

            If strFilePath <> "" Then
                If (System.IO.File.Exists(strFilePath)) Then
                    G_fncGetImageFile = System.Drawing.Image.FromFile(strFilePath)
                Else
                    G_fncMsgBox(strFilePath & "存在しません。", vbExclamation, My.Application.Info.Title)
                End If
            End If

        Catch ex As Exception
            G_fncGetImageFile = Nothing
            Throw
        End Try
    End Function


    Public Function G_fncSqlToSheet(ByRef strSql As String, _
                                    ByRef eshSheet As Sheet, _
                                    Optional ByRef blnMsgOut As Boolean = True, _
                                    Optional ByRef intRowHeight As Integer = -1, _
                                    Optional ByRef intMaxCnt As Integer = -1) As Boolean
        ' Binds a query result to a sheet. The old binding is dropped first, so the sheet is left
        ' empty when the result is refused. When intMaxCnt is positive and exceeded, a message
        ' asks for narrower conditions and nothing is bound, yet True is still returned. Otherwise
        ' the "List" table is bound; borders and the optional row height are applied only when
        ' there are rows. An empty result gets a message when blnMsgOut is set.
        Dim mdstGridData As New DataSet
        Try
            G_fncSqlToSheet = False

            ' The caller's Redraw setting is saved so it can be restored after each message, for
            ' which Redraw is briefly forced on.
            Dim mblnRedraw As Boolean = eshSheet.Redraw
            eshSheet.DataSource = Nothing

            ' The adapter comes from the database client and is used late-bound; it fills a table
            ' named "List", which the rest of the function reads by that name.
            Using mobjDataAdapter As Object = modBaseVariable.G_objDbClient.DataAdapter(strSql)
                mobjDataAdapter.Fill(mdstGridData, "List")
            End Using

            If intMaxCnt > 0 AndAlso mdstGridData.Tables("List").Rows.Count > intMaxCnt Then
                eshSheet.Redraw = True
                ' The limit is formatted with thousands separators: intMaxCnt 1000 against 1001
                ' rows shows "1,000".
                G_fncMsgBox("該当データが" & intMaxCnt.ToString("#,##0") & "件を超えています。再度絞込み条件を追加してください。", vbExclamation, My.Application.Info.Title)
                eshSheet.Redraw = mblnRedraw
            Else
                eshSheet.DataSource = mdstGridData.Tables("List")
                If eshSheet.MaxRows > 0 Then
                    '罫線を設定する
                    eshSheet.SetBorder(New GrapeCity.Win.ElTabelle.Range(0, 0, eshSheet.MaxColumns - 1, eshSheet.MaxRows - 1) _
                                 , New GrapeCity.Win.ElTabelle.BorderLine(modBaseVariable.G_stcUserInfo.objSheetLineColor, CType(7, BorderLineStyle)) _
                                 , Borders.All)

                    'シートの行幅を設定する
                    If intRowHeight > 0 Then
                        eshSheet.Rows.SetAllRowsHeight(intRowHeight)
                    End If
                End If

                If blnMsgOut AndAlso eshSheet.MaxRows = 0 Then
                    eshSheet.Redraw = True
                    G_fncMsgBox("該当データが存在しません。", vbInformation, My.Application.Info.Title)
                    eshSheet.Redraw = mblnRedraw
                End If
            End If

            G_fncSqlToSheet = True
            Exit Function

        Catch ex As Exception
            Throw
        Finally
            mdstGridData.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' 画面のグリッドの行をエクセルにそのまま出力する
    ''' </summary>
    ''' <param name="eshList">アウトプットするシート</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function G_fncExcelOutput(ByRef eshList As SheetEx, ByRef strTitle As String) As Boolean
        ' An empty grid shows a message; otherwise the grid is exported with the default options:
        ' header row on, all columns and hidden columns dropped. True is returned either way,
        ' including when the user cancels the save dialog.
        Try
            G_fncExcelOutput = False

            If eshList.MaxRows = 0 Then
                G_fncMsgBox("該当データが存在しません。", vbInformation, My.Application.Info.Title)
            Else
                G_fncElTabelleSaveXlsFile(eshList, strTitle)
            End If

            G_fncExcelOutput = True

            Exit Function
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' グリッドの行数をカウント表示する
    ''' </summary>
    ''' <returns>True:正常 False:異常</returns>
    ''' <remarks></remarks>
    Public Function G_fncSetCount(ByRef lblCount As LabelEx, ByRef eshList As SheetEx) As Boolean

        Try
            G_fncSetCount = False
            ' Example: 1234 rows show "対象件数 1,234件".
            lblCount.Text = "対象件数 " & eshList.MaxRows.ToString("#,##0") & "件"
            G_fncSetCount = True
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' 診療年月日nから決済年月日nを求める
    ''' </summary>
    ''' <param name="datArgs">診療年月日n</param>
    ''' <param name="bytKindId">判定区分[1:該当期間開始][2:該当期間終了][3:3ヶ月分開始][4:1ヶ月分開始]</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function G_fncGetSettleDt(ByRef datArgs As Date, ByRef bytKindId As Byte) As Date
        ' Returns a period boundary derived from the company settlement day in BMT011 (company
        ' "*"). The Select Case first sets fallbacks from the calendar, used when no row exists.
        ' Kinds 1 and 2 give the start and end of the settlement year containing datArgs. Kind 3
        ' gives the start and other kinds the end of the settlement month containing datArgs.
        Try
            Dim intSettleM As Integer
            Dim intSettleD As Integer
            Dim mstrSql As New System.Text.StringBuilder

            Select Case bytKindId
                Case 1
                    G_fncGetSettleDt = CDate(datArgs.Year.ToString("0000") & "/01/01")
                Case 2
                    G_fncGetSettleDt = CDate(datArgs.Year.ToString("0000") & "/12/31")
                Case 3
                    G_fncGetSettleDt = CDate(datArgs.Year.ToString("0000") & "/" & _
                                           datArgs.Month.ToString("00") & "/01")
                Case Else
                    G_fncGetSettleDt = CDate(datArgs.Year.ToString("0000") & "/" & _
                                           datArgs.Month.ToString("00") & "/01")
                    G_fncGetSettleDt = G_fncGetSettleDt.AddMonths(1).AddDays(-1)
            End Select

            ' Null settlement fields come back as 0, and the checks below turn 0 into defaults.
            mstrSql.Append(" SELECT IIF(ISNULL(SETTLE_M), 0, SETTLE_M) AS SETTLE_M ")
            mstrSql.Append("       ,IIF(ISNULL(SETTLE_D), 0, SETTLE_D) AS SETTLE_D ")
            mstrSql.Append(" FROM   BMT011 ")
            mstrSql.Append(" WHERE  COMPANY_CD = ").Append(TORVAVIK.Common.Utility.UtilString.ToSql("*"))

            Using mobjReader As System.Data.Common.DbDataReader = modBaseVariable.G_objDbClient.ExecuteReader(mstrSql.ToString)

                Dim strSettleDt As String = ""

                If mobjReader.Read Then
                    ' A month outside 1 to 12, including the 0 that replaces null, means December.
                    If (1 <= UtilNumber.ToByte(mobjReader("SETTLE_M")) And 12 >= UtilNumber.ToByte(mobjReader("SETTLE_M"))) Then
                        intSettleM = UtilNumber.ToByte(mobjReader("SETTLE_M") & "")
                    Else
                        intSettleM = 12
                    End If

                    ' Any day of 28 or more becomes 31, and the IsDate fallback below then turns
                    ' it into the real month end. A day of 0 produces an invalid date string and
                    ' also ends at month end: day 30 in February, for example, closes on the last
                    ' day of February.
                    If (UtilNumber.ToByte(mobjReader("SETTLE_D")) < 28) Then
                        intSettleD = UtilNumber.ToByte(mobjReader("SETTLE_D") & "")
                    Else
                        intSettleD = 31
                    End If

                    ' Yearly kinds: the closing date in datArgs's year moves to the next year if
                    ' datArgs is later. Kind 1 then takes the day after the previous closing. For
                    ' example, a closing of March 31 and datArgs in June of year Y give March 31
                    ' of Y+1 for kind 2 and April 1 of Y for kind 1.
                    If bytKindId <= 2 Then

                        strSettleDt = datArgs.Year.ToString("0000") & "/" & intSettleM.ToString("00") & "/" & intSettleD.ToString("00")
                        If Not IsDate(strSettleDt) Then

                            strSettleDt = UtilDate.ToDate(datArgs.Year.ToString("0000") & "/" & intSettleM.ToString("00") & "/" & "01").AddMonths(1).AddDays(-1)

                        End If
                        If datArgs.Date > UtilDate.ToDate(strSettleDt) Then
                            strSettleDt = UtilDate.ToDate(strSettleDt).AddYears(1)
                        End If

                        If bytKindId = 1 Then
                            strSettleDt = UtilDate.ToDate(strSettleDt).AddDays(1).AddYears(-1)
                        End If

                    Else

                        ' Monthly kinds: the closing day in datArgs's month moves one month on if
                        ' datArgs is later, and kind 3 takes the day after the previous closing.
                        ' With closing day 20 and datArgs on the 25th of month M, other kinds
                        ' return the 20th of M+1 and kind 3 the 21st of M.
                        strSettleDt = datArgs.Year.ToString("0000") & "/" & datArgs.Month.ToString("00") & "/" & intSettleD.ToString("00")
                        If Not IsDate(strSettleDt) Then

                            strSettleDt = UtilDate.ToDate(datArgs.Year.ToString("0000") & "/" & datArgs.Month.ToString("00") & "/" & "01").AddMonths(1).AddDays(-1)
                        End If
                        If datArgs.Date > UtilDate.ToDate(strSettleDt) Then
                            strSettleDt = UtilDate.ToDate(strSettleDt).AddMonths(1)
                        End If

                        If bytKindId = 3 Then
                            strSettleDt = UtilDate.ToDate(strSettleDt).AddDays(1).AddMonths(-1)
                        End If

                    End If

                End If

                If Not strSettleDt = "" Then
                    G_fncGetSettleDt = UtilDate.ToDate(strSettleDt)
                End If

            End Using

            Exit Function
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' 診療年月日nから決済年度nを求める
    ''' </summary>
    ''' <param name="datArgs">診療年月日n</param>
    ''' <param name="bytKindId">判定区分[0:伝票年度][1:該当期間開始][2:該当期間終了][3:3ヶ月分開始][4:1ヶ月分開始]</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function G_fncGetSettleYear(ByRef datArgs As DateTime, ByRef bytKindId As Byte) As Integer
        ' Returns the settlement year (kind 0) or the quarter 1 to 4 within it (any other kind).
        ' The closing defaults to March 31 of datArgs's year and is replaced by the month and day
        ' of a newly constructed CompanyMaster when both are in range. SETTLE_YEAR "0" names the
        ' year after its starting calendar year; any other value names it after the year that
        ' follows.
        Try
            Dim datBase As DateTime
            Dim intTarget As Int32
            Dim intRtnVal As Int32
            Dim intSettle As Int32
            Dim strYear As String = datArgs.ToString("yyyy")

            'ベースを決める　３月末
            datBase = UtilDate.ToDate(strYear & "/03/31")

            Dim stcCmp As New modBaseStructure.CompanyMaster

            Dim strSettleM As String = stcCmp.strSettleM
            Dim strSettleD As String = stcCmp.strSettleD

            'システムから各項目を取得する
            Dim strKijun As String = G_fncGetSystemConfig("SETTLE_YEAR")

            If UtilNumber.ToInt(strSettleM) < 1 OrElse UtilNumber.ToInt(strSettleM) > 12 OrElse UtilNumber.ToInt(strSettleD) < 1 OrElse UtilNumber.ToInt(strSettleD) > 31 Then
                'なし
            Else
                ' Days from 28 up mean the last day of the settlement month, so 30 and 31 work in
                ' short months too.
                If (UtilNumber.ToInt(strSettleD) >= 28) Then
                    '月末でいい
                    datBase = DateAdd("d", -1, DateAdd("m", 1, UtilDate.ToDate(strYear & "/" & strSettleM & "/" & "01")))
                Else
                    datBase = UtilDate.ToDate(strYear & "/" & strSettleM & "/" & strSettleD)
                End If

            End If

            ' datArgs is a DateTime while datBase has no time, so any moment during the closing
            ' day itself, such as 10:00, already counts as after the closing.
            If datArgs > datBase Then
                If strKijun = "0" Then
                    intTarget = UtilNumber.ToInt(strYear)
                Else
                    intTarget = UtilNumber.ToInt(DateAdd("yyyy", 1, datArgs).ToString("yyyy"))
                End If
            Else

                ' A December month-end closing makes the settlement year the calendar year,
                ' whatever SETTLE_YEAR says. In every branch datBase ends as the last closing
                ' before datArgs.
                If datBase.ToString("MM") = "12" AndAlso UtilNumber.ToInt(datBase.ToString("dd")) >= 28 Then
                    intTarget = UtilNumber.ToInt(strYear)
                    datBase = DateAdd("yyyy", -1, datBase)
                Else
                    If strKijun = "0" Then
                        intTarget = UtilNumber.ToInt(DateAdd("yyyy", -1, datArgs).ToString("yyyy"))
                    Else
                        intTarget = UtilNumber.ToInt(strYear)
                    End If
                    datBase = DateAdd("yyyy", -1, datBase)
                End If

            End If

            ' Quarters count in three-month steps from the day after that closing. With the March
            ' 31 default, datArgs in May is quarter 1 and datArgs in February is quarter 4, since
            ' the year began April 1 of the previous calendar year.
            If datArgs >= DateAdd("m", 9, DateAdd("d", 1, datBase)) Then
                intRtnVal = 4
            ElseIf datArgs >= DateAdd("m", 6, DateAdd("d", 1, datBase)) Then
                intRtnVal = 3
            ElseIf datArgs >= DateAdd("m", 3, DateAdd("d", 1, datBase)) Then
                intRtnVal = 2
            Else
                intRtnVal = 1
            End If

            If bytKindId = 0 Then
                intSettle = intTarget
            Else
                intSettle = intRtnVal
            End If

            Return intSettle

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' ステータスラベルを更新
    ''' </summary>
    ''' <param name="strLabelText">更新後の文字列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function G_fncSetStatusLabel(Optional ByRef strLabelText As String = "") As Boolean
        Try
            ' Writes to the default instance of frmREG160, the status strip that G_fncMsgBox
            ' updates for every message.
            frmREG160.ToolStripStatusLabel.Text = strLabelText

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' （共通関数）メッセージボックスの処理
    ''' </summary>
    ''' <param name="strPrompt">表示メッセージ</param>
    ''' <param name="intButtons">メッセージのスタイル</param>
    ''' <param name="strTitle">タイトル</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''     2011/02/11  メッセージボックス表示時にステータスバーにメッセージを表示します
    ''' </history>
    Public Function G_fncMsgBox(ByRef strPrompt As String, ByRef intButtons As Integer, ByRef strTitle As String) As MsgBoxResult
        ' The message box is modal, so the status label changes only after the user closes it.
        ' Only an intButtons exactly equal to Exclamation copies the text to the label. vbOKOnly +
        ' vbExclamation, as used in this module, equals it because OK-only is zero. Information
        ' messages, or Exclamation combined with other buttons, clear the label instead.
        Try
            G_fncMsgBox = MsgBox(strPrompt, intButtons, strTitle)

            ' 警告メッセージの場合はステータスバーにも表示する
            If intButtons = MsgBoxStyle.Exclamation Then
                ' Line breaks are removed so the text stays on one status line; removing CR and LF
                ' one by one already removes every CR-LF pair.
                G_fncSetStatusLabel(strPrompt.Replace(vbCr, "").Replace(vbLf, "").Replace(vbCrLf, ""))
            Else
                G_fncSetStatusLabel()
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

End Module
