using System.Windows.Forms;

namespace TORVAVIK.Win.Controls
{
    /// <summary>
    /// リスト入力
    /// </summary>
    public class ListEx : ListBox
    {
    }
}
