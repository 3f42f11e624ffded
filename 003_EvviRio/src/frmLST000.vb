'''=============================================================================
'''<summary>コード一覧(氏名などマスタのコードと名称を選択します)</summary>
Public Class frmLST000

#Region "構造体定義"
    ''' <summary>戻り引数を格納した構造体</summary>
    Friend Structure Lst000_Return
        ''' <summary>戻り値返却フラグ</summary>
        Friend blnReturn As Boolean
        ''' <summary>コード項目</summary>
        Friend strCode As String
        ''' <summary>名称項目</summary>
        Friend strName As String

        ''' <summary>構造体を初期化します。</summary>
        Friend Sub Clear()
            ' Resetting all three fields means a dialog closed without choosing returns blnReturn
            ' False with empty code and name.
            blnReturn = False
            strCode = ""
            strName = ""
        End Sub
    End Structure
#End Region

#Region "メンバー変数"
    ''' <summary>マスタ情報</summary>
    Dim P_stcMaster As MasterInfo
    ''' <summary>呼び出し元に返す引数を格納した構造体</summary>
    Dim P_stcReturn As Lst000_Return
    ''' <summary>WHERE句</summary>
    Dim P_strWhere As String = ""
    ''' <summary>コード初期選択項目</summary>
    Dim P_strCode As String = ""
#End Region

#Region "Showメソッド"
    ''' <summary>
    ''' <para>Showメソッド</para>
    ''' </summary>
    ''' <param name="bytMode">[IN]マスタNO(MASTER_NO)</param>
    ''' <param name="strWhere">[IN]追加検索条件</param>
    ''' <param name="strCode">[IN]初期選択項目</param>
    ''' <param name="strTitle">[IN]画面タイトル(""でマスタ名＋一覧)</param>
    ''' <param name="blnAll">[IN]削除済みも表示する</param>
    ''' <returns>Lst000_Return構造体</returns>
    Friend Function F_fncShow(ByVal bytMode As Byte, ByVal strWhere As String, ByVal strCode As String, _
                              ByVal strTitle As String, ByVal blnAll As Boolean) As Lst000_Return
        Try
            ' The Byte mode is cast to MASTER_NO to look up table, column and caption names for
            ' that master.
            P_stcMaster = G_fncGetMasterInfo(CType(bytMode, MASTER_NO))
            ' The flag is inverted: blnAll True leaves blnDelFlg False, so Load adds no DEL_FLG =
            ' 0 condition and deleted rows are listed too.
            P_stcMaster.blnDelFlg = Not blnAll
            P_strWhere = strWhere
            P_strCode = strCode
            ' The return value is cleared before showing, so a result left over from an earlier
            ' call on this instance is not returned again.
            P_stcReturn.Clear()

            ' 不明なマスタNOは表示しない
            If P_stcMaster.strMasterName <> "" Then
                ' An empty title falls back to the master name plus 一覧. For example, master name
                ' "X" gives the caption "X一覧".
                Me.Text = If(strTitle = "", P_stcMaster.strMasterName & "一覧", strTitle)
                ' This call blocks until btnOk_Click or btnBack_Click closes the form.
                Me.ShowDialog()
            End If

        Catch ex As Exception
            Throw
        Finally
            ' Assigning in Finally means an unknown master still returns the cleared structure.
            ' When an exception is rethrown, it still propagates past this assignment.
            F_fncShow = P_stcReturn
        End Try
    End Function
#End Region

#Region "フォームイベント"
    Private Sub frmLST000_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Column headers come from the same master info as the SQL, so the headers match the
            ' selected columns.
            colCode.Text = P_stcMaster.strCodeNm
            colName.Text = P_stcMaster.strNameNm

            Dim strSQL As New System.Text.StringBuilder
            ' The code and name columns are aliased CODE and NAME so the reader loop works the
            ' same for every master.
            strSQL.Append(" SELECT ").Append(P_stcMaster.strCodeColNm).Append(" AS CODE ")
            strSQL.Append("       ,").Append(P_stcMaster.strNameColNm).Append(" AS NAME ")
            strSQL.Append("   FROM ").Append(P_stcMaster.strTableNm)
            ' WHERE 1 = 1 lets each optional condition below start with AND. With the deleted-row
            ' filter and a caller condition "A = 1", the result is WHERE 1 = 1 AND DEL_FLG = 0 AND
            ' (A = 1) ORDER BY the code column.
            strSQL.Append("  WHERE 1 = 1 ")
            If P_stcMaster.blnDelFlg Then strSQL.Append("    AND DEL_FLG = 0 ")
            ' The caller's condition is wrapped in parentheses so an OR inside it cannot combine
            ' with the other conditions.
            If P_strWhere <> "" Then strSQL.Append("    AND (").Append(P_strWhere).Append(") ")
            strSQL.Append("  ORDER BY ").Append(P_stcMaster.strCodeColNm)

            ' The list is emptied first so reloading never appends to old rows.
            lvwList.Items.Clear()
            Using objReader As System.Data.Common.DbDataReader = G_objDbClient.ExecuteReader(strSQL.ToString)
                Do While objReader.Read
                    ' Appending "" turns the field into a String, so a null value becomes empty
                    ' text.
                    Dim objItem As ListViewItem = lvwList.Items.Add(objReader("CODE") & "")
                    objItem.SubItems.Add(objReader("NAME") & "")
                    ' Each row whose code equals the initial code is selected. An empty initial
                    ' code matches only rows with a blank code.
                    If objItem.Text = P_strCode Then objItem.Selected = True
                Loop
            End Using

        Catch ex As Exception
            ' On an error the message is shown and the dialog stays open with whatever rows were
            ' loaded before the failure.
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "コントロールイベント"
    ''' <summary>
    ''' A double-click on the list takes the same path as the OK button.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click, lvwList.DoubleClick
        Try
            ' 選択がない場合は閉じない
            If lvwList.SelectedItems.Count = 0 Then Exit Sub
            ' Only the first selected row is used. Sub-item 1 is the name column added while
            ' loading.
            P_stcReturn.strCode = lvwList.SelectedItems(0).Text
            P_stcReturn.strName = lvwList.SelectedItems(0).SubItems(1).Text
            ' blnReturn is set after both values are filled, which tells the caller the result is
            ' valid.
            P_stcReturn.blnReturn = True
            ' Closing ends ShowDialog in F_fncShow, which then returns P_stcReturn.
            Me.Close()
        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' blnReturn stays False here, so the caller leaves its fields unchanged.
        Me.Close()
    End Sub
#End Region

End Class
