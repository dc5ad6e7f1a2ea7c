/*
 * Keeps a multi-select XamComboEditor, a delimited SelectedValue string and a boolean "checked"
 * property on each data item in step with each other. Attaching binds the behavior's ItemsSource
 * to the editor's. Each new source first pulls checked items into the editor's SelectedItems, then
 * rebuilds SelectedValue, then subscribes to the items' PropertyChanged events. User selection
 * flows back through SelectionChanged into SelectedValue and the checked properties, while an
 * outside SelectedValue is split and resolved into SelectedItems. Two suppression flags keep these
 * paths from re-entering each other.
 */
using System;
using System.Collections;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Data;
using Infragistics.Controls.Editors;
using Microsoft.Xaml.Behaviors;

namespace Belmeren.Tools.Presentation
{
    public sealed class CheckBoxSelectionBehavior : Behavior<XamComboEditor>
    {
        /// <summary>
        /// Name of the bool property on each data item that mirrors its selection; an empty name
        /// turns off the write-back on selection changes and the PropertyChanged subscriptions.
        /// </summary>
        public static readonly DependencyProperty CheckedMemberPathProperty =
            DependencyProperty.Register("CheckedMemberPath", typeof(string),
                typeof(CheckBoxSelectionBehavior), new UIPropertyMetadata(""));

        public string CheckedMemberPath
        {
            get { return (string)GetValue(CheckedMemberPathProperty);}
            set { SetValue(CheckedMemberPathProperty, value);}
        }

        /// <summary>
        /// Use this to bind to a collection of selectable items.
        /// </summary>
        public static readonly DependencyProperty ItemsSourceProperty =
          DependencyProperty.Register("ItemsSource", typeof(IEnumerable),
                                      typeof(CheckBoxSelectionBehavior),
                                      new UIPropertyMetadata(null, OnItemsSourceChanged));

        /// <summary>
        /// Getter-only wrapper; OnAttached fills the property by binding it to the editor's own
        /// ItemsSource, so each source change on the editor reaches OnItemsSourceChanged.
        /// </summary>
        public IEnumerable ItemsSource {
            get { return (IEnumerable)GetValue(ItemsSourceProperty); }
        }
        
        private static void OnItemsSourceChanged(DependencyObject o, DependencyPropertyChangedEventArgs e) {
            CheckBoxSelectionBehavior behavior = o as CheckBoxSelectionBehavior;
            if (behavior != null) {
                behavior.OnItemsSourceChanged((IEnumerable)e.NewValue);
            }
        }

        /// <summary>
        /// A null source is ignored. Holding the callback flag keeps SelectionChanged and
        /// OnSelectedValueChanged from reacting while the new items are preselected and
        /// SelectedValue is rebuilt from them.
        /// </summary>
        private void OnItemsSourceChanged(IEnumerable newValue) {
            if (newValue != null) {
                _surpressSelectedValuePropertyChangedCallback = true;
                // Items added here raise SelectionChanged, which returns early because of the
                // flag, so the checked properties are not rewritten while loading.
                GetInitiallySelectedItems();
                UpdateSelectedValue();
                SetIsSelectedReflection(newValue);
                _surpressSelectedValuePropertyChangedCallback = false;
            }
        }

        /// <summary>
        /// True while this behavior itself writes SelectedValue or loads a source;
        /// OnSelectedValueChanged and the SelectionChanged handler return at once while it is set.
        /// </summary>
        private bool _surpressSelectedValuePropertyChangedCallback;
        /// <summary>
        /// True while SelectedItems is rebuilt from SelectedValue, so the resulting
        /// SelectionChanged events keep the incoming string instead of regenerating it, yet still
        /// update the checked properties.
        /// </summary>
        private bool _surpressSelectedValueUpdate;
        
        /// <summary>
        /// Set or get which members of the ItemsSource should be selected.
        /// </summary>
        public static readonly DependencyProperty SelectedValueProperty =
          DependencyProperty.Register("SelectedValue", typeof(string),
                                      typeof(CheckBoxSelectionBehavior),
                                      new FrameworkPropertyMetadata(null,
                                          FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                                          OnSelectedValueChanged));

        /// <summary>
        /// Delimited list of item values that binds two-way by default; with delimiter ',' and
        /// selected items whose value member gives 1 and 3, it holds "1,3".
        /// </summary>
        public string SelectedValue
        {
            get { return (string)GetValue(SelectedValueProperty); }
            set { SetValue(SelectedValueProperty, value); }
        }

