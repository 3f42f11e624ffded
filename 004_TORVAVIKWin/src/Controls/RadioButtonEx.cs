using System.Windows.Forms;

namespace TORVAVIK.Win.Controls
{
    /// <summary>
    /// ラジオボタン入力
    /// </summary>
    public class RadioButtonEx : RadioButton
    {
    }
}
