using GrapeCity.Win.Input;

namespace TORVAVIK.Win.Controls
{
    /// <summary>
    /// 文字入力（コード、名称、備考）
    /// </summary>
    public class EditEx : Edit
    {
    }
}
