''' <summary>
''' マスタメンテナンス画面の基底クラス
''' </summary>
Public Class frmBaseMaster
    Inherits EvviRio.frmBase

#Region "フィールド"
    ''' <summary>一覧の更新フラグ</summary>
    Protected F_UpdateFlg As Boolean
    ''' <summary>セル移動前の値</summary>
    Protected P_strNoTmp As String = ""
#End Region

#Region "関数"
    ''' <summary>
    ''' 画面タイトルの設定
    ''' </summary>
    Protected Sub P_fncSetMeText(ByVal strText As String)
        ' Sets the caption that P_fncGetMasterExcelName later derives the file name from.
        Me.Text = strText
    End Sub

    ''' <summary>
    ''' Excel出力ファイル名の取得(画面タイトルから「メンテナンス」を除いたもの)
    ''' </summary>
    Protected Function P_fncGetMasterExcelName() As String
        ' Every occurrence is removed. For example, a title "XマスタメンテナンスX" gives "XマスタX".
        Return Me.Text.Replace("メンテナンス", "")
    End Function
#End Region

End Class