        /// <summary>
        /// Called when [selected items property changed].
        /// </summary>
        /// <param name="o">The o.</param>
        /// <param name="e">The <see cref="System.Windows.DependencyPropertyChangedEventArgs"/> instance containing the event data.</param>
        private static void OnSelectedValueChanged(DependencyObject o, DependencyPropertyChangedEventArgs e) {
            CheckBoxSelectionBehavior behavior = o as CheckBoxSelectionBehavior;
            if (behavior != null) {
                behavior.OnSelectedValueChanged();
            }
        }

        /// <summary>
        /// Only outside changes reach UpdateSelectedItemsFromSelectedValue; values written by
        /// UpdateSelectedValue are skipped through the flag, which prevents a rebuild loop.
        /// </summary>
        private void OnSelectedValueChanged() {
            if (_surpressSelectedValuePropertyChangedCallback)
                return;

            UpdateSelectedItemsFromSelectedValue();
        }

        /// <summary>
        /// Set or get the property name to be used as the value of the ComboBoxItem
        /// </summary>
        public static readonly DependencyProperty ValueMemberPathProperty =
          DependencyProperty.Register("ValueMemberPath", typeof(string),
                                      typeof(CheckBoxSelectionBehavior),
                                      new UIPropertyMetadata("", OnValueMemberPathChanged));

        public string ValueMemberPath {
            get { return (string)GetValue(ValueMemberPathProperty); }
            set { SetValue(ValueMemberPathProperty, value); }
        }

        /// <summary>
        /// Called when [value member path changed].
        /// </summary>
        /// <param name="o">The o.</param>
        /// <param name="e">The <see cref="System.Windows.DependencyPropertyChangedEventArgs"/> instance containing the event data.</param>
        private static void OnValueMemberPathChanged(DependencyObject o, DependencyPropertyChangedEventArgs e) {
            CheckBoxSelectionBehavior behavior = o as CheckBoxSelectionBehavior;
            if (behavior != null) {
                behavior.OnValueMemberPathChanged((string)e.NewValue);
            }
        }
        
        /// <summary>
        /// A blank path leaves SelectedValue as it is; any other path recomputes it from the
        /// current selection using the new member.
        /// </summary>
        private void OnValueMemberPathChanged(string newValue) {
            if (!string.IsNullOrWhiteSpace(newValue))
                UpdateSelectedValue();
        }

        #region Overrides
        /// <summary>
        /// The binding uses the editor as source and its ItemsSource as path, so this behavior's
        /// ItemsSource follows the editor's.
        /// </summary>
        protected override void OnAttached() {
            base.OnAttached();
            Binding b = new Binding("ItemsSource")
            {
                Source = AssociatedObject
            };
            BindingOperations.SetBinding(this, ItemsSourceProperty, b);

            AssociatedObject.SelectionChanged += AssociatedObject_SelectionChanged;
        }

        protected override void OnDetaching() {
            base.OnDetaching();
            BindingOperations.ClearBinding(this, ItemsSourceProperty);
            AssociatedObject.SelectionChanged -= AssociatedObject_SelectionChanged;
        }
        #endregion

        #region Event handling methods
        /// <summary>
        /// SelectedValue is refreshed first unless a SelectedValue-driven rebuild is running; then
        /// every combo item's IsSelected is copied into its data object's checked property,
        /// skipping items whose type lacks that property.
        /// </summary>
        private void AssociatedObject_SelectionChanged(object sender, EventArgs e) {
            if (_surpressSelectedValuePropertyChangedCallback)
                return;

            if (!_surpressSelectedValueUpdate)
                UpdateSelectedValue();

            if (!string.IsNullOrEmpty(CheckedMemberPath))
            {
                foreach (ComboEditorItem comboItem in AssociatedObject.Items)
                {
                    PropertyInfo p = comboItem.Data.GetType().GetProperty(this.CheckedMemberPath);
                    if (p != null)
                        p.SetValue(comboItem.Data, comboItem.IsSelected, null);
                }
            }
        }

        private void ClearSelectedItems() {
            if (AssociatedObject != null && AssociatedObject.SelectedItems != null)
                AssociatedObject.SelectedItems.Clear();
        }
        
        /// <summary>
        /// The checked member must be a bool property, since its value is cast directly; items
        /// lacking the property stay unselected. SelectedItems is not cleared first.
        /// </summary>
        private void GetInitiallySelectedItems()
        {
            if (ItemsSource == null)
                return;

            // Add every item of the source whose checked member is true to the combo's SelectedItems
            foreach (object item in ItemsSource)
            {
                PropertyInfo p = item.GetType().GetProperty(this.CheckedMemberPath);
                if (p != null)
                {
                    if ((bool)p.GetValue(item, null))
                    {
                        this.AssociatedObject.SelectedItems.Add(item);
                    }
                }
            }
        }

