' Holds the program's shared constants and enumerations: database file settings, user message
' texts, code lengths, master numbers and status values. It has no methods or state, so other code
' reads these values directly. Some message texts begin mid-sentence and only read correctly after
' other text is placed before them.
Option Explicit On

Public Module modBaseConstant


#Region "定数定義"


	'------------------------------------------------------------------------------
	'   定　数　定　義
	'------------------------------------------------------------------------------

	'区分コード
	Public Enum ISJCAL_TYPE As Byte
		''' <summary>
		''' With no initializers, Trial is 0 and Normal is 1, so an unassigned ISJCAL_TYPE reads as
		''' Trial.
		''' </summary>
		Trial
		Normal
	End Enum

	'システム情報
	Public Const F_DB_PASSWORD As String = "YOUR_DB_PASSWORD"
	Public Const F_DB_DATASOURCE As String = "EvviRio.dat"


	'メッセージコード
	Public Const G_MSG_CD_E0001 As String = "でエラーが発生しました。" & vbCrLf & "内容："
	Public Const G_MSG_CD_I0001 As String = "登録しました。"
	Public Const G_MSG_CD_I0002 As String = "該当データが存在しません。"
	Public Const G_MSG_CD_I0003 As String = "修正しました。"
	Public Const G_MSG_CD_I0004 As String = "削除しました。"
	Public Const G_MSG_CD_I0007 As String = "実行しました。"
	Public Const G_MSG_CD_Q0001 As String = "登録します。よろしいですか？"
	Public Const G_MSG_CD_Q0002 As String = "修正します。よろしいですか？"
	Public Const G_MSG_CD_Q0003 As String = "削除します。よろしいですか？"
	Public Const G_MSG_CD_Q0007 As String = "保存されていません。よろしいですか？"
	Public Const G_MSG_CD_Q0009 As String = "クリアします。よろしいですか？"
	Public Const G_MSG_CD_Q1001 As String = "すべてのウィンドウを終了し、再度ログインが必要です。よろしいですか？"
	Public Const G_MSG_CD_Q1002 As String = "現在使用中のデータベースは上書きされ、元に戻すことはできません。よろしいですか？"
	Public Const G_MSG_CD_W0001 As String = "を入力してください。"
	Public Const G_MSG_CD_W0002 As String = "が誤っています。"
	Public Const G_MSG_CD_W0003 As String = "既に登録されています。"
	Public Const G_MSG_CD_W0004 As String = "を選択してください。"
	Public Const G_MSG_CD_W0005 As String = "入力してください。"
	Public Const G_MSG_CD_W0006 As String = "日付が正しくありません。"
	Public Const G_MSG_CD_W0008 As String = "存在しません。"
	''' <summary>
	''' This begins with a counter word, so it reads correctly only after a number.
	''' </summary>
	Public Const G_MSG_CD_W0009 As String = "件を超えています。再度絞込み条件を追加してください。"
	Public Const G_MSG_CD_W0010 As String = "登録できません。"
	Public Const G_MSG_CD_W0011 As String = "修正できません。"
	Public Const G_MSG_CD_W0012 As String = "削除できません。"
	Public Const G_MSG_CD_W0016 As String = "表示できません。"
	Public Const G_MSG_CD_W1001 As String = "パスワードを登録してください。"
	Public Const G_MSG_CD_W1002 As String = "ファイルが正しくありません。確認後、再度実行してください。"
	Public Const G_MSG_CD_W1003 As String = "入力中の為、実行できません。登録後、再度実行してください。"

	'管理者コード
	Public Const G_ADMIN_USER_CD As String = "999"

	'登録できないPkeyの文字


	Public Const G_PKEY_NODATA As String = "*"

	'変動検索件数制限キャンセル件数
	Public Const G_SEARCH_MAX_CNT As Integer = 5000



	'外部参照用 マスター識別記号
	Public Const G_ISJCAL_TYPE As String = "ISJCAL_TYPE"

	Public Const G_SYSTEM_PROPERTY As String = "SYSTEM_PROPERTY"
	Public Const G_SYSTEM_COLOR As String = "SYSTEM_COLOR"
	Public Const G_SYSTEM_FILE_OUT_PATH As String = "SYSTEM_FILE_OUT_PATH"

	Public Const G_DEF_MAX_ROW As Integer = 50

	Public Enum MASTER_MODE As Byte '基本画面モード
		''' <summary>
		''' Values run 1 to 5, so zero is not a member and an unassigned MASTER_MODE matches none of
		''' them.
		''' </summary>
		INSERT = 1
		UPDATE
		DELETE
		REFERENCE
		KILL
	End Enum

	''消費税端数処理
	Public Enum TAX_ROUND As Byte
		''' <summary>
		''' The values are 1, 3 and 5, so 2 and 4 are not members.
		''' </summary>
		CEIL = 1
		FLOOR = 3
		ROUND = 5
	End Enum

	''マスター識別番号
	Public Enum MASTER_NO As Integer
		USER = 1
		''' <summary>
		''' SECTION takes 2 from following USER; COMPANY then restarts the numbering at 11.
		''' </summary>
		SECTION
		COMPANY = 11
		CODE = 15
		PLACE = 72
		EQ_CLASS = 74
	End Enum

	''桁数定義
	Public Enum CODE_DIGIT As Integer
		COMPANY_CD = 10
		SECTION_CD = 3
		USER_CD = 3
		PLACE_CD = 30
		PLACE_SUB = 3
		EQ_CLASS_CD = 30
		EQ_CLASS_SUB = 3
	End Enum

	''番号桁数定義
	Public Enum NUMBER_DIGIT As Integer
		EQ_STK_NO = 7
	End Enum


	''備品種類
	Public Enum EQ_CATEGORY As Integer
		''' <summary>
		''' Declaration order does not set the values: STOCK is still 0 and USE is 1.
		''' </summary>
		EQ_CLASS = 5
		STOCK = 0
		USE = 1
	End Enum

	''設備状態
	Public Enum EQ_STATUS As Integer
		''' <summary>
		''' An unassigned EQ_STATUS is 0, which reads as STOCK, not UNREGIST.
		''' </summary>
		UNREGIST = -1
		STOCK = 0
		OUT = 3
		DISPOSAL = 9
	End Enum

	''フォームタイプ
	Public Enum FORM_TYPE As Integer
		''' <summary>
		''' PLACE_OUT is 1 and TRAN_EQ is 2.
		''' </summary>
		PLACE_IN = 0
		PLACE_OUT
		TRAN_EQ
	End Enum

#End Region


End Module
