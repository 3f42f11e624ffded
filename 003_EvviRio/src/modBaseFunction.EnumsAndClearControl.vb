Option Explicit On

Imports TORVAVIK.Win.Controls

Partial Public Module modBaseFunction

    ''' <summary>
    ''' コンボの取得元テーブル区分
    ''' </summary>
    Public Enum BMT015_CLASS_KIND As Byte
        ''' <summary>
        ''' Each value equals the number in its member's name, for example SAT004 is 4.
        ''' </summary>
        SAT001 = 1
        SAT004 = 4
        BMT015 = 15
    End Enum

    ''' <summary>
    ''' 入力管理の設定区分(G_fncSetInputManConfigの区分)
    ''' </summary>
    Public Enum E_INPUTMAN As Byte
        E_INPUTMAN_NOPROTECT = 0
        E_INPUTMAN_MUST_INPUT = 1
        E_INPUTMAN_DISABLED = 3
    End Enum

    ''' <summary>
    ''' コントロールのクリア
    ''' </summary>
    ''' <param name="objArgs">クリアを行うコントロール(配下すべて)</param>
    ''' <returns>True:正常 False:異常</returns>
    ''' <remarks>入力項目、枠付きの表示ラベル、チェックボックス、シートの行をクリアします。</remarks>
    Public Function G_fncClearControl(ByRef objArgs As System.Windows.Forms.Control) As Boolean

        Try
            ' Any exception is rethrown, so a caller gets either True or the exception.
            G_fncClearControl = False

            For Each ctlCntrl As Control In objArgs.Controls
                ' Select Case True runs only the first Case that holds, so a control of a listed
                ' type is cleared but its own child controls are not visited.
                Select Case True
                    Case TypeOf ctlCntrl Is SheetEx
                        CType(ctlCntrl, SheetEx).MaxRows = 0
                    Case TypeOf ctlCntrl Is ComboEx
                        CType(ctlCntrl, ComboEx).SelectedIndex = -1
                        ctlCntrl.Text = ""
                    Case TypeOf ctlCntrl Is DateEx
                        CType(ctlCntrl, DateEx).Value = Nothing
                    Case TypeOf ctlCntrl Is NumberEx
                        CType(ctlCntrl, NumberEx).Value = Nothing
                    Case TypeOf ctlCntrl Is EditEx, TypeOf ctlCntrl Is MaskEx
                        ctlCntrl.Text = ""
                    Case TypeOf ctlCntrl Is CheckBoxEx
                        CType(ctlCntrl, CheckBoxEx).Checked = False
                    Case TypeOf ctlCntrl Is LabelEx
                        ' Only labels with a border are cleared, so borderless caption labels keep
                        ' their text.
                        If CType(ctlCntrl, LabelEx).BorderStyle <> BorderStyle.None Then ctlCntrl.Text = ""
                    Case ctlCntrl.HasChildren
                        ' Any other control with children is cleared recursively, to any depth;
                        ' the nested call's result is not checked.
                        G_fncClearControl(ctlCntrl)
                End Select
            Next ctlCntrl

            G_fncClearControl = True

        Catch ex As Exception
            Throw
        End Try

    End Function

End Module
