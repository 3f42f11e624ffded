Imports TORVAVIK.Win.Controls

''' <summary>
''' 画面の基底クラス
''' </summary>
''' <remarks>変更フラグと変更検知ハンドラを持ちます。終了確認は各画面で行います。</remarks>
Public Class frmBase
    Inherits System.Windows.Forms.Form

#Region "フィールド"
    ''' <summary>変更フラグ</summary>
    Protected P_blnChangeFlg As Boolean
    ''' <summary>編集中フラグ</summary>
    Protected P_blnEdit As Boolean
#End Region

#Region "関数"
    ''' <summary>
    ''' 変更検知ハンドラの設定
    ''' </summary>
    ''' <param name="ctlParent">対象のコントロール(配下すべて)</param>
    ''' <returns>True:正常 False:異常</returns>
    Protected Function P_fncSetChangedHandle(ByVal ctlParent As System.Windows.Forms.Control) As Boolean
        Try
            ' The result starts as False and becomes True only after the loop finishes. Any
            ' exception is rethrown, so a caller sees the exception rather than a False result.
            P_fncSetChangedHandle = False

            ' Only direct children are listed here. Deeper controls are reached by the recursive
            ' call below.
            For Each ctlCntrl As Control In ctlParent.Controls
                If ctlCntrl.HasChildren Then
                    ' The nested call registers handlers on the child's own controls before the
                    ' child itself is checked. Its return value is not used, and a failure there
                    ' surfaces as the rethrown exception.
                    P_fncSetChangedHandle(ctlCntrl)
                End If

                ' Select Case True runs the first Case whose test is True. Check boxes and radio
                ' buttons report edits through CheckedChanged, the text-like controls through
                ' TextChanged, and any other control type gets no handler.
                Select Case True
                    Case TypeOf ctlCntrl Is CheckBoxEx
                        AddHandler CType(ctlCntrl, CheckBoxEx).CheckedChanged, AddressOf TextChanged_ValueChanged
                    Case TypeOf ctlCntrl Is RadioButtonEx
                        AddHandler CType(ctlCntrl, RadioButtonEx).CheckedChanged, AddressOf TextChanged_ValueChanged
                    Case TypeOf ctlCntrl Is EditEx, TypeOf ctlCntrl Is MaskEx, TypeOf ctlCntrl Is DateEx, _
                         TypeOf ctlCntrl Is NumberEx, TypeOf ctlCntrl Is ComboEx
                        AddHandler ctlCntrl.TextChanged, AddressOf TextChanged_ValueChanged
                End Select
            Next ctlCntrl

            P_fncSetChangedHandle = True

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' 値が変わった場合
    ''' </summary>
    Protected Overridable Sub TextChanged_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Any registered control change marks the screen as edited. Derived screens clear the
            ' flag after saving or after the user agrees to discard input.
            P_blnChangeFlg = True
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' 画面タイトルの取得
    ''' </summary>
    Protected Function P_fncGetMeText() As String
        ' Derived screens can read the caption through this method without touching Me.Text
        ' directly.
        Return Me.Text
    End Function
#End Region

End Class
