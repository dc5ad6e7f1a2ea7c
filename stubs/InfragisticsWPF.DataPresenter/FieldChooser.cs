// Stand-in for Infragistics' FieldChooser: only the members this program calls.
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// List of a grid's fields from which the user shows or hides fields. It is hosted as the
    /// Content of a ToolWindow.
    /// </summary>
    public class FieldChooser : Control
    {
        public static readonly DependencyProperty FieldDisplayOrderProperty =
            DependencyProperty.Register("FieldDisplayOrder", typeof(FieldChooserDisplayOrder), typeof(FieldChooser),
                new PropertyMetadata(FieldChooserDisplayOrder.SameAsDataPresenter));

        public static readonly DependencyProperty FieldGroupSelectorVisibilityProperty =
            DependencyProperty.Register("FieldGroupSelectorVisibility", typeof(Visibility), typeof(FieldChooser),
                new PropertyMetadata(Visibility.Collapsed));

        public static readonly DependencyProperty DisplayHiddenFieldsOnlyProperty =
            DependencyProperty.Register("DisplayHiddenFieldsOnly", typeof(bool), typeof(FieldChooser),
                new PropertyMetadata(false));

        private readonly ObservableCollection<Field> _currentFields = new ObservableCollection<Field>();

        public FieldChooserDisplayOrder FieldDisplayOrder
        {
            get { return (FieldChooserDisplayOrder)GetValue(FieldDisplayOrderProperty); }
            set { SetValue(FieldDisplayOrderProperty, value); }
        }

        public Visibility FieldGroupSelectorVisibility
        {
            get { return (Visibility)GetValue(FieldGroupSelectorVisibilityProperty); }
            set { SetValue(FieldGroupSelectorVisibilityProperty, value); }
        }

        public bool DisplayHiddenFieldsOnly
        {
            get { return (bool)GetValue(DisplayHiddenFieldsOnlyProperty); }
            set { SetValue(DisplayHiddenFieldsOnlyProperty, value); }
        }

        /// <summary>
        /// 一覧に表示するフィールドを取得します。
        /// </summary>
        public ObservableCollection<Field> CurrentFields
        {
            get { return _currentFields; }
        }

        private readonly ObservableCollection<FieldChooserFilter> _fieldFilters = new ObservableCollection<FieldChooserFilter>();

        /// <summary>
        /// The categories the chooser offers; each picks its fields.
        /// </summary>
        public ObservableCollection<FieldChooserFilter> FieldFilters
        {
            get { return _fieldFilters; }
        }
    }
}
