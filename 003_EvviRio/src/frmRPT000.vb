'''=============================================================================
'''<summary>帳票印刷(バーコード出力)</summary>
Public Class frmRPT000

#Region "メンバー変数"
    ''' <summary>呼び出し元の画面</summary>
    Dim P_frmOwner As System.Windows.Forms.Form
    ''' <summary>帳票に渡すパラメータ</summary>
    Dim P_stcNoStructure As NoStructure
#End Region

#Region "Showメソッド"
    ''' <summary>
    ''' <para>Showメソッド</para>
    ''' </summary>
    ''' <param name="frmOwner">[IN]呼び出し元の画面(G_fncGetReportがあればその帳票を使う)</param>
    ''' <param name="strTitle">[IN]画面と帳票のタイトル</param>
    ''' <param name="objNo">[IN]印刷するコードのList(Of String)</param>
    ''' <returns>True:印刷した False:印刷していない</returns>
    Friend Function F_fncShow(ByVal frmOwner As System.Windows.Forms.Form, ByVal strTitle As String, _
                              ByVal strNo1 As String, ByVal strNo2 As String, ByVal strNo3 As String, _
                              ByVal strNo4 As String, ByVal strNo5 As String, _
                              ByVal bytMode1 As Byte, ByVal bytMode2 As Byte, ByVal bytMode3 As Byte, _
                              ByVal bytMode4 As Byte, ByVal bytMode5 As Byte, _
                              ByVal objNo As Object) As Boolean
        Try
            ' The owner is kept so btnPrint_Click can look for its report method.
            P_frmOwner = frmOwner
            ' Clearing resets blnReturn, so closing without printing returns False.
            P_stcNoStructure.Clear()
            With P_stcNoStructure
                .strNo1 = strNo1
                .strNo2 = strNo2
                .strNo3 = strNo3
                .strNo4 = strNo4
                .strNo5 = strNo5
                .bytMode1 = bytMode1
                .bytMode2 = bytMode2
                .bytMode3 = bytMode3
                .bytMode4 = bytMode4
                .bytMode5 = bytMode5
                ' objNo must be a List(Of String), because Load casts it to that type to count the
                ' rows.
                .objNo = objNo
            End With
            Me.Text = strTitle

            ' This blocks until the form closes. The dialog is owned by the calling screen.
            Me.ShowDialog(frmOwner)

            ' The result is True only when btnPrint_Click printed successfully.
            Return P_stcNoStructure.blnReturn

        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

#Region "フォームイベント"
    Private Sub frmRPT000_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' インストールされているプリンタ(既定のプリンタを選択)
            Dim strDefault As String = New System.Drawing.Printing.PrinterSettings().PrinterName
            For Each strPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                cboPrinter.Items.Add(strPrinter)
            Next
            cboPrinter.SelectedItem = strDefault

            ' The count is formatted with thousands separators. For example, 1234 codes show as
            ' 出力件数 1,234件. If objNo is not a List(Of String), the cast throws and the error
            ' message is shown.
            lblCount.Text = "出力件数 " & CType(P_stcNoStructure.objNo, List(Of String)).Count.ToString("#,##0") & "件"

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "コントロールイベント"
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim objReport As Object

        Try
            Me.Cursor = Cursors.WaitCursor

            ' 呼び出し元が帳票を持つ場合はその帳票、ない場合は備品ラベル
            If P_frmOwner IsNot Nothing AndAlso P_frmOwner.GetType.GetMethod("G_fncGetReport") IsNot Nothing Then
                objReport = CallByName(P_frmOwner, "G_fncGetReport", CallType.Method)
            Else
                objReport = New rptREG161
            End If

            ' The report is disposed after the print attempt, whether it came from the owner or
            ' was created here.
            Using objReport
                ' The report receives the parameters, the chosen printer name and the title. If it
                ' returns False, nothing is printed and the dialog stays open.
                If objReport.G_fncRunDocument(P_stcNoStructure, cboPrinter.Text, Me.Text) Then
                    objReport.Document.Print(False, False)
                    ' The flag is set only after Print returns, and Close then ends ShowDialog in
                    ' F_fncShow.
                    P_stcNoStructure.blnReturn = True
                    Me.Close()
                End If
            End Using

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        Finally
            ' The cursor is restored on every path, including after an error.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' blnReturn stays False, so F_fncShow reports that nothing was printed.
        Me.Close()
    End Sub
#End Region

End Class
