Option Explicit On
Option Infer On

''' <summary>
''' Must be set before any CompanyMaster load or UserInfo.Clear runs.
''' </summary>
Public Module modBaseVariable

    ''' <summary>
    ''' DB接続用オブジェクト(G_DB)
    ''' </summary>
    Public G_objDbClient As TORVAVIK.OleDb.OleDbClient

    ''' <summary>
    ''' ユーザー設定(G_CON)
    ''' </summary>
    Public G_stcUserInfo As UserInfo

End Module
