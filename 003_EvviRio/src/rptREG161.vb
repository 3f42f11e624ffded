' Prints a code-and-name list for a chosen set of codes as an ActiveReports report.
' G_fncRunDocument stores the caller's NoStructure, points the document at the given printer and
' title, and calls Run. Run raises ReportStart, which reads that stored structure to set the
' titles, build one SELECT over the chosen master table and bind the result as the data source.
' Errors in either method are shown through G_fncMsgBox instead of being thrown.
Option Explicit On

Imports EvviRio.modBaseFunction
Imports EvviRio.modBaseStructure
Imports TORVAVIK.Common.Utility.UtilString
Imports System.Text

Public Class rptREG161

#Region "パラメータ情報"
    Private P_stcNoStructure As NoStructure
#End Region

    Private Sub rptREG161_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) _
                                        Handles MyBase.ReportStart
        Dim lstStrSearchNo As New List(Of String)
        Dim objDset As DataSet
        Dim strSql As New StringBuilder
        Dim strInSql As New StringBuilder
        Dim strTitle1 As String
        Dim strTitle2 As String
        Dim strSearchSql As String
        Dim strSearchNo As String
        Dim objDapter As Object
        Try
            '印刷条件に基づいてタイトルの設定
            Select Case P_stcNoStructure.bytMode1
                Case FORM_TYPE.PLACE_IN
                    strTitle1 = "保管場所コード："
                    strTitle2 = "保管場所名    ："
                Case FORM_TYPE.PLACE_OUT
                    strTitle1 = "使用場所コード："
                    strTitle2 = "使用場所名    ："
                Case FORM_TYPE.TRAN_EQ
                    strTitle1 = "備品管理番号  ："
                    strTitle2 = "備品名称      ："
                Case Else
                    strTitle1 = ""
                    strTitle2 = ""
            End Select

            lblCodeTitle.Text = strTitle1
            lblNmTitle.Text = strTitle2

            '検索条件設定
            lstStrSearchNo = P_stcNoStructure.objNo

            '検索用SQL設定
            For Each strSearchNo In lstStrSearchNo
                If strInSql.ToString.CompareTo(String.Empty) <> 0 Then
                    strInSql.Append(",")
                End If
                strInSql.Append(ToSql(strSearchNo))
            Next

            ' SQL設定
            strSql.Append(vbCrLf).Append("SELECT {0}.{1} AS CODE ")
            strSql.Append(vbCrLf).Append("      ,{0}.{2} AS NAME ")
            strSql.Append(vbCrLf).Append("FROM   {0} ")
            strSql.Append(vbCrLf).Append("WHERE {0}.{1} IN (").Append(strInSql.ToString).Append(")")
            strSql.Append(vbCrLf).Append("  {3}")
            strSql.Append(vbCrLf).Append("ORDER BY {0}.{1}")

            strSearchSql = ""

            '検索用マスターによってSQL文を変更
            Select Case P_stcNoStructure.bytMode1
                ' Storage and usage places share table BMT072 and differ only by KIND_ID 0 versus
                ' 1; for PLACE_IN the query ends WHERE BMT072.PLACE_CD IN (...) AND BMT072.KIND_ID
                ' = 0 ORDER BY BMT072.PLACE_CD.
                Case FORM_TYPE.PLACE_IN
                    '保管場所マスターの場合
                    strSearchSql = String.Format(strSql.ToString _
                                                , "BMT072" _
                                                , "PLACE_CD" _
                                                , "PLACE_NM" _
                                                , " AND BMT072.KIND_ID = 0 " _
                                                      )
                Case FORM_TYPE.PLACE_OUT
                    '使用場所マスターの場合
                    strSearchSql = String.Format(strSql.ToString _
                                                , "BMT072" _
                                                , "PLACE_CD" _
                                                , "PLACE_NM" _
                                                , " AND BMT072.KIND_ID = 1 " _
                                                      )
                ' Equipment rows come from BDT162 with no extra condition, so {3} becomes empty.
                Case FORM_TYPE.TRAN_EQ
                    '備品管理マスターの場合
                    strSearchSql = String.Format(strSql.ToString _
                                                , "BDT162" _
                                                , "EQ_STK_NO" _
                                                , "EQUIPMENT_NM" _
                                                , "" _
                                                      )
            End Select

            objDset = New DataSet
            objDapter = G_objDbClient.DataAdapter(strSearchSql)

            Using objDapter
                ' Rows land in a table named Detail, which the next step binds by that name.
                objDapter.Fill(objDset, "Detail")
            End Using

            'データソース宣言
            Me.DataSource = objDset.Tables("Detail")

        Catch ex As Exception
            ' The error is shown and handled here, so ReportStart returns normally with DataSource
            ' left unset.
            G_fncMsgBox(My.Application.Info.Title & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message _
                            , MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try

    End Sub


#Region " ActiveReports 標準 "

    Public Sub New()
        Call InitializeReport()
    End Sub

    Public Function G_fncRunDocument(ByRef stcNoStructure As NoStructure, _
                                     ByRef strPrinterName As String, _
                                     ByRef strReportTitle As String) As Boolean

        Try

            Call InitializeReport()
            ' Must be set before Run because ReportStart reads it; assigning copies the
            ' structure's fields, though objNo still refers to the caller's list.
            P_stcNoStructure = stcNoStructure

            ' プリンタ名設定
            Me.Document.Printer.PrinterName = strPrinterName
            ' レポートタイトル設定
            Me.Document.Printer.DocumentName = strReportTitle
            ' 印刷開始
            Me.Run()

            ' Reached when Run returns without an exception, including when ReportStart handled
            ' its own error; after the message box in the Catch the function ends without Return
            ' and yields False.
            Return True

        Catch ex As Exception

            G_fncMsgBox(My.Application.Info.Title & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message _
                            , MsgBoxStyle.Critical, My.Application.Info.Title)

        End Try

    End Function

#End Region

End Class
