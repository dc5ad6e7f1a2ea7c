// Stand-in for the WPF InputMan text box: a WPF TextBox with a text shown while empty and an IME mode applied on focus.
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace GrapeCity.Windows.InputMan
{
	/// <summary>
	/// Text box. Its template is a Border named "Bd" around the text, with <see cref="NullText" />
	/// shown while the text is empty.
	/// </summary>
	public class GcTextBox : TextBox
	{
		public static readonly DependencyProperty NullTextProperty = DependencyProperty.Register (
			"NullText", typeof (string), typeof (GcTextBox), new FrameworkPropertyMetadata (""));

		public static readonly DependencyProperty ImeModeProperty = DependencyProperty.Register (
			"ImeMode", typeof (System.Windows.Forms.ImeMode), typeof (GcTextBox), new FrameworkPropertyMetadata (System.Windows.Forms.ImeMode.NoControl));

		public static readonly DependencyProperty IsEnglishHankakuImeEnableProperty = DependencyProperty.Register (
			"IsEnglishHankakuImeEnable", typeof (bool), typeof (GcTextBox), new FrameworkPropertyMetadata (false));

		static GcTextBox ()
		{
			DefaultStyleKeyProperty.OverrideMetadata (typeof (GcTextBox), new FrameworkPropertyMetadata (typeof (GcTextBox)));
		}

		/// <summary>Text shown while the box is empty.</summary>
		public string NullText {
			get { return (string)GetValue (NullTextProperty); }
			set { SetValue (NullTextProperty, value); }
		}

		/// <summary>Whether the IME may stay on in half-width alphanumeric mode; kept for the program, the stand-in drives no IME mode by it.</summary>
		public bool IsEnglishHankakuImeEnable {
			get { return (bool)GetValue (IsEnglishHankakuImeEnableProperty); }
			set { SetValue (IsEnglishHankakuImeEnableProperty, value); }
		}

		/// <summary>IME state taken on focus: Hiragana, Katakana, On turn the IME on; Off, Disable turn it off.</summary>
		public System.Windows.Forms.ImeMode ImeMode {
			get { return (System.Windows.Forms.ImeMode)GetValue (ImeModeProperty); }
			set { SetValue (ImeModeProperty, value); }
		}

		protected override void OnGotKeyboardFocus (KeyboardFocusChangedEventArgs e)
		{
			base.OnGotKeyboardFocus (e);
			switch (ImeMode) {
			case System.Windows.Forms.ImeMode.Hiragana:
			case System.Windows.Forms.ImeMode.Katakana:
			case System.Windows.Forms.ImeMode.KatakanaHalf:
			case System.Windows.Forms.ImeMode.On:
				InputMethod.SetPreferredImeState (this, InputMethodState.On);
				break;
			case System.Windows.Forms.ImeMode.Off:
			case System.Windows.Forms.ImeMode.Disable:
				InputMethod.SetPreferredImeState (this, InputMethodState.Off);
				break;
			}
		}
	}
}
