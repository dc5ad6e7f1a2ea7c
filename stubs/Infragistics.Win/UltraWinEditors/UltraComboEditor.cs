// Stand-in for Infragistics' UltraComboEditor: only the members this program calls; a WinForms ComboBox.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>
    /// Combo box editor. It is a WinForms ComboBox; the look settings are kept as set. With check
    /// boxes (CheckedListSettings.CheckBoxStyle), picking an item checks or unchecks it, the checked
    /// items are in CheckedItems and the box shows their names.
    /// </summary>
    public class UltraComboEditor : ComboBox, ISupportInitialize
    {
        private readonly CheckedListSettings _checkedListSettings = new CheckedListSettings();
        private readonly ObservableCollection<object> _checkedItems = new ObservableCollection<object>();
        private DropDownStyle _dropDownStyle = DropDownStyle.DropDown;

        public UltraComboEditor()
        {
            _checkedItems.CollectionChanged += (sender, e) => Invalidate();
        }

        /// <summary>
        /// The checked items (list items, e.g. the data source's objects); adding or removing one
        /// checks or unchecks it.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ObservableCollection<object> CheckedItems
        {
            get { return _checkedItems; }
        }

        private bool HasCheckBoxes
        {
            get { return _checkedListSettings.CheckBoxStyle == CheckStyle.CheckBox; }
        }

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            if (HasCheckBoxes)
                DrawMode = DrawMode.OwnerDrawFixed;
        }

        protected override void OnSelectionChangeCommitted(EventArgs e)
        {
            if (HasCheckBoxes && SelectedItem != null)
            {
                if (!_checkedItems.Remove(SelectedItem))
                    _checkedItems.Add(SelectedItem);
            }
            base.OnSelectionChangeCommitted(e);
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            var bounds = e.Bounds;
            string text;
            if (e.Index < 0 || (e.State & DrawItemState.ComboBoxEdit) != 0)
            {
                // The box itself shows the names of the checked items.
                text = string.Join(", ", _checkedItems.Select(GetItemText));
            }
            else
            {
                var item = Items[e.Index];
                var box = new Rectangle(bounds.Left + 2, bounds.Top + (bounds.Height - 12) / 2, 12, 12);
                ControlPaint.DrawCheckBox(e.Graphics, box, _checkedItems.Contains(item) ? ButtonState.Checked : ButtonState.Normal);
                bounds = new Rectangle(box.Right + 4, bounds.Top, bounds.Width - box.Width - 6, bounds.Height);
                text = GetItemText(item);
            }
            TextRenderer.DrawText(e.Graphics, text, e.Font, bounds, e.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            e.DrawFocusRectangle();
        }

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
