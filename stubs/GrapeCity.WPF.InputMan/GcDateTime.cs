// Stand-in for the WPF InputMan date box: a WPF TextBox drawn inside a Border named "Bd", whose Value is written to and read from its text.
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;

namespace GrapeCity.Windows.InputMan
{
	/// <summary>What the date box edits: only the value this program sets, plus the default.</summary>
	public enum EditMode
	{
		DateTime,
		DateOnly
	}

	/// <summary>Date box. Its template is a Border named "Bd" around the text.</summary>
	public class GcDateTime : TextBox
	{
		public static readonly DependencyProperty ValueProperty = DependencyProperty.Register (
			"Value", typeof (DateTime?), typeof (GcDateTime),
			new FrameworkPropertyMetadata (null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnValueChanged));

		public static readonly DependencyProperty EditModeProperty = DependencyProperty.Register (
			"EditMode", typeof (EditMode), typeof (GcDateTime), new FrameworkPropertyMetadata (EditMode.DateTime, OnValueChanged));

		private bool _writing;

		static GcDateTime ()
		{
			DefaultStyleKeyProperty.OverrideMetadata (typeof (GcDateTime), new FrameworkPropertyMetadata (typeof (GcDateTime)));
		}

		/// <summary>The date shown; Nothing while the text is empty or not a date.</summary>
		public DateTime? Value {
			get { return (DateTime?)GetValue (ValueProperty); }
			set { SetValue (ValueProperty, value); }
		}

		public EditMode EditMode {
			get { return (EditMode)GetValue (EditModeProperty); }
			set { SetValue (EditModeProperty, value); }
		}

		private static void OnValueChanged (DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var box = (GcDateTime)d;
			if (box._writing) {
				return;
			}
			box._writing = true;
			var value = box.Value;
			box.Text = value == null ? "" : value.Value.ToString (box.EditMode == EditMode.DateOnly ? "yyyy/MM/dd" : "yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture);
			box._writing = false;
		}

		protected override void OnTextChanged (TextChangedEventArgs e)
		{
			base.OnTextChanged (e);
			if (_writing) {
				return;
			}
			_writing = true;
			DateTime date;
			if (DateTime.TryParse (Text, CultureInfo.CurrentCulture, DateTimeStyles.None, out date)) {
				Value = EditMode == EditMode.DateOnly ? date.Date : date;
			} else {
				Value = null;
			}
			_writing = false;
		}
	}
}
