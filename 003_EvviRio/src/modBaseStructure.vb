' Defines Public value-type records: a company master row, per-user display settings, a
' master-lookup description and a parameter bundle for list reports. CompanyMaster fills itself
' from table BMT011 through the global G_objDbClient. UserInfo.Clear loads default and
' database-stored screen colors, then creates a CompanyMaster for key "*" to take the company
' name. Because CompanyMaster.GetMaster and UserInfo.Clear both run queries, G_objDbClient must be
' connected before either is called. MasterInfo and NoStructure hold only data plus a Clear that
' resets them; rptREG161 reads NoStructure's mode and code list.
Option Explicit On
Option Infer Off

Imports System.Text
Imports EvviRio.modBaseConstant
Imports TORVAVIK.Common.Utility.UtilNumber
Imports TORVAVIK.Common.Utility.UtilString

Public Module modBaseStructure

    ''' <summary>
    ''' 会社マスター設定構造体
    ''' </summary>
    Public Structure CompanyMaster
        Dim strCompanyCd As String                                      ' 会社コード
        Dim strCompanyNm As String                                      ' 会社名
        Dim strPresidentNm As String                                    ' 社長名
        Dim strEnterprise As String                                     ' 法人格
        Dim strZipCd As String                                          ' 郵便番号
        Dim strAddress1 As String                                       ' 住所１
        Dim strAddress2 As String                                       ' 住所２
        Dim strAddress3 As String                                       ' 住所３
        Dim strTel As String                                            ' TEL
        Dim strFax As String                                            ' FAX
        ''' <summary>
        ''' GetMaster fills this from the TAX_ROUND column via ToByte; when no row matches it stays
        ''' at TAX_ROUND.ROUND from Clear.
        ''' </summary>
        Dim bytTaxRound As TAX_ROUND                                    ' 消費税端数処理
        Dim strSettleM As String                                        ' 決算期月
        Dim strSettleD As String                                        ' 決算期日
        Dim strLogoFilePath As String                                   ' ロゴファイルパス

        ''' <summary>
        ''' 構造体の初期化
        ''' </summary>
        Public Sub Clear()
            ' GetMaster calls this before reading, so fields from a previously loaded company
            ' never survive a lookup that finds no row.
            strCompanyCd = ""
            strCompanyNm = ""
            strPresidentNm = ""
            strEnterprise = ""
            strZipCd = ""
            strAddress1 = ""
            strAddress2 = ""
            strAddress3 = ""
            strTel = ""
            strFax = ""
            bytTaxRound = TAX_ROUND.ROUND
            strSettleM = ""
            strSettleD = ""
            strLogoFilePath = ""
        End Sub

        ''' <summary>
        ''' コンストラクタ
        '''   ・会社マスタの設定を行う
        ''' </summary>
        ''' <param name="strInCompanyCd">会社コード</param>
        Public Sub New(ByRef strInCompanyCd As String)

            ' Loading happens inside the constructor, so New CompanyMaster(code) either returns a
            ' filled or cleared record or passes on the database exception; Throw rethrows it with
            ' its original stack trace.
            Try

                ' マスター設定
                Call GetMaster(strInCompanyCd)

            Catch ex As Exception

                Throw

            End Try

        End Sub

        ''' <summary>
        ''' 会社マスターからのデータ取得処理
        ''' </summary>
        ''' <param name="strInCompanyCd">会社コード</param>
        Public Sub GetMaster(Optional ByRef strInCompanyCd As String = "")

            Dim strKey As String
            Dim objDataReader As System.Data.Common.DbDataReader

            ' The key is chosen before Clear runs because Clear empties strCompanyCd: an explicit
            ' argument wins, otherwise a code already set on the structure is reused, otherwise
            ' "*" is used; for example after stc.strCompanyCd = "01", stc.GetMaster() reloads
            ' company 01.
            Try

                ' 対象キーコードの設定
                If strInCompanyCd <> "" Then
                    ' 呼び出し元より指定が来た場合
                    strKey = strInCompanyCd
                ElseIf Me.strCompanyCd <> "" Then
                    ' プロパティ操作で値が設定されている場合
                    strKey = Me.strCompanyCd
                Else
                    ' 上記以外の場合
                    strKey = "*"
                End If

                ' 初期化
                Call Me.Clear()

                ' 必須チェック
                If strKey <> "" Then

                    ' データ読込
                    objDataReader = G_objDbClient.ExecuteReader(" SELECT * FROM BMT011 WHERE COMPANY_CD = " & ToSql(strKey))

                    ' マスタデータ設定
                    Using objDataReader

                        ' Only the first row is read; when BMT011 has no row for the key the
                        ' fields stay as Clear left them, so an empty strCompanyCd is how a caller
                        ' can tell the company was not found.
                        If objDataReader.Read Then
                            ' 該当データあり
                            strCompanyCd = objDataReader.Item("COMPANY_CD").ToString                    ' 会社コード
                            ' ToString turns a DBNull column into an empty string, so null columns
                            ' read as "" rather than failing.
                            strCompanyNm = objDataReader.Item("COMPANY_NM").ToString                    ' 会社名
                            strPresidentNm = objDataReader.Item("PRESIDENT_NM").ToString                ' 社長名
                            strEnterprise = objDataReader.Item("ENTERPRISE").ToString                   ' 法人格
                            strZipCd = objDataReader.Item("ZIP_CD").ToString                            ' 郵便番号
                            strAddress1 = objDataReader.Item("ADDRESS1").ToString                       ' 住所１
                            strAddress2 = objDataReader.Item("ADDRESS2").ToString                       ' 住所２
                            strAddress3 = objDataReader.Item("ADDRESS3").ToString                       ' 住所３
                            strTel = objDataReader.Item("TEL").ToString                                 ' TEL
                            strFax = objDataReader.Item("FAX").ToString                                 ' FAX
                            bytTaxRound = ToByte(objDataReader.Item("TAX_ROUND"))                       ' 消費税端数処理
                            strSettleM = objDataReader.Item("SETTLE_M").ToString                        ' 決算期月
                            strSettleD = objDataReader.Item("SETTLE_D").ToString                        ' 決算期日
                            strLogoFilePath = objDataReader.Item("LOGO_FILE_PATH").ToString             ' ロゴファイルパス
                        End If

                    End Using

                End If

            Catch ex As Exception

                Throw

            End Try

        End Sub

    End Structure

    ''' <summary>
    ''' ユーザー情報構造体
    ''' </summary>
    Public Structure UserInfo
        ''' <summary>
        ''' Holds user identity strings and display settings; Clear fills the colors, tax rounding
        ''' and ISJCAL_TYPE value, and modBaseVariable keeps one shared copy in G_stcUserInfo.
        ''' </summary>
        Dim strUserCd As String
        Dim strUserNm As String
        Dim strSectionCd As String
        Dim strSectionNm As String
        Dim strCompanyNm As String
        Dim objFuncColor As Color
        Dim objFuncFColor As Color
        Dim objGroupColor As Color
        Dim objGroupFColor As Color
        Dim objReverceColor As Color
        Dim objNeedColor As Color
        Dim objSheetNeedColor As Color
        Dim objSheetHighlightColor As Color
        Dim objSheetDisabledForeColor As Color
        Dim objSheetDisabledBackColor As Color
        Dim objSheetLineColor As Color
        Dim objSheetDelRowColor As Color
        Dim objSheetRowColorPattern0 As Color
        Dim objSheetRowColorPattern1 As Color
        ''' <summary>
        ''' Clear always sets TAX_ROUND.ROUND here; the company's own TAX_ROUND column is not
        ''' copied.
        ''' </summary>
        Dim bytTaxRound As TAX_ROUND
        Dim bytISJcalType As ISJCAL_TYPE

        ''' <summary>
        ''' Unlike the other Clear methods this one calls G_fncGetSystemConfig and runs two queries,
        ''' so it needs G_objDbClient ready, and any failure is rethrown to the caller.
        ''' </summary>
        Public Sub Clear()

            Dim strSQL As StringBuilder                                                             ' SQL文格納エリア
            Dim stcCompany As CompanyMaster
            Dim objReader As System.Data.Common.DbDataReader                                        ' データリーダ

            Try

                ' エリアの初期化
                Me.strUserCd = ""
                Me.strUserNm = ""
                Me.strSectionCd = ""
                Me.strSectionNm = ""
                Me.strCompanyNm = ""

                ' 色設定(デフォルト)
                Me.objFuncColor = Color.FromArgb(255, 0, 112, 112)                                  ' ファンクションカラー
                ' Hard-coded defaults; the first six are replaced when SAT001 has a SYSTEM_COLOR
                ' row.
                Me.objFuncFColor = Color.FromArgb(255, 255, 255, 255)                               ' ファンクション文字色
                Me.objGroupColor = Color.FromArgb(255, 137, 204, 187)                               ' グループカラー
                Me.objGroupFColor = Color.FromArgb(255, 0, 0, 0)                                    ' グループ文字色
                Me.objReverceColor = Color.FromArgb(255, 139, 170, 112)                             ' 反転カラー
                Me.objNeedColor = Color.FromArgb(255, 255, 235, 205)                                ' 必須カラー
                Me.objSheetNeedColor = Color.FromArgb(255, 255, 235, 205)                           ' グリッド必須カラー
                ' FromArgb with three arguments gives an opaque color, the same alpha as the
                ' four-argument calls above.
                Me.objSheetHighlightColor = Color.FromArgb(192, 192, 255)                           ' グリッドフォーカス色
                Me.objSheetDisabledForeColor = Color.Black                                          ' グリッド使用不可時文字色
                Me.objSheetDisabledBackColor = Color.FromArgb(240, 240, 240)                        ' グリッド使用不可時背景色
                Me.objSheetLineColor = Color.LightGray                                              ' グリッドライン
                Me.objSheetDelRowColor = Color.FromArgb(224, 224, 224)                              ' グリッド削除行色
                Me.objSheetRowColorPattern0 = Color.White                                           ' グリッドパターン行色０
                Me.objSheetRowColorPattern1 = Color.FromArgb(192, 255, 255)                         ' グリッドパターン行色１

                ' 消費税端数処理区分の設定
                bytTaxRound = TAX_ROUND.ROUND

                ' ISJcalタイプの設定
                bytISJcalType = ToByte(G_fncGetSystemConfig("ISJCAL_TYPE", "*", 1))

                ' データ取得用変数設定
                strSQL = New System.Text.StringBuilder

                ' SAT001にヘッダー色が設定されているかをチェック
                strSQL.Append(" SELECT * ")
                ' Looks up the single row KIND_CD = SYSTEM_COLOR, CODE = *; VALUE1 to VALUE6
                ' supply the first six colors in field order.
                strSQL.Append(" FROM   SAT001 ")
                strSQL.Append(" WHERE  KIND_CD = ").Append(ToSql("SYSTEM_COLOR"))
                strSQL.Append(" AND    CODE    = ").Append(ToSql("*"))
                objReader = G_objDbClient.ExecuteReader(strSQL.ToString)

                Using objReader
                    If objReader.Read() Then
                        ' Each value is concatenated with "" so DBNull becomes an empty string,
                        ' converted with ToLong then CInt, and read by ColorTranslator.FromWin32
                        ' as a Win32 COLORREF with red in the low byte: 255 gives pure red and
                        ' 16711680 (&HFF0000) gives pure blue.
                        objFuncColor = ColorTranslator.FromWin32(CInt(ToLong(objReader("VALUE1") & "")))        ' ファンクションカラー
                        objFuncFColor = ColorTranslator.FromWin32(CInt(ToLong(objReader("VALUE2") & "")))       ' ファンクション文字色
                        objGroupColor = ColorTranslator.FromWin32(CInt(ToLong(objReader("VALUE3") & "")))       ' グループカラー
                        objGroupFColor = ColorTranslator.FromWin32(CInt(ToLong(objReader("VALUE4") & "")))      ' グループ文字色
                        objReverceColor = ColorTranslator.FromWin32(CInt(ToLong(objReader("VALUE5") & "")))     ' 反転カラー
                        objNeedColor = ColorTranslator.FromWin32(CInt(ToLong(objReader("VALUE6") & "")))        ' 必須カラー
                        ' The grid required-cell color follows the stored required color; without
                        ' a SYSTEM_COLOR row both keep the same default.
                        objSheetNeedColor = objNeedColor
                    End If
                End Using

                ' 会社マスター読み込み
                stcCompany = New CompanyMaster("*")
                ' Only the company name is taken from the "*" company record; its other fields are
                ' discarded.
                strCompanyNm = stcCompany.strCompanyNm

            Catch ex As Exception

                Throw

            End Try

        End Sub

    End Structure

    ''' <summary>
    ''' マスタ情報構造体
    ''' </summary>
    Public Structure MasterInfo
        Dim strMasterName As String
        Dim strCodeNm As String
        Dim strNameNm As String
        Dim strSubCodeNm As String
        Dim strSubNameNm As String
        Dim strClassCodeNm As String
        Dim strClassNameNm As String
        Dim strTableNm As String
        Dim strSubTableNm As String
        Dim strCodeColNm As String
        Dim strNameColNm As String
        Dim strSubCodeColNm As String
        Dim strSubNameColNm As String
        Dim strClassCodeColNm As String
        Dim strClassNameColNm As String
        ''' <summary>
        ''' Clear sets this to True, whereas a structure declared without calling Clear starts with
        ''' False.
        ''' </summary>
        Dim blnDelFlg As Boolean
        Dim strDefWhere As String
        Dim strView As String
        Dim strHiddenCodeNm As String
        Dim strHiddenCodeColNm As String

        ''' <summary>
        ''' 構造体初期化
        ''' </summary>
        Public Sub Clear()
            ' 初期化
            strMasterName = ""
            ' Every name becomes empty and blnDelFlg becomes True.
            strCodeNm = ""
            strNameNm = ""
            strSubCodeNm = ""
            strSubNameNm = ""
            strClassCodeNm = ""
            strClassNameNm = ""
            strTableNm = ""
            strSubTableNm = ""
            strCodeColNm = ""
            strNameColNm = ""
            strSubCodeColNm = ""
            strSubNameColNm = ""
            strClassCodeColNm = ""
            strClassNameColNm = ""
            blnDelFlg = True
            strDefWhere = ""
            strView = ""
            strHiddenCodeNm = ""
            strHiddenCodeColNm = ""
        End Sub

    End Structure

    ''' <summary>
    ''' リストパラメータ設定用構造体
    ''' </summary>
    Public Structure NoStructure
        Dim strNo1 As String
        Dim strNo2 As String
        Dim strNo3 As String
        Dim strNo4 As String
        Dim strNo5 As String
        ''' <summary>
        ''' rptREG161 compares bytMode1 with FORM_TYPE values to pick the column titles and the
        ''' table to query.
        ''' </summary>
        Dim bytMode1 As Byte
        Dim bytMode2 As Byte
        Dim bytMode3 As Byte
        Dim bytMode4 As Byte
        Dim bytMode5 As Byte
        ''' <summary>
        ''' rptREG161 assigns this to a List(Of String) and iterates it, so for that report it must
        ''' hold the codes to print; Clear sets it to Nothing.
        ''' </summary>
        Dim objNo As Object
        Dim blnReturn As Boolean

        ''' <summary>
        ''' Strings become "" rather than the Nothing a fresh structure holds; modes become 0 and
        ''' blnReturn False.
        ''' </summary>
        Public Sub Clear()
            strNo1 = ""
            strNo2 = ""
            strNo3 = ""
            strNo4 = ""
            strNo5 = ""
            bytMode1 = 0
            bytMode2 = 0
            bytMode3 = 0
            bytMode4 = 0
            bytMode5 = 0
            objNo = Nothing
            blnReturn = False
        End Sub

    End Structure

End Module
