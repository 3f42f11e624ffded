using System.Windows.Forms;

namespace TORVAVIK.Win.Controls
{
    /// <summary>
    /// ラベル
    /// </summary>
    public class LabelEx : Label
    {
    }
}
