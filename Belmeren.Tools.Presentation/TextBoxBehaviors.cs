/*
 * Attached properties that add three opt-in behaviors to a TextBox: select all text on focus,
 * strip hiragana, kanji, half-width katakana and some punctuation, and limit input to digits. Each
 * boolean property's change callback first detaches its handlers, then reattaches them only when
 * the new value is true. Setting true repeatedly therefore never subscribes twice, and setting
 * false detaches fully. The callbacks ignore targets that are not TextBoxes. The katakana filter
 * acts on typed text, pasted text and the existing content; the digit filter acts on key presses
 * and pastes.
 */
using System;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// テキストボックス用の処理を定義しているクラスです。
    /// </summary>
    public static class TextBoxBehaviors
    {
        ///////////////////////////////////////////////////////////////////////
        #region テキストボックにフォーカスすると選択状態

        [AttachedPropertyBrowsableForType(typeof(TextBox))]
        public static bool GetIsFocusSelect(DependencyObject obj)
        {
            // A null target throws ArgumentNullException, as in every getter and setter here.
            if (obj == null)
            {
                throw new ArgumentNullException("obj");
            }

            return (bool)obj.GetValue(IsFocusSelectProperty);
        }

        [AttachedPropertyBrowsableForType(typeof(TextBox))]
        public static void SetIsFocusSelect(DependencyObject obj, bool value)
        {
            if (obj == null)
            {
                throw new ArgumentNullException("obj");
            }

            obj.SetValue(IsFocusSelectProperty, value);
        }

        public static readonly DependencyProperty
            IsFocusSelectProperty = DependencyProperty.RegisterAttached(
            "IsFocusSelect",
             typeof(bool),
            typeof(TextBoxBehaviors),
            new UIPropertyMetadata(false, IsFocusSelectChanged));

        private static void IsFocusSelectChanged(
            DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            var textBox = sender as TextBox;
            if (textBox == null) return;

            // Removing a handler that is not attached has no effect, so removing before the
            // optional add keeps at most one subscription.
            textBox.GotFocus -= OnGotFocus;

            var isOn = (bool)e.NewValue;
            if (isOn)
            {
                textBox.GotFocus += OnGotFocus;
            }
        }

        private static void OnGotFocus(object sender, RoutedEventArgs e)
        {
            var textBox = sender as TextBox;
            if (textBox == null) return;

            textBox.SelectAll();
        }

        #endregion テキストボックにフォーカスすると選択状態
        ///////////////////////////////////////////////////////////////////////

        ///////////////////////////////////////////////////////////////////////
        #region テキストボックスにカタカナ以外が入力された場合は文字テキストから削除

        /// <summary>
        /// テキストボックスにカタカナ以外が入力された場合は文字テキストから削除
        /// </summary>
        [AttachedPropertyBrowsableForType(typeof(TextBox))]
        public static bool GetIsKatakana(DependencyObject obj)
        {
            if (obj == null)
            {
                throw new ArgumentNullException("obj");
            }

            return (bool)obj.GetValue(IsKatakanaProperty);
        }

        [AttachedPropertyBrowsableForType(typeof(TextBox))]
       public static void SetIsKatakana(DependencyObject obj, bool value)
        {
            if (obj == null)
            {
                throw new ArgumentNullException("obj");
            }

            obj.SetValue(IsKatakanaProperty, value);
        }

        public static readonly DependencyProperty
            IsKatakanaProperty = DependencyProperty.RegisterAttached(
            "IsKatakana",
            typeof(bool),
            typeof(TextBoxBehaviors),
            new UIPropertyMetadata(false, IsKatakanaChanged));

        private static void IsKatakanaChanged(
            DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            var textBox = sender as TextBox;
            if (textBox == null) return;

            // 一度削除 ※必ずこの位置であること
            TextCompositionManager.RemovePreviewTextInputHandler(textBox, OnPreviewTextInput);
            DataObject.RemovePastingHandler(textBox, OnTextBoxPasting);

            var isOn = (bool)e.NewValue;
            if (isOn)
            {
                TextCompositionManager.AddPreviewTextInputHandler(textBox, OnPreviewTextInput);
                DataObject.AddPastingHandler(textBox, OnTextBoxPasting);
            }
        }

        /// <summary>
        /// Matches hiragana, CJK unified ideographs, the half-width katakana and punctuation range
        /// U+FF61 to U+FF9F, and ASCII ! through /. Full-width katakana, letters and digits do not
        /// match, so they pass.
        /// </summary>
        private static readonly Regex KanaFilter =
            new Regex(@"\p{IsHiragana}|\p{IsCJKUnifiedIdeographs}|[｡-ﾟ]|[!-/]");

        private static void OnPreviewTextInput(
            object sender, TextCompositionEventArgs e)
        {
            // The existing text is cleaned first, which also removes matching characters that
            // arrived by other paths, such as programmatic assignment.
            CheckKana(sender);
            // A match anywhere rejects the whole input: committing "カあ" inserts nothing, whereas a
            // paste is filtered character by character.
            if (!string.IsNullOrEmpty(e.Text) && KanaFilter.IsMatch(e.Text))
            {
                e.Handled = true;
            }
        }

        private static void OnTextBoxPasting(object sender, DataObjectPastingEventArgs e)
        {
            CheckKana(sender);
            var pasted = e.DataObject.GetData(typeof(string)) as string;
            if (pasted != null && KanaFilter.IsMatch(pasted))
            {
                // Swapping in a filtered DataObject lets the paste go ahead with what remains, so
                // pasting "カナかな" inserts "カナ".
                e.DataObject = new DataObject(KanaFilter.Replace(pasted, ""));
            }
        }

        private static void CheckKana(object sender)
        {
            var textbox = sender as TextBox;
            if (textbox == null) return;

            if (string.IsNullOrEmpty(textbox.Text)) return;

            // Reassigning Text moves the caret, so the old index is restored. It is not adjusted
            // for characters removed before it.
            int index = textbox.CaretIndex;
            textbox.Text = KanaFilter.Replace(textbox.Text, m => "");
            textbox.CaretIndex = index;
        }

        #endregion テキストボックスにカタカナ以外が入力された場合は文字テキストから削除
        ///////////////////////////////////////////////////////////////////////
        #region TextBox圧数字専用 - 数字以外入力させない
        /// <summary>
        /// TextBoxが数字専用にする
        /// </summary>
        [AttachedPropertyBrowsableForType(typeof(TextBox))]
        public static bool GetIsNumeric(DependencyObject obj)
        {
            if (obj == null)
            {
                throw new ArgumentNullException("obj");
            }

            return (bool)obj.GetValue(IsNumericProperty);
        }

        [AttachedPropertyBrowsableForType(typeof(TextBox))]
        public static void SetIsNumeric(DependencyObject obj, bool value)
        {
            if (obj == null)
            {
                throw new ArgumentNullException("obj");
            }

            obj.SetValue(IsNumericProperty, value);
        }

        public static readonly DependencyProperty
            IsNumericProperty = DependencyProperty.RegisterAttached(
            "IsNumeric",
            typeof(bool),
            typeof(TextBoxBehaviors),
            new UIPropertyMetadata(false, IsNumericChanged));

        /// <summary>
        /// IsNumericプロパティが変化した際に呼び出されるイベント処理(プロパティのvalueがtrueならば入力制限)
        /// </summary>
        /// <param name="sender">入力制限をかけるTextBoxオブジェクト</param>
        private static void IsNumericChanged(
            DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            TextBox target = sender as TextBox;
            if (target == null) return;

            target.KeyDown -= OnKeyDown;
            target.TextChanged -= OnTextChanged;
            // Same detach-then-attach pattern as the other properties, applied to all three
            // handlers together.
            DataObject.RemovePastingHandler(target, TextBoxPastingEventHandler);

            var isOn = (bool)e.NewValue;

            if (isOn)
            {
                target.KeyDown += OnKeyDown;
                target.TextChanged += OnTextChanged;
                DataObject.AddPastingHandler(target, TextBoxPastingEventHandler);
            }
        }

        /// <summary>
        /// KeyDownイベント発生時に発生するイベント
        /// </summary>
        /// <param name="sender">入力制限を設けるTextBoxオブジェクト</param>
        /// <param name="e">キーイベントオブジェクト</param>
        private static void OnKeyDown(object sender, KeyEventArgs e)
        {
            if (!(sender is TextBox)) return;

            // Only top-row digits without Shift, numpad digits, Delete, Backspace and Tab pass;
            // arrows, Enter, minus, decimal point and all other keys are swallowed.
            if ((
                Key.D0 <= e.Key && e.Key <= Key.D9 && (e.KeyboardDevice.Modifiers & ModifierKeys.Shift) == 0
                || Key.NumPad0 <= e.Key && e.Key <= Key.NumPad9
                || Key.Delete == e.Key
                || Key.Back == e.Key
                || Key.Tab == e.Key)) return;

            // Marking the key handled keeps it from reaching the TextBox; text set
            // programmatically is not filtered here.
            e.Handled = true;
        }

        /// <summary>
        /// TextChangedイベント発生時に発生するイベント
        /// </summary>
        /// <param name="sender">入力制限を設けるTextBoxオブジェクト</param>
        /// <param name="e">テキスト変更イベントオブジェクト</param>
        private static void OnTextChanged(object sender, TextChangedEventArgs e)
        {
            TextBox target = sender as TextBox;
            if (target == null) return;

            if (string.IsNullOrEmpty(target.Text))
            {

                target.Text = "";
            }

        }

        /// <summary>
        /// TextBoxPastingEventHandlerイベント発生時に発生するイベント
        /// </summary>
        /// <param name="sender">入力制限を設けるTextBoxオブジェクト</param>
        /// <param name="e">貼り付けイベントオブジェクト</param>
        private static void TextBoxPastingEventHandler(object sender, DataObjectPastingEventArgs e)
        {
            var dataString = e.DataObject.GetData(typeof(string)) as string;
            var textBox = sender as TextBox;
            if (textBox != null && !string.IsNullOrEmpty(dataString))
            {
                int result;
                // The paste replaces the whole text rather than inserting at the caret.
                // int.TryParse accepts surrounding spaces and a sign, so " 0042 " becomes "42" and
                // "-5" stays "-5". Decimals and values outside the int range are dropped.
                if (int.TryParse(dataString, out result))
                {
                    textBox.Text = result.ToString();
                }
            }

            // The original paste is always cancelled, so pasting non-numeric text changes nothing.
            e.CancelCommand();
            e.Handled = true;
        }

        #endregion
    }

}
