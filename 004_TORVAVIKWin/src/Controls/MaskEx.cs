using GrapeCity.Win.Input;

namespace TORVAVIK.Win.Controls
{
    /// <summary>
    /// 書式付き入力（郵便番号など）
    /// </summary>
    public class MaskEx : Mask
    {
    }
}
