// Stand-in for the WPF InputMan date box: a WPF TextBox drawn inside a Border named "Bd", whose Value is parsed from and written to its text.
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;

namespace GrapeCity.Windows.InputMan
{
	/// <summary>What the date box edits: only the value this program sets, plus the default. Kept.</summary>
	public enum EditMode
	{
		DateTime,
		DateOnly
	}

	/// <summary>
	/// Date box. <see cref="Value" /> and the text follow each other: a value is shown as yyyy/MM/dd (with HH:mm
	/// when it has a time), and text that reads as a date sets the value (empty text clears it). Every change of
	/// the value raises <see cref="ValueChanged" />. Its template is a Border named "Bd" around the text.
	/// </summary>
	public class GcDateTime : TextBox
	{
		public static readonly DependencyProperty ValueProperty = DependencyProperty.Register (
			"Value", typeof (DateTime?), typeof (GcDateTime),
			new FrameworkPropertyMetadata (null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnValueChanged));

		public static readonly RoutedEvent ValueChangedEvent = EventManager.RegisterRoutedEvent (
			"ValueChanged", RoutingStrategy.Bubble, typeof (RoutedEventHandler), typeof (GcDateTime));

		public static readonly DependencyProperty EditModeProperty = DependencyProperty.Register (
			"EditMode", typeof (EditMode), typeof (GcDateTime), new FrameworkPropertyMetadata (EditMode.DateTime));

		private bool _syncing;

		static GcDateTime ()
		{
			DefaultStyleKeyProperty.OverrideMetadata (typeof (GcDateTime), new FrameworkPropertyMetadata (typeof (GcDateTime)));
		}

		public DateTime? Value {
			get { return (DateTime?)GetValue (ValueProperty); }
			set { SetValue (ValueProperty, value); }
		}

		public EditMode EditMode {
			get { return (EditMode)GetValue (EditModeProperty); }
			set { SetValue (EditModeProperty, value); }
		}

		/// <summary>Raised after the value changed.</summary>
		public event RoutedEventHandler ValueChanged {
			add { AddHandler (ValueChangedEvent, value); }
			remove { RemoveHandler (ValueChangedEvent, value); }
		}

		private static void OnValueChanged (DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var box = (GcDateTime)d;
			if (!box._syncing) {
				box._syncing = true;
				box.Text = Format ((DateTime?)e.NewValue);
				box._syncing = false;
			}
			box.RaiseEvent (new RoutedEventArgs (ValueChangedEvent, box));
		}

		protected override void OnTextChanged (TextChangedEventArgs e)
		{
			base.OnTextChanged (e);
			if (_syncing) return;
			DateTime parsed;
			DateTime? value;
			if (string.IsNullOrWhiteSpace (Text)) value = null;
			else if (DateTime.TryParse (Text, CultureInfo.CurrentCulture, DateTimeStyles.None, out parsed)) value = parsed;
			else return;
			if (Nullable.Equals (value, Value)) return;
			_syncing = true;
			SetCurrentValue (ValueProperty, value);
			_syncing = false;
		}

		private static string Format (DateTime? value)
		{
			if (!value.HasValue) return "";
			return value.Value.TimeOfDay == TimeSpan.Zero
				? value.Value.ToString ("yyyy/MM/dd", CultureInfo.InvariantCulture)
				: value.Value.ToString ("yyyy/MM/dd HH:mm", CultureInfo.InvariantCulture);
		}
	}
}
