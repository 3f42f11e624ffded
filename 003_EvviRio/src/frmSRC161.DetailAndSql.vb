' Drives the in/out (stock movement) part of the equipment stock screen for one stock number.
' F_fncGetEqStatus reads the item's status from BDT161. P_fncDispDetailIo uses that status to set
' the detail tab up either for an issue or for a receipt, and P_fncDispDetailHistory fills a sheet
' with the item's BDT163 movements, newest first. P_fncInsert numbers a new BDT163 row through
' F_fncGetMaxIoDetailNo, inserts it, and then updates the BDT161 place and status from the same
' screen values. P_fncGetSqlBasic and P_fncGetSqlList only build SELECT text for lookups and the
' item list. P_fncClear returns the screen to its no-selection state and resets P_blnChangeFlg,
' which TextChanged_ValueChanged sets.
Imports System.Text
Imports TORVAVIK.Common.Utility
Imports EvviRio.modBaseConstant
Imports EvviRio.modBaseFunction
Imports EvviRio.modBaseVariable

Partial Public Class frmSRC161
    Inherits frmBase

#Region " 変数,定数宣言 "
#End Region

#Region " 他処理呼出用メソッド "
    ' 明細入出内容の表示
    '------------------------------------------------------------------------------------

    'Ver1.01 ADD START
    ''' <summary>
    ''' 明細入出内容の表示
    ''' </summary>
    ''' <param name="strNo">機材在庫番号</param>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Private Function P_fncDispDetailIo(ByVal strNo As String) As Boolean
        Try
            Dim intStatus As EQ_STATUS
            ' The status is read first because it decides two things: whether anything becomes
            ' editable, and whether the form is laid out as an issue or as a receipt.
            intStatus = Me.F_fncGetEqStatus(strNo)

            ' The detail group is cleared before the status check, so the early return below still
            ' leaves an empty detail tab rather than the previous item's values.
            Call G_fncClearControl(Me.grpTabDetail)
            ' 場所名称(表示)
            Me.lblPlaceNm.Tag = String.Empty

            ' For a disposed or unregistered item or no selection, the detail area is cleared but
            ' the list is kept, and nothing is made editable.
            If intStatus = EQ_STATUS.DISPOSAL OrElse intStatus = EQ_STATUS.UNREGIST OrElse strNo.CompareTo(String.Empty) = 0 Then
                ' P_fncClear(False) also disables every entry field, the register and Excel
                ' buttons, and resets the change flag. Returning True here therefore leaves the
                ' screen as after a clear, with the list untouched.
                Call P_fncClear(False)
                Return True
            End If

            Select Case intStatus
                ' Only an item in STOCK is laid out for an issue (出庫日 / 使用場所), with return date
                ' and purpose open. Every other registered, undisposed status falls to Case Else
                ' and is laid out for a receipt (入庫日 / 保管場所), with those two fields disabled.
                Case EQ_STATUS.STOCK
                    Call G_fncSetInputManConfig(Me.idaPlateIoDt, E_INPUTMAN.E_INPUTMAN_MUST_INPUT)
                    Call G_fncSetInputManConfig(Me.idaReturnPlnDt, E_INPUTMAN.E_INPUTMAN_NOPROTECT)
                    Call G_fncSetInputManConfig(Me.idaEqIoMemo, E_INPUTMAN.E_INPUTMAN_NOPROTECT)
                    Call G_fncSetInputManConfig(Me.icoOutPurp, E_INPUTMAN.E_INPUTMAN_NOPROTECT)

                    Me.lblPlateIoDt.Text = "出庫日"
                    Me.btnPlaceCd.Text = "使用場所"
                    ' lblPlaceCd.Tag carries the mode as text, "1" in the issue layout and "0" in
                    ' the receipt layout. It is not read in this file.
                    Me.lblPlaceCd.Tag = (1).ToString
                    Me.lblPlaceCd.Text = Me.btnPlaceCd.Text
                    Me.btnPlaceCd.Visible = True
                    Me.btnOutPurp.Enabled = True
                Case Else
                    Call G_fncSetInputManConfig(Me.idaPlateIoDt, E_INPUTMAN.E_INPUTMAN_MUST_INPUT)
                    ' P_fncInsert picks PLATE_IO_ID and the new STATUS from
                    ' idaReturnPlnDt.Enabled, so the mode given to this field in each branch is
                    ' what records the movement as an issue or a receipt.
                    Call G_fncSetInputManConfig(Me.idaReturnPlnDt, E_INPUTMAN.E_INPUTMAN_DISABLED)
                    Call G_fncSetInputManConfig(Me.idaEqIoMemo, E_INPUTMAN.E_INPUTMAN_NOPROTECT)
                    Call G_fncSetInputManConfig(Me.icoOutPurp, E_INPUTMAN.E_INPUTMAN_DISABLED)

                    Me.lblPlateIoDt.Text = "入庫日"
                    Me.btnPlaceCd.Text = "保管場所"
                    Me.lblPlaceCd.Tag = (0).ToString
                    Me.lblPlaceCd.Text = Me.btnPlaceCd.Text
                    Me.btnOutPurp.Enabled = False
                    'Ver1.02 ADD START
                    Me.btnPlaceCd.Visible = True
                    Me.btnOutPurp.Enabled = False
                    'Ver1.02 ADD END
            End Select

            '入出庫日に日付サーバから取得した値を設定する
            Me.idaPlateIoDt.Value = G_objDbClient.Sysdate()


            'ユーザータイプがTrialの場合、ログインユーザーの値を「入出庫者」にセットしロック
            If G_stcUserInfo.bytISJcalType = ISJCAL_TYPE.Trial Then
                ' For Trial users the staff code and name are forced to the logged-in user and the
                ' lookup button is hidden. P_fncInsert then writes the login user as STAFF_CD and
                ' STAFF_NM.
                Call G_fncSetInputManConfig(Me.idaIoStaffCd, E_INPUTMAN.E_INPUTMAN_DISABLED)
                Me.idaIoStaffCd.Text = G_stcUserInfo.strUserCd
                Me.lblIoStaffNm.Text = G_stcUserInfo.strUserNm
                Me.idaIoStaffCd.Text = G_stcUserInfo.strUserCd
                Me.btnIoStaffCd.Visible = False
            Else
                ' Other user types must enter a staff code themselves, through the visible lookup
                ' button.
                Call G_fncSetInputManConfig(Me.idaIoStaffCd, E_INPUTMAN.E_INPUTMAN_MUST_INPUT)
                Me.btnIoStaffCd.Visible = True
            End If

            ' Register is enabled only on this path, after a registered, undisposed item is
            ' loaded; P_fncClear disables it again.
            Me.btnReg.Enabled = True

            ' Excel output is enabled only for the Normal user type. Trial and any other type get
            ' it disabled.
            Me.btnExcelOutput.Enabled = (G_stcUserInfo.bytISJcalType = ISJCAL_TYPE.Normal)


            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function
    'Ver1.01 ADD END

    ' 過去履歴の表示
    '------------------------------------------------------------------------------------

    'Ver1.01 ADD START
    ''' <summary>
    ''' 過去履歴の表示
    ''' </summary>
    ''' <param name="eshSheet">スプレッド</param>
    ''' <param name="strNo">機材在庫番号</param>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Private Function P_fncDispDetailHistory(ByRef eshSheet As TORVAVIK.Win.Controls.SheetEx, ByVal strNo As String) As Boolean
        Try
            Dim stbSql As StringBuilder
            Dim intRow As Integer

            stbSql = New StringBuilder()

            ' PLATE_IO_ID 0 is shown as 入庫 and any other value as 出庫, matching the 0/1 that
            ' P_fncInsert writes from the return-date field's state.
            stbSql.Append(vbCrLf).Append("SELECT")
            stbSql.Append(vbCrLf).Append("     IIF( BDT163.PLATE_IO_ID = 0, '入庫', '出庫' ) AS PLATE_IO_ID_NM")
            stbSql.Append(vbCrLf).Append("    ,BDT163.PLATE_IO_DT")
            stbSql.Append(vbCrLf).Append("    ,BMT072.PLACE_NM")
            stbSql.Append(vbCrLf).Append("    ,BDT163.OUT_PURP")
            stbSql.Append(vbCrLf).Append("    ,BDT163.RETURN_PLN_DT")
            stbSql.Append(vbCrLf).Append("    ,BDT163.STAFF_NM")
            stbSql.Append(vbCrLf).Append("    ,BDT163.EQ_IO_MEMO")
            stbSql.Append(vbCrLf).Append("    ,BDT163.UPDT_DT")
            stbSql.Append(vbCrLf).Append("    ,BDT163.UPDT_USER")
            stbSql.Append(vbCrLf).Append("FROM (")
            ' The LEFT JOIN keeps movements whose PLACE_CD has no BMT072 row; they show with an
            ' empty place name.
            stbSql.Append(vbCrLf).Append("BDT163 LEFT JOIN BMT072")
            stbSql.Append(vbCrLf).Append("    ON ( BDT163.PLACE_CD = BMT072.PLACE_CD ))")
            stbSql.Append(vbCrLf).Append("WHERE BDT163.EQ_STK_NO = ").Append(strNo.ToSql(0))
            ' Sorting by detail number descending puts the latest movement at row 0, which the
            ' update user and date labels below read.
            stbSql.Append(vbCrLf).Append("ORDER BY IO_DETAIL_NO DESC")

            With eshSheet
                ' Redraw stays off while the sheet is reloaded and row heights are set; the
                ' Finally block turns it back on even when the query throws.
                .Redraw = False
                ' Zero rows and no data source empty the sheet first, so an item without history
                ' does not keep the previous item's rows.
                .MaxRows = 0
                .DataSource = Nothing
                Call G_fncSqlToSheet(stbSql.ToString, eshSheet, False, -1, -1)

                ' スプレッドの高さをデータの高さに合わせる
                For intRow = 0 To .MaxRows - 1 Step 1
                    ' Each row is grown to its tallest content so that wrapped text such as memos
                    ' is fully visible.
                    .Rows(intRow).Height = .Rows(intRow).MaxContentHeight
                Next
            End With

            With eshSheet
                ' The headers are hidden when the item has no history, so an empty sheet shows
                ' nothing at all.
                .ColumnHeaders.Visible = (.MaxRows > 0)

                ' Ver1.03 ADD START
                If eshSheet.MaxRows > 0 Then
                    ' Row 0 is the newest movement. Its UPDT_USER code is turned into a name
                    ' through the user master, and the date label is left as it is when UPDT_DT is
                    ' Nothing.
                    Me.lblUpdtUserNm.Text = G_fncGetMasterName(MASTER_NO.USER, eshSheet(LIST_HISTORY.UPDT_USER, 0).Text)
                    If Not eshSheet(LIST_HISTORY.UPDT_DT, 0).Value Is Nothing Then
                        Me.lblUpdtDt.Text = UtilDate.ToString(eshSheet(LIST_HISTORY.UPDT_DT, 0).Value, 0)
                    End If
                End If
                ' Ver1.03 ADD END
            End With

            Return True
        Catch ex As Exception
            Throw
        Finally
            eshSheet.Redraw = True
        End Try
    End Function
    'Ver1.01 ADD END

#End Region

#Region " SQL取得系 "

    ' 基本情報検索用SQL文を取得する
    '------------------------------------------------------------------------------------
    ''' <summary>
    ''' 基本情報検索用SQL文を取得する
    ''' </summary>
    ''' <param name="enmCategory">対象区分</param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function P_fncGetSqlBasic(ByVal enmCategory As EQ_CATEGORY) As String

        Dim intLoop As Integer
        Dim stbSql As StringBuilder

        stbSql = New StringBuilder()

        Try

            ' The EQ_CLASS category reads the whole BMT074 class master. Every other category
            ' reads BMT072 places whose KIND_ID equals the numeric value of enmCategory, limited
            ' to places that undisposed BDT161 rows point at. Both shapes return CODE, NAME, then
            ' CODEn/NAMEn for n = 1 to COL_COUNT; with COL_COUNT 2 the columns are CODE, NAME,
            ' CODE1, NAME1, CODE2, NAME2. Callers can therefore read either result by the same
            ' column names.
            Select Case enmCategory
                Case EQ_CATEGORY.EQ_CLASS

                    stbSql.Append(vbCrLf).Append("SELECT  BMT074.EQ_CLASS_CD AS CODE ")
                    stbSql.Append(vbCrLf).Append("       ,BMT074.EQ_CLASS_NM AS NAME ")

                    For intLoop = 1 To COL_COUNT
                        stbSql.Append(vbCrLf).Append("   ,BMT074.CLASS").Append(intLoop.ToString).Append("_CD AS CODE").Append(intLoop.ToString)
                        stbSql.Append(vbCrLf).Append("   ,BMT074.CLASS").Append(intLoop.ToString).Append("_NM AS NAME").Append(intLoop.ToString)
                    Next

                    stbSql.Append(vbCrLf).Append("FROM BMT074")
                    stbSql.Append(vbCrLf).Append("ORDER BY BMT074.EQ_CLASS_CD")
                Case Else

                    stbSql.Append(vbCrLf).Append("SELECT  BMT072.PLACE_CD AS CODE ")
                    stbSql.Append(vbCrLf).Append("       ,BMT072.PLACE_NM AS NAME ")

                    For intLoop = 1 To COL_COUNT
                        stbSql.Append(vbCrLf).Append("   ,BMT072.PLACE").Append(intLoop.ToString).Append("_CD AS CODE").Append(intLoop.ToString)
                        stbSql.Append(vbCrLf).Append("   ,BMT072.PLACE").Append(intLoop.ToString).Append("_NM AS NAME").Append(intLoop.ToString)
                    Next

                    stbSql.Append(vbCrLf).Append("FROM (")
                    stbSql.Append(vbCrLf).Append("BDT161")
                    stbSql.Append(vbCrLf).Append("INNER JOIN")
                    stbSql.Append(vbCrLf).Append("    (")
                    stbSql.Append(vbCrLf).Append("         SELECT * FROM BMT072")
                    ' CInt(enmCategory) is compared directly with KIND_ID, so the non-class enum
                    ' values must equal the BMT072 kind codes.
                    stbSql.Append(vbCrLf).Append("         WHERE KIND_ID = ").Append(CInt(enmCategory))
                    stbSql.Append(vbCrLf).Append("    ) AS BMT072")
                    stbSql.Append(vbCrLf).Append("    ON ( BDT161.STK_PLACE_CD = BMT072.PLACE_CD ))")
                    stbSql.Append(vbCrLf).Append("WHERE BDT161.DISPOSE_DT IS NULL")
                    stbSql.Append(vbCrLf).Append("ORDER BY BMT072.PLACE_CD")
            End Select
        Catch ex As Exception
            Throw
        End Try

        Return stbSql.ToString
    End Function

    ' リスト検索用SQL文を取得する
    '------------------------------------------------------------------------------------

    'Ver1.01 START
    ''' <summary>
    ''' リスト検索用SQL文を取得する
    ''' </summary>
    ''' <param name="strWhere">条件句</param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function P_fncGetSqlList(ByVal strWhere As String) As String

        Dim stbSql As StringBuilder
        stbSql = New StringBuilder()

        ' Only undisposed items are listed. strWhere is appended verbatim after AND when it is not
        ' empty, so it must be a complete condition with its own quoting; an empty string lists
        ' every undisposed item by EQ_STK_NO.
        Try
            ' SELECT句
            stbSql.Append(vbCrLf).Append("SELECT")
            stbSql.Append(vbCrLf).Append("     BDT161.EQ_STK_NO")
            stbSql.Append(vbCrLf).Append("    ,TMP_402.VALUE1 AS STATUS_NM")
            stbSql.Append(vbCrLf).Append("    ,BDT162.EQUIPMENT_NM")
            stbSql.Append(vbCrLf).Append("    ,BDT162.MODEL_NO")
            stbSql.Append(vbCrLf).Append("    ,BMT072.PLACE_NM")
            stbSql.Append(vbCrLf).Append("    ,BDT162.EQ_CLASS_CD")
            stbSql.Append(vbCrLf).Append("    ,BDT161.STK_PLACE_CD")
            ' IO_DETAIL_NO comes from the item's latest movement and is NULL for items that have
            ' never moved.
            stbSql.Append(vbCrLf).Append("    ,BDT163.IO_DETAIL_NO")

            ' FROM句
            stbSql.Append(vbCrLf).Append("FROM ((((")
            stbSql.Append(vbCrLf).Append("BDT161")
            stbSql.Append(vbCrLf).Append("INNER JOIN BDT162")
            stbSql.Append(vbCrLf).Append("    ON ( BDT161.EQ_STK_NO = BDT162.EQ_STK_NO ))")
            ' 2009.08.05 MOD START --------------------------------------------------------------------------
            stbSql.Append(vbCrLf).Append("LEFT JOIN")
            ' This derived table keeps only each item's latest BDT163 row. The maximum
            ' IO_DETAIL_NO is taken per EQ_STK_NO and joined back to BDT163 to get that whole row.
            ' For example, movements 1, 2 and 3 for one item leave only row 3. The outer LEFT JOIN
            ' keeps items that have no movements.
            stbSql.Append(vbCrLf).Append("    (")
            stbSql.Append(vbCrLf).Append("        SELECT * FROM")
            stbSql.Append(vbCrLf).Append("        (")
            stbSql.Append(vbCrLf).Append("            (")
            stbSql.Append(vbCrLf).Append("                SELECT")
            stbSql.Append(vbCrLf).Append("                     EQ_STK_NO         AS TMP_001_EQ_STK_NO")
            stbSql.Append(vbCrLf).Append("                    ,MAX(IO_DETAIL_NO) AS TMP_001_IO_DETAIL_NO ")
            stbSql.Append(vbCrLf).Append("                FROM BDT163 ")
            stbSql.Append(vbCrLf).Append("                GROUP BY EQ_STK_NO")
            stbSql.Append(vbCrLf).Append("            )AS TMP_001 ")
            stbSql.Append(vbCrLf).Append("        INNER JOIN BDT163 AS TMP_002")
            stbSql.Append(vbCrLf).Append("            ON (    TMP_001.TMP_001_EQ_STK_NO    = TMP_002.EQ_STK_NO ")
            stbSql.Append(vbCrLf).Append("                AND TMP_001.TMP_001_IO_DETAIL_NO = TMP_002.IO_DETAIL_NO ))")
            stbSql.Append(vbCrLf).Append("        )AS BDT163")
            stbSql.Append(vbCrLf).Append("    ON ( BDT162.EQ_STK_NO = BDT163.EQ_STK_NO ))")
            ' 2009.08.05 MOD E N D --------------------------------------------------------------------------
            stbSql.Append(vbCrLf).Append("LEFT JOIN BMT072")
            ' The place name in the list comes from the master's current STK_PLACE_CD, which
            ' P_fncInsert updates on every movement.
            stbSql.Append(vbCrLf).Append("    ON ( BDT161.STK_PLACE_CD = BMT072.PLACE_CD ))")
            stbSql.Append(vbCrLf).Append("LEFT JOIN")
            stbSql.Append(vbCrLf).Append("    ( ")
            stbSql.Append(vbCrLf).Append("        SELECT * FROM SAT004")
            ' SAT004 rows of kind EQ_STATUS supply the status display name.
            stbSql.Append(vbCrLf).Append("        WHERE KIND_CD = 'EQ_STATUS'")
            stbSql.Append(vbCrLf).Append("    )AS TMP_402")
            ' The status key uses the same IIF as F_fncGetEqStatus, where a set DISPOSE_DT
            ' replaces STATUS with 9, so the list name and the screen logic look up the same
            ' value.
            stbSql.Append(vbCrLf).Append("    ON ( ").Append("IIF( ISNULL( BDT161.DISPOSE_DT ), BDT161.STATUS, ").Append(9).Append(" ) = TMP_402.FLG_ID ))")

            ' WHERE句
            stbSql.Append(vbCrLf).Append("WHERE BDT161.DISPOSE_DT IS NULL")
            'Ver1.02 ADD START
            If strWhere.CompareTo(String.Empty) <> 0 Then stbSql.Append(vbCrLf).Append("  AND ").Append(strWhere)
            'Ver1.02 ADD END

            ' ORDER BY句
            stbSql.Append(vbCrLf).Append("ORDER BY BDT161.EQ_STK_NO")

        Catch ex As Exception
            Throw
        End Try

        Return stbSql.ToString
    End Function
    'Ver1.01 END

#End Region

#Region " その他 "

    ' 機材ステータス取得
    '------------------------------------------------------------------------------------

    'Ver1.01 ADD START
    ''' <summary>
    ''' 機材ステータス取得
    ''' </summary>
    ''' <param name="strNo">機材在庫番号</param>
    ''' <returns>機材管理ステータス</returns>
    ''' <remarks></remarks>
    Friend Function F_fncGetEqStatus(ByVal strNo As String) As EQ_STATUS
        Try
            Dim stbSql As StringBuilder
            Dim drList As System.Data.Common.DbDataReader

            stbSql = New StringBuilder()

            stbSql.Append(vbCrLf).Append("SELECT")
            ' When DISPOSE_DT is filled the query returns 9 instead of the stored STATUS, so
            ' disposal overrides whatever status the row holds.
            stbSql.Append(vbCrLf).Append("     IIF( ISNULL( BDT161.DISPOSE_DT ), BDT161.STATUS, ").Append(9).Append(" ) AS STATUS")
            stbSql.Append(vbCrLf).Append("FROM BDT161")
            stbSql.Append(vbCrLf).Append("WHERE BDT161.EQ_STK_NO = ").Append(strNo.ToSql(0))

            ' The Using block disposes the reader on every exit, including the early Return
            ' statements inside it.
            drList = G_objDbClient.ExecuteReader(stbSql.ToString)

            Using drList
                '存在チェック
                If Not drList.HasRows Then
                    ' An unknown stock number gives no rows, and UNREGIST is returned without
                    ' reading.
                    Return EQ_STATUS.UNREGIST
                End If

                If drList.Read = True Then
                    ' The STATUS text goes through UtilNumber.ToInt and is converted to EQ_STATUS
                    ' on return.
                    Return UtilNumber.ToInt(drList("STATUS").ToString)
                End If
            End Using

        Catch ex As Exception
            Throw
        End Try
    End Function
    'Ver1.01 ADD END

    ' クリアボタンが押された場合
    '------------------------------------------------------------------------------------

    'Ver1.01 START
    ''' <summary>
    ''' クリアボタンが押された場合
    ''' </summary>
    ''' <param name="blnListClear">リストもクリアするかどうか</param>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Private Function P_fncClear(ByVal blnListClear As Boolean) As Boolean
        Try
            ' The list is emptied only when blnListClear is True. P_fncDispDetailIo passes False
            ' so that the item list stays usable while the detail is reset.
            If blnListClear = True Then
                Me.eshList.MaxRows = 0
                Me.eshList.DataSource = Nothing
                Me.eshList.ColumnHeaders.Visible = False
            End If

            ' データが登録されている基本情報の初期化
            Call G_fncClearControl(Me.grpTabBasic)
            ' Resets the status label's background, which may otherwise still carry a color set
            ' for the previous item.
            Me.lblStatusNm.BackColor = System.Drawing.SystemColors.Control

            ' 画像情報の初期化
            If Not Me.picImage.Image Is Nothing Then
                ' The image is disposed before the reference is dropped, so its GDI resources are
                ' released now rather than at finalization.
                Me.picImage.Image.Dispose()
                Me.picImage.Image = Nothing
            End If

            ' データが登録されている詳細機材の初期化
            Call G_fncClearControl(Me.grpTabDetail)
            ' Every entry field is disabled here. Only P_fncDispDetailIo enables them again, one
            ' by one, according to the item's status.
            Call G_fncSetInputManConfig(Me.idaIoStaffCd, E_INPUTMAN.E_INPUTMAN_DISABLED)
            Call G_fncSetInputManConfig(Me.idaPlateIoDt, E_INPUTMAN.E_INPUTMAN_DISABLED)
            Call G_fncSetInputManConfig(Me.idaReturnPlnDt, E_INPUTMAN.E_INPUTMAN_DISABLED)
            Call G_fncSetInputManConfig(Me.idaEqIoMemo, E_INPUTMAN.E_INPUTMAN_DISABLED)
            Call G_fncSetInputManConfig(Me.icoOutPurp, E_INPUTMAN.E_INPUTMAN_DISABLED)

            ' Neutral captions (処理日 / 場所) are shown while no item is loaded. P_fncDispDetailIo
            ' replaces them with the issue or receipt wording.
            Me.lblPlateIoDt.Text = "処理日"
            Me.btnPlaceCd.Text = "場所"
            Me.lblPlaceCd.Text = Me.btnPlaceCd.Text
            Me.btnOutPurp.Enabled = False
            Me.btnIoStaffCd.Visible = False
            'Ver1.02 ADD START
            Me.btnPlaceCd.Visible = False
            Me.btnOutPurp.Enabled = False
            'Ver1.02 ADD END

            ' 履歴情報の初期化
            Call G_fncClearControl(Me.grpHistory)

            ' スプレッドのヘッダの非表示
            Me.eshHistory.ColumnHeaders.Visible = False

            ' ボタンの使用不可設定
            Me.btnReg.Enabled = False
            Me.btnExcelOutput.Enabled = False

            Call P_fncSetTab(Me.btnTabInOut)

            ' チェンジフラグ初期化
            P_blnChangeFlg = False

        Catch ex As Exception
            Throw
        End Try
    End Function
    'Ver1.01 END

    ' 値が変わった場合
    '------------------------------------------------------------------------------------
    ''' <summary>
    ''' 値が変わった場合
    ''' </summary>
    Protected Overrides Sub TextChanged_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any watched value change marks the screen as changed. In this file only P_fncClear sets
        ' the flag back to False.
        Try
            ' チェンジフラグON
            P_blnChangeFlg = True
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ' 入出庫登録処理
    '------------------------------------------------------------------------------------

    'Ver1.01 ADD START
    ''' <summary>
    ''' 入出庫登録処理
    ''' </summary>
    ''' <param name="strNo">機材在庫番号</param>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Private Function P_fncInsert(ByVal strNo As String) As Boolean
        Try
            ' Steps run in a fixed order: the next detail number, the BDT163 insert, then the
            ' BDT161 update. Within this method nothing undoes the inserted row if the UPDATE then
            ' throws; the exception goes to the caller.
            Dim lngIoDetailNo As Long
            Dim stbSql As StringBuilder

            ' 入出庫内容給番の採番
            lngIoDetailNo = Me.F_fncGetMaxIoDetailNo(strNo)

            stbSql = New StringBuilder()
            stbSql.Append(vbCrLf).Append("INSERT INTO BDT163")
            stbSql.Append(vbCrLf).Append("( ")
            stbSql.Append(vbCrLf).Append("     [EQ_STK_NO]")
            stbSql.Append(vbCrLf).Append("    ,[IO_DETAIL_NO]")
            stbSql.Append(vbCrLf).Append("    ,[UPDT_DT]")
            stbSql.Append(vbCrLf).Append("    ,[UPDT_USER]")
            stbSql.Append(vbCrLf).Append("    ,[ISRT_DT]")
            stbSql.Append(vbCrLf).Append("    ,[ISRT_USER]")
            stbSql.Append(vbCrLf).Append("    ,[PLATE_IO_ID]")
            stbSql.Append(vbCrLf).Append("    ,[PLATE_IO_DT]")
            stbSql.Append(vbCrLf).Append("    ,[STAFF_CD]")
            stbSql.Append(vbCrLf).Append("    ,[STAFF_NM]")
            stbSql.Append(vbCrLf).Append("    ,[PLACE_CD]")
            stbSql.Append(vbCrLf).Append("    ,[OUT_PURP]")
            stbSql.Append(vbCrLf).Append("    ,[ORD_NO1]")
            stbSql.Append(vbCrLf).Append("    ,[ORD_NO2]")
            stbSql.Append(vbCrLf).Append("    ,[RETURN_PLN_DT]")
            stbSql.Append(vbCrLf).Append("    ,[EQ_IO_MEMO]")
            stbSql.Append(vbCrLf).Append(")")
            stbSql.Append(vbCrLf).Append("VALUES")
            stbSql.Append(vbCrLf).Append("( ")
            stbSql.Append(vbCrLf).Append("     ").Append(strNo.ToSql)
            stbSql.Append(vbCrLf).Append("    ,").Append(lngIoDetailNo)
            ' NOW() is evaluated by the database, and the created and updated fields get the same
            ' stamp.
            stbSql.Append(vbCrLf).Append("    ,NOW()")
            stbSql.Append(vbCrLf).Append("    ,").Append(G_stcUserInfo.strUserCd.ToSql)
            stbSql.Append(vbCrLf).Append("    ,NOW()")
            stbSql.Append(vbCrLf).Append("    ,").Append(G_stcUserInfo.strUserCd.ToSql)
            ' A movement taken with the return date enabled (the issue layout) is stored as
            ' PLATE_IO_ID 1, otherwise as 0. The history query shows 0 as 入庫.
            stbSql.Append(vbCrLf).Append("    ,").Append(IIf(Me.idaReturnPlnDt.Enabled, 1, 0))
            stbSql.Append(vbCrLf).Append("    ,").Append(Me.idaPlateIoDt.ToSql(0))
            stbSql.Append(vbCrLf).Append("    ,").Append(Me.idaIoStaffCd.Text.ToSql)
            stbSql.Append(vbCrLf).Append("    ,").Append(Me.lblIoStaffNm.Text.ToSql)
            ' The place code is read from lblPlaceNm.Tag, which P_fncDispDetailIo resets to an
            ' empty string and the place selection fills. The same value updates BDT161 below.
            stbSql.Append(vbCrLf).Append("    ,").Append(Me.lblPlaceNm.Tag.ToString.ToSql)
            stbSql.Append(vbCrLf).Append("    ,").Append(Me.icoOutPurp.Text.ToSql)
            ' ORD_NO1 and ORD_NO2 are always written as NULL by this method.
            stbSql.Append(vbCrLf).Append("    ,NULL")
            stbSql.Append(vbCrLf).Append("    ,NULL")
            stbSql.Append(vbCrLf).Append("    ,").Append(Me.idaReturnPlnDt.ToSql(0))
            stbSql.Append(vbCrLf).Append("    ,").Append(Me.idaEqIoMemo.Text.ToSql)
            stbSql.Append(vbCrLf).Append(")")

            G_objDbClient.ExecuteNonQuery(stbSql.ToString)

            ' The builder is emptied and reused for the master update.
            stbSql.Remove(0, stbSql.Length)
            stbSql.Append(vbCrLf).Append("UPDATE  BDT161 ")
            stbSql.Append(vbCrLf).Append("SET")
            stbSql.Append(vbCrLf).Append("     [UPDT_DT] = NOW() ")
            stbSql.Append(vbCrLf).Append("    ,[UPDT_USER]    = ").Append(G_stcUserInfo.strUserCd.ToSql)
            stbSql.Append(vbCrLf).Append("    ,[STK_PLACE_CD] = ").Append(Me.lblPlaceNm.Tag.ToString.ToSql)
            ' The master STATUS becomes 3 after an issue and 0 after a receipt. The next
            ' F_fncGetEqStatus call, and so the form layout, depend on this value.
            stbSql.Append(vbCrLf).Append("    ,[STATUS]       = ").Append(IIf(Me.idaReturnPlnDt.Enabled, 3, 0))
            stbSql.Append(vbCrLf).Append("WHERE EQ_STK_NO = ").Append(strNo.ToSql)

            G_objDbClient.ExecuteNonQuery(stbSql.ToString)

            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function
    'Ver1.01 ADD END

    ' 明細機材Noの最大値
    '------------------------------------------------------------------------------------

    'Ver1.01 ADD START
    ''' <summary>
    ''' 明細機材Noの最大値
    ''' </summary>
    ''' <param name="strNo">機材在庫番号</param>
    ''' <returns>入出庫内容給番</returns>
    ''' <remarks></remarks>
    Friend Function F_fncGetMaxIoDetailNo(ByVal strNo As String) As Long
        Try
            Dim stbSql As StringBuilder
            Dim drList As System.Data.Common.DbDataReader

            Dim lngNo As Long

            ' 1 is kept only when Read returns False; otherwise the stored maximum plus one is
            ' returned.
            lngNo = 1

            stbSql = New StringBuilder()
            stbSql.Append(vbCrLf).Append("SELECT")
            stbSql.Append(vbCrLf).Append("    MAX(IO_DETAIL_NO) AS DETAIL_NO")
            stbSql.Append(vbCrLf).Append("FROM BDT163")
            stbSql.Append(vbCrLf).Append("WHERE EQ_STK_NO = ").Append(strNo.ToSql(0))

            drList = G_objDbClient.ExecuteReader(stbSql.ToString)
            Using (drList)
                'レコード存在チェック
                If drList.Read = True Then
                    ' Numbers are counted per stock number, not across the table. For example,
                    ' existing details 1, 2 and 5 give 6.
                    lngNo = UtilNumber.ToLong(drList("DETAIL_NO").ToString) + 1
                End If
            End Using

            Return lngNo
        Catch ex As Exception
            Throw
        End Try
    End Function
    'Ver1.01 ADD END

#End Region

#Region " イベント検索 "
    'TreeNodeの選択処理
    Private Function P_fncSelectedNode(ByRef objNodes As TreeNodeCollection, ByRef strCode As String) As Boolean
        ' Searches depth first. At each level, a node whose Tag equals strCode becomes treList's
        ' selected node and the scan of that level stops; a node with children is searched
        ' recursively before moving on to its siblings.
        Dim Node As New TreeNode
        For Each Node In objNodes
            If Node.Tag = strCode Then
                treList.SelectedNode = Node
                Exit For
            ElseIf Node.GetNodeCount(False) > 0 Then
                Call P_fncSelectedNode(Node.Nodes, strCode)
            End If
        Next
    End Function
#End Region

End Class
