// Stand-in for Infragistics' UltraComboEditor: only the members this program calls; a WinForms ComboBox.
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>
    /// Combo box editor. It is a WinForms ComboBox; the look settings are kept as set.
    /// </summary>
    public class UltraComboEditor : ComboBox, ISupportInitialize
    {
        private readonly CheckedListSettings _checkedListSettings = new CheckedListSettings();
        private DropDownStyle _dropDownStyle = DropDownStyle.DropDown;

        /// <summary>
        /// 枠線の種類を取得・設定します。
        /// </summary>
        public UIElementBorderStyle BorderStyle { get; set; }

        /// <summary>
        /// チェックボックス付きリストの設定を取得します。
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public CheckedListSettings CheckedListSettings
        {
            get { return _checkedListSettings; }
        }

        /// <summary>
        /// 表示スタイルを取得・設定します。
        /// </summary>
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }

        /// <summary>
        /// DropDownList lets the user only pick from the list; DropDown also lets text be typed.
        /// </summary>
        public new DropDownStyle DropDownStyle
        {
            get { return _dropDownStyle; }
            set
            {
                _dropDownStyle = value;
                base.DropDownStyle = value == DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
            }
        }

        /// <summary>
        /// 文字が入りきらないときに省略記号を表示するかどうかを取得・設定します。
        /// </summary>
        public bool ShowOverflowIndicator { get; set; }

        /// <summary>
        /// Stops drawing while the designer code sets the editor up.
        /// </summary>
        public void BeginInit()
        {
            BeginUpdate();
        }

        public void EndInit()
        {
            EndUpdate();
        }
    }

    /// <summary>
    /// Settings of a combo whose list items carry check boxes.
    /// </summary>
    public class CheckedListSettings
    {
        public CheckStyle CheckBoxStyle { get; set; }

        public EditorWithComboValueSource EditorValueSource { get; set; }

        public ItemCheckArea ItemCheckArea { get; set; }
    }
}
