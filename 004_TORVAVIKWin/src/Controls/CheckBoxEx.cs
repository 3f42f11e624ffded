using System;
using System.Windows.Forms;

namespace TORVAVIK.Win.Controls
{
    /// <summary>
    /// チェックボックス入力
    /// </summary>
    public class CheckBoxEx : CheckBox
    {
        /// <summary>
        /// Checked が変わると True になります（False に戻すのは呼び出し側）
        /// </summary>
        public bool Modified { get; set; }

        protected override void OnCheckedChanged(EventArgs e)
        {
            Modified = true;
            base.OnCheckedChanged(e);
        }
    }
}
