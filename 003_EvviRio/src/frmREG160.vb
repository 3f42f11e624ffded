Imports TORVAVIK.Common.Utility

''' <summary>
''' メインメニュー(MDI親画面)
''' </summary>
''' <remarks>コンストラクタはデータベース接続前にも使われるため、データベースはLoadから読みます。</remarks>
Public Class frmREG160

#Region "フォームイベント"
    ''' <summary>
    ''' オンロード処理
    ''' </summary>
    Private Sub frmREG160_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Icon and background are set in Load because, as noted above, the database is read
            ' only from Load.
            Me.Icon = My.Resources.ISJcal_ICON

            '管理者でログイン
            G_fncGetUserInfo(G_ADMIN_USER_CD)

            ' This check relies on G_stcUserInfo having been filled by the administrator lookup
            ' just before it; the Trial type gets the trial background image.
            If G_stcUserInfo.bytISJcalType = ISJCAL_TYPE.Trial Then
                Me.BackgroundImage = My.Resources.EvviRio_Trial
            Else
                Me.BackgroundImage = My.Resources.EvviRio_LOGO
            End If

        Catch ex As Exception
            ' A failure only shows a message. The menu form still opens with whatever icon and
            ' image were set before the error.
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "メニューイベント"
    Private Sub mnuSRC161_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSRC161.Click
        ' Every menu item goes through P_fncShowChild, so a second click brings the open screen to
        ' the front instead of opening a copy.
        P_fncShowChild(GetType(frmSRC161))
    End Sub

    Private Sub mnuREG161_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuREG161.Click
        P_fncShowChild(GetType(frmREG161))
    End Sub

    Private Sub mnuREG162_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuREG162.Click
        P_fncShowChild(GetType(frmREG162))
    End Sub

    Private Sub mnuRPT161_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRPT161.Click
        P_fncShowChild(GetType(frmRPT161))
    End Sub

    Private Sub mnuMST011_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMST011.Click
        P_fncShowChild(GetType(frmMST011))
    End Sub

    Private Sub mnuMST072In_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMST072In.Click
        ' The same form type serves two place masters. The FORM_TYPE argument decides which one,
        ' and P_fncShowChild keeps the two as separate windows.
        P_fncShowChild(GetType(frmMST072), FORM_TYPE.PLACE_IN)
    End Sub

    Private Sub mnuMST072Out_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMST072Out.Click
        ' Same form as mnuMST072In_Click, opened with PLACE_OUT so it is not confused with an open
        ' PLACE_IN window.
        P_fncShowChild(GetType(frmMST072), FORM_TYPE.PLACE_OUT)
    End Sub

    Private Sub mnuMST074_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMST074.Click
        P_fncShowChild(GetType(frmMST074))
    End Sub

    Private Sub mnuSYS902_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSYS902.Click
        P_fncShowChild(GetType(frmSYS902))
    End Sub

    ''' <summary>
    ''' 備品管理番号の検索(Enterで備品管理の検索タブに表示)
    ''' </summary>
    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        Try
            ' Other keys reach the text box as usual.
            If e.KeyCode <> Keys.Enter Then Exit Sub
            ' This stops the Enter key from being passed on to the text box after the search
            ' starts.
            e.SuppressKeyPress = True

            ' This reuses an open search screen or opens a new one.
            Dim frmSearch As frmSRC161 = CType(P_fncShowChild(GetType(frmSRC161)), frmSRC161)
            ' The order matters: switch to the search tab, put the typed number in the search
            ' field, then press display, so the search uses this number.
            frmSearch.btnTabSerch.PerformClick()
            frmSearch.iedSrcEqStkNo.Text = txtSearch.Text
            frmSearch.btnSrcDisp.PerformClick()

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub
#End Region

#Region "関数"
    ''' <summary>
    ''' 子画面の表示(起動中の画面があればそれを前面に出す)
    ''' </summary>
    ''' <param name="typForm">画面の型</param>
    ''' <param name="enmFormType">場所マスタの種類</param>
    ''' <returns>表示した画面</returns>
    Private Function P_fncShowChild(ByVal typForm As Type, Optional ByVal enmFormType As FORM_TYPE = FORM_TYPE.PLACE_IN) As Form
        Try
            ' Types are compared exactly, so a derived form type does not match. For frmMST072 the
            ' FORM_TYPE must also match. For example, with a PLACE_IN window open, a PLACE_OUT
            ' request skips it and opens a new window.
            For Each frmChild As Form In Me.MdiChildren
                If frmChild.GetType Is typForm AndAlso _
                    (Not TypeOf frmChild Is frmMST072 OrElse CType(frmChild, frmMST072).F_FORM_TYPE = enmFormType) Then
                    frmChild.Activate()
                    Return frmChild
                End If
            Next

            Dim frmNew As Form
            ' frmMST072 is built with its FORM_TYPE argument. Every other type is created through
            ' Activator.CreateInstance, which needs a public parameterless constructor.
            If typForm Is GetType(frmMST072) Then
                frmNew = New frmMST072(enmFormType)
            Else
                frmNew = CType(Activator.CreateInstance(typForm), Form)
            End If
            ' MdiParent is set before Show so the form opens inside this MDI window.
            frmNew.MdiParent = Me
            frmNew.Show()
            Return frmNew

        Catch ex As Exception
            G_fncMsgBox(Me.Text & "でエラーが発生しました。" & vbCrLf & "内容：" & ex.Message, MsgBoxStyle.Critical, My.Application.Info.Title)
            ' Callers get Nothing after the error message has been shown.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 場所の存在チェック
    ''' </summary>
    ''' <param name="intKindId">場所区分[0:保管場所][1:使用場所]</param>
    ''' <param name="strPlaceCd">場所コード</param>
    ''' <returns>True:存在する False:存在しない</returns>
    Friend Function F_fncPlaceExists(ByVal intKindId As Integer, ByVal strPlaceCd As String) As Boolean
        Try
            With G_objDbClient
                ' Leftover parameters are cleared first so they cannot shift the positions of the
                ' two added below.
                .ParametersClear()
                .Command.Parameters.AddWithValue("@KIND_ID", intKindId)
                .Command.Parameters.AddWithValue("@PLACE_CD", strPlaceCd)
                ' The query uses ? placeholders, which bind in the order the values were added:
                ' KIND_ID first, then PLACE_CD. Rows with DEL_FLG other than 0 are not counted.
                .Command.CommandText = "SELECT COUNT(*) FROM BMT072 WHERE KIND_ID = ? AND PLACE_CD = ? AND DEL_FLG = 0"
                ' Any count above zero means the place exists. For example, 1 gives True and 0
                ' gives False.
                Return UtilNumber.ToInt(.Command.ExecuteScalar()) > 0
            End With
        Catch ex As Exception
            Throw
        Finally
            ' The parameters are cleared again on both success and error, so they do not carry
            ' over to the next command on the shared client.
            G_objDbClient.ParametersClear()
        End Try
    End Function
#End Region

End Class
