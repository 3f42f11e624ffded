using GrapeCity.Win.Input;

namespace TORVAVIK.Win.Controls
{
    /// <summary>
    /// コンボ入力
    /// </summary>
    public class ComboEx : Combo
    {
        /// <summary>
        /// 項目を末尾に追加します
        /// </summary>
        /// <param name="text">表示文字列</param>
        /// <param name="value">値（SelectedItem.Value で取得）</param>
        /// <param name="description">説明</param>
        public void SetItem(string text, object value, string description)
        {
            Items.Add(new ComboItem(text, value, description));
        }
    }
}
