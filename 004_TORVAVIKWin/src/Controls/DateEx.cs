/*
 * This date input control turns an empty value into the SQL text " NULL " and otherwise passes the
 * date to UtilDate.ToSql in the chosen form.
 */
using GrapeCity.Win.Input;
using TORVAVIK.Common.Utility;

namespace TORVAVIK.Win.Controls
{
    /// <summary>
    /// 日付入力
    /// </summary>
    public class DateEx : Date
    {
        /// <summary>
        /// 入力値をSQLの日付文字列で取得します（未入力は " NULL "）
        /// </summary>
        public string ToSql(SqlDateMember sqlDateMember = SqlDateMember.Normal)
        {
            if (Value == null)
            {
                return " NULL ";
            }
            return UtilDate.ToSql(Value.ToDateTime(), sqlDateMember);
        }
    }
}
