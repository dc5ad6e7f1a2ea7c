/*
 * Attached properties that adjust a WPF ComboBox: IsInputMethodEnabled and MaxLength push their
 * value onto the PART_EditableTextBox template part when the combo loads, while IsNumeric filters
 * keystrokes and pastes down to digits. Each callback ignores targets that are not a ComboBox.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using System.Text.RegularExpressions;

namespace Belmeren.Tools.Presentation {
    public static class ComboBoxBehaviors {

        public static readonly DependencyProperty IsInputMethodEnabledProperty =
            DependencyProperty.RegisterAttached(
                "IsInputMethodEnabled", typeof(bool), typeof(ComboBoxBehaviors), new UIPropertyMetadata(true, OnIsInputMethodEnabledChanged));

        public static bool GetIsInputMethodEnabled(DependencyObject obj) {
            if (obj == null) {
                throw new ArgumentNullException("obj");
            }
            return (bool)obj.GetValue(IsInputMethodEnabledProperty);
        }

        public static void SetIsInputMethodEnabled(DependencyObject obj, bool value) {
            if (obj == null) {
                throw new ArgumentNullException("obj");
            }
            obj.SetValue(IsInputMethodEnabledProperty, value);
        }

        /// <summary>
        /// The value is applied in a Loaded handler, since the template part exists only after
        /// templating; each change adds another handler capturing its own new value, so the value
        /// takes effect only on a Loaded raised after the change, and with several handlers the
        /// last added wins.
        /// </summary>
        static void OnIsInputMethodEnabledChanged(DependencyObject obj, DependencyPropertyChangedEventArgs args) {
            var comboBox = obj as ComboBox;
            if (comboBox == null) return;
            comboBox.Loaded += (s, e) => {
                // When the lookup returns no element, as with a template lacking that part, the
                // setting is skipped without error.
                var textBoxTemplatePart = UIChildFinder.FindChild(comboBox, typeof(TextBox), "PART_EditableTextBox") as DependencyObject;
                if (textBoxTemplatePart == null)
                    return;
                textBoxTemplatePart.SetValue(InputMethod.IsInputMethodEnabledProperty, args.NewValue);
            };

        }

        // 数値のみ入力可
        public static readonly DependencyProperty IsNumericProperty = DependencyProperty.RegisterAttached(
            "IsNumeric", typeof(bool), typeof(ComboBoxBehaviors), new UIPropertyMetadata(false, IsNumericChanged));

        [AttachedPropertyBrowsableForType(typeof(ComboBox))]
        public static bool GetIsNumeric(DependencyObject obj) {
            if (obj == null) {
                throw new ArgumentNullException("obj");
            }
            return (bool)obj.GetValue(IsNumericProperty);
        }

        [AttachedPropertyBrowsableForType(typeof(ComboBox))]
        public static void SetIsNumeric(DependencyObject obj, bool value) {
            if (obj == null) {
                throw new ArgumentNullException("obj");
            }
            obj.SetValue(IsNumericProperty, value);
        }

        private static void IsNumericChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e) {

            ComboBox comboBox = sender as ComboBox;
            if (comboBox == null) return;

            // Both handlers are removed before re-adding, so setting true twice never subscribes
            // twice and setting false leaves none.
            comboBox.KeyDown -= OnKeyDown;
            DataObject.RemovePastingHandler(comboBox, ComboBoxPastingEventHandler);

            bool newValue = (bool)e.NewValue;
            if (newValue) {
                comboBox.KeyDown += OnKeyDown;
                DataObject.AddPastingHandler(comboBox, ComboBoxPastingEventHandler);
            }
        }

        /// <summary>
        /// Allowed keys are top-row and numpad digits, Delete, Backspace, Tab and F1 to F12; every
        /// other key, arrows included, is marked handled and dropped.
        /// </summary>
        static void OnKeyDown(object sender, KeyEventArgs e) {
            if (!(sender is ComboBox)) return;
            if ((Key.D0 <= e.Key && e.Key <= Key.D9) || (Key.NumPad0 <= e.Key && e.Key <= Key.NumPad9) || Key.Delete == e.Key || Key.Back == e.Key || Key.Tab == e.Key || (Key.F1 <= e.Key && e.Key <= Key.F12)) {
                //無視
            }
            else {
                e.Handled = true;
            }
        }

        /// <summary>
        /// The whole Text is replaced with the digits of the pasted string, so "12 a3" becomes
        /// "123" rather than being inserted at the caret; the original paste is always cancelled,
        /// so empty or non-text data changes nothing.
        /// </summary>
        static void ComboBoxPastingEventHandler(object sender, DataObjectPastingEventArgs e) {
            ComboBox _comboBox = sender as ComboBox;
            string pastingText = e.DataObject.GetData(typeof(string)) as string;
            if (_comboBox != null && !string.IsNullOrEmpty(pastingText)) {
                Regex regex = new Regex("[^0-9]|\\s");
                _comboBox.Text = regex.Replace(pastingText, m => "");
            }
            e.CancelCommand();
            e.Handled = true;

        }

        // MaxLength
        public static readonly DependencyProperty MaxLengthProperty = DependencyProperty.RegisterAttached(
            "MaxLength", typeof(int), typeof(ComboBoxBehaviors), new UIPropertyMetadata(OnMaxLengthChanged));

        public static int GetMaxLength(DependencyObject obj) {
            if (obj == null) {
                throw new ArgumentNullException("obj");
            }
            return (int)obj.GetValue(MaxLengthProperty);
        }

        public static void SetMaxLength(DependencyObject obj, int value) {
            if (obj == null) {
                throw new ArgumentNullException("obj");
            }
            obj.SetValue(MaxLengthProperty, value);
        }
        
        /// <summary>
        /// Same deferred pattern as the input-method setting; the int default is 0, which for
        /// TextBox.MaxLength means no limit.
        /// </summary>
        static void OnMaxLengthChanged(DependencyObject obj, DependencyPropertyChangedEventArgs args) {
            var comboBox = obj as ComboBox;
            if (comboBox == null) return;
            comboBox.Loaded += (s, e) => {
                var textBoxTemplatePart = UIChildFinder.FindChild(comboBox, typeof(TextBox), "PART_EditableTextBox") as DependencyObject;
                if (textBoxTemplatePart == null)
                    return;
                textBoxTemplatePart.SetValue(TextBox.MaxLengthProperty, args.NewValue);
            };
        }
    }
}
