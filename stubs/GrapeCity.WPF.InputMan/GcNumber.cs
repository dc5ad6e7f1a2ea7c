// Stand-in for the WPF InputMan number box: a WPF TextBox that takes only number text and raises TextChanging before each change; its Value follows the text.
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace GrapeCity.Windows.InputMan
{
	/// <summary>The text a change would leave; set Cancel to refuse the change.</summary>
	public class TextChangingEventArgs : EventArgs
	{
		public TextChangingEventArgs (string result)
		{
			Result = result;
		}

		/// <summary>The text as it would read after the change.</summary>
		public string Result { get; }

		public bool Cancel { get; set; }
	}

	/// <summary>
	/// Number box. Only digits, a leading minus sign and one decimal point can be typed; every typed,
	/// pasted or deleted change is first offered to <see cref="TextChanging" />. Its template is a Border
	/// named "Bd" around the text. <see cref="Value" /> and the text follow each other (empty text is no value).
	/// </summary>
	public class GcNumber : TextBox
	{
		public static readonly DependencyProperty ValueProperty = DependencyProperty.Register (
			"Value", typeof (decimal?), typeof (GcNumber),
			new FrameworkPropertyMetadata (null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnValueChanged));

		private bool _syncing;

		public static readonly DependencyProperty MaxValueProperty = DependencyProperty.Register (
			"MaxValue", typeof (decimal), typeof (GcNumber), new FrameworkPropertyMetadata (999999999m));

		public static readonly DependencyProperty MinValueProperty = DependencyProperty.Register (
			"MinValue", typeof (decimal), typeof (GcNumber), new FrameworkPropertyMetadata (-999999999m));

		static GcNumber ()
		{
			DefaultStyleKeyProperty.OverrideMetadata (typeof (GcNumber), new FrameworkPropertyMetadata (typeof (GcNumber)));
			HorizontalContentAlignmentProperty.OverrideMetadata (typeof (GcNumber), new FrameworkPropertyMetadata (HorizontalAlignment.Right));
		}

		public GcNumber ()
		{
			DataObject.AddPastingHandler (this, OnPasting);
		}

		/// <summary>Raised before the text changes by typing, pasting or deleting.</summary>
		public event EventHandler<TextChangingEventArgs> TextChanging;

		public decimal? Value {
			get { return (decimal?)GetValue (ValueProperty); }
			set { SetValue (ValueProperty, value); }
		}

		private static void OnValueChanged (DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var box = (GcNumber)d;
			if (box._syncing) return;
			box._syncing = true;
			box.Text = e.NewValue == null ? "" : ((decimal)e.NewValue).ToString (CultureInfo.InvariantCulture);
			box._syncing = false;
		}

		protected override void OnTextChanged (TextChangedEventArgs e)
		{
			base.OnTextChanged (e);
			if (_syncing) return;
			decimal parsed;
			decimal? value;
			if (string.IsNullOrEmpty (Text)) value = null;
			else if (decimal.TryParse (Text, NumberStyles.Number, CultureInfo.InvariantCulture, out parsed)) value = parsed;
			else return;
			if (Nullable.Equals (value, Value)) return;
			_syncing = true;
			SetCurrentValue (ValueProperty, value);
			_syncing = false;
		}

		public decimal MaxValue {
			get { return (decimal)GetValue (MaxValueProperty); }
			set { SetValue (MaxValueProperty, value); }
		}

		public decimal MinValue {
			get { return (decimal)GetValue (MinValueProperty); }
			set { SetValue (MinValueProperty, value); }
		}

		protected override void OnPreviewTextInput (TextCompositionEventArgs e)
		{
			foreach (var c in e.Text) {
				if (!char.IsDigit (c) && c != '-' && c != '.') {
					e.Handled = true;
					return;
				}
			}
			var result = Replace (e.Text);
			if (!IsNumberText (result) || Refused (result)) {
				e.Handled = true;
				return;
			}
			base.OnPreviewTextInput (e);
		}

		protected override void OnPreviewKeyDown (KeyEventArgs e)
		{
			if ((e.Key == Key.Back || e.Key == Key.Delete) && !IsReadOnly) {
				string result;
				if (SelectionLength > 0) {
					result = Replace ("");
				} else if (e.Key == Key.Back && CaretIndex > 0) {
					result = Text.Remove (CaretIndex - 1, 1);
				} else if (e.Key == Key.Delete && CaretIndex < Text.Length) {
					result = Text.Remove (CaretIndex, 1);
				} else {
					result = Text;
				}
				if (result != Text && Refused (result)) {
					e.Handled = true;
					return;
				}
			}
			base.OnPreviewKeyDown (e);
		}

		private void OnPasting (object sender, DataObjectPastingEventArgs e)
		{
			var text = e.DataObject.GetData (typeof (string)) as string;
			var result = Replace (text ?? "");
			if (text == null || !IsNumberText (result) || Refused (result)) e.CancelCommand ();
		}

		private string Replace (string input)
		{
			var text = Text ?? "";
			var start = Math.Min (SelectionStart, text.Length);
			return text.Substring (0, start) + input + text.Substring (Math.Min (text.Length, start + SelectionLength));
		}

		private bool Refused (string result)
		{
			var args = new TextChangingEventArgs (result);
			TextChanging?.Invoke (this, args);
			return args.Cancel;
		}

		private static bool IsNumberText (string text)
		{
			var dot = false;
			for (var i = 0; i < text.Length; i++) {
				var c = text[i];
				if (c == '-' && i == 0) continue;
				if (c == '.' && !dot) {
					dot = true;
					continue;
				}
				if (!char.IsDigit (c)) return false;
			}
			return true;
		}
	}
}
