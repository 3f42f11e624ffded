namespace TORVAVIK.Common.Utility
{
    #region String用定数
    /// <summary>
    /// 文字列を変数で利用するためのメンバー
    /// </summary>
    public enum SqlStringMember
    {
        // 文字列型です
        Normal,

        // 前方一致です
        Front,

        // 後方一致です
        Backward,

        // 部分一致です
        Middle,

        // 数値型です
        Number
    }
    #endregion

    #region DateTime用定数
    /// <summary>
    /// SQLの日付文字列を変数で利用するためのメンバー
    /// </summary>
    public enum SqlDateMember
    {
        // 日付のみ抽出します
        Normal,
        
        // 日付と時間を抽出します
        Time,

        // 日付と時刻を対象範囲含まない最大で抽出します
        EndTime = 3
    }

    /// <summary>
    /// 日付から変換の日本特有のフォーマットのを指定するメンバー
    /// </summary>
    public enum DateToStringMember
    {
        // yyyy/MM/dd HH:mmと同等
        yyyyMMddHHmm,

        // yyyy/MM/ddと同等
        yyyyMMdd,

        // yy/MM/dd HH:mmと同等
        yyMMddHHmm,

        // yy/MM/ddと同等
        yyMMdd
    }
    #endregion

    /// <summary>
    /// Picks the SQL dialect: Sql is SQL Server, OleDb is Access, and anything else is treated as
    /// Oracle.
    /// </summary>
    public enum DbClientType
    {
        Oracle,
        Sql,
        OleDb,
    }
}
