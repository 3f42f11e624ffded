using GrapeCity.Win.Input;

namespace TORVAVIK.Win.Controls
{
    /// <summary>
    /// 数値入力
    /// </summary>
    public class NumberEx : Number
    {
    }
}