        /// <summary>
        /// Returns the ValueMemberPath property's value, or the item itself when the path is empty,
        /// the item is null or the property isn't found; an item with Id = 7 and path "Id" yields
        /// 7.
        /// </summary>
        private object GetItemValue(object item) {
            if (!string.IsNullOrEmpty(ValueMemberPath) && item != null) {
                PropertyInfo p = item.GetType().GetProperty(ValueMemberPath);
                if (p != null)
                    return p.GetValue(item, null);
            }
            return item;
        }

        /// <summary>
        /// Compares the string with each item's value member text, ignoring case under the
        /// invariant culture, and returns the first match, so "abc" finds an item whose member is
        /// "ABC". With no path or no match the string itself is returned.
        /// </summary>
        private object ResolveItemByValue(string value) {
            if (!string.IsNullOrEmpty(ValueMemberPath)) {
                if (ItemsSource != null) {
                    foreach (object item in ItemsSource) {
                        PropertyInfo p = item.GetType().GetProperty(ValueMemberPath);
                        if (p != null) {
                            object val = p.GetValue(item, null);
                            if (value.Equals(val.ToString(), StringComparison.InvariantCultureIgnoreCase))
                                return item;
                        }
                    }
                }
            }
            return value;
        }
        
        /// <summary>
        /// Each item gets a handler that, when its checked property changes, finds the
        /// ComboEditorItem whose Data is that same instance by reference and sets IsSelected from
        /// the new bool, which in turn raises SelectionChanged.
        /// </summary>
        private void SetIsSelectedReflection(IEnumerable items)
        {
            string propName = this.CheckedMemberPath;

            if (!string.IsNullOrEmpty(propName))
            {
                foreach (var item in items)
                {
                    var notifyProp = item as System.ComponentModel.INotifyPropertyChanged;
                    if (notifyProp == null)
                    {
                        // The loop stops at the first item not implementing
                        // INotifyPropertyChanged, so that item and all later ones get no handler.
                        break;
                    }
                    notifyProp.PropertyChanged += (obj, e) =>
                    {
                        if (e.PropertyName == propName)
                        {
                            var propInfo = item.GetType().GetProperty(propName);
                            if (propInfo != null)
                            {
                                var prop = propInfo.GetValue(item);
                                var comboItem =
                                AssociatedObject.Items.FirstOrDefault(i => i.Data == item);
                                if (comboItem != null)
                                {
                                    comboItem.IsSelected = (bool)prop;
                                }
                            }
                        }

                    };
                }
            }
        }
        #endregion

        #region Private helper methods
        /// <summary>
        /// Clears the selection and re-adds one item per entry: "A,,b" with delimiter ',' yields
        /// "A" and "b" because empty entries are removed, and an entry matching no item is added as
        /// the raw string.
        /// </summary>
        private void UpdateSelectedItemsFromSelectedValue() {
            if (AssociatedObject == null)
                return;
            _surpressSelectedValueUpdate = true;
            ClearSelectedItems();
            if (!string.IsNullOrEmpty(SelectedValue)) {
                string[] selectedValues = SelectedValue.Split(
                    new string[] { AssociatedObject.MultiSelectValueDelimiter.ToString() },
                     StringSplitOptions.RemoveEmptyEntries);

                foreach (string value in selectedValues) {
                    object item = ResolveItemByValue(value);
                    if (item != null)
                        AssociatedObject.SelectedItems.Add(item);
                }
            }
            _surpressSelectedValueUpdate = false;
        }

        /// <summary>
        /// Joins GetItemValue of each selected item with the editor's delimiter in SelectedItems
        /// order; an empty selection yields an empty string. The flag stops the resulting change
        /// from rebuilding SelectedItems.
        /// </summary>
        private void UpdateSelectedValue() {
            if (AssociatedObject == null)
                return;
            _surpressSelectedValuePropertyChangedCallback = true;
            string _selectedValue = string.Join(AssociatedObject.MultiSelectValueDelimiter.ToString(),
                AssociatedObject.SelectedItems.Cast<object>().Select(x => GetItemValue(x)));
            // Assigns only when the stored value is empty or differs, so a stored "1,3" with a
            // computed "1,3" is left alone.
            if (string.IsNullOrEmpty(SelectedValue) || !SelectedValue.Equals(_selectedValue))
                SelectedValue = _selectedValue;
            _surpressSelectedValuePropertyChangedCallback = false;
        }
        #endregion
    }
}
