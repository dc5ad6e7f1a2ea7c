using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// True・Falseを反転させるコンバーターです。
	/// </summary>
	[ValueConversion (typeof (bool), typeof (bool))]
	public sealed class InverseBooleanConverter : IValueConverter
	{
		#region Methods

		/// <summary>
		/// Convert.
		/// </summary>
		/// <param name="value">Source value.</param>
		/// <param name="targetType">Target type.</param>
		/// <param name="parameter">Other parameter.</param>
		/// <param name="culture">Culture info.</param>
		/// <returns>Result.</returns>
		public object Convert (object value, Type targetType, object parameter, CultureInfo culture)
		{
			// Only bool targets are accepted. Binding this to a Visibility, for example, throws
			// here.
			if (targetType != typeof (bool))
				throw new InvalidOperationException ("ターゲットはBool型でなければいけません。");

			// A null or non-bool value throws on the cast.
			return !(bool) value;
		}

		/// <summary>
		/// ConvertBack.
		/// </summary>
		/// <param name="value">Source value.</param>
		/// <param name="targetType">Target type.</param>
		/// <param name="parameter">Other parameter.</param>
		/// <param name="culture">Culture info.</param>
		/// <returns>Result.</returns>
		public object ConvertBack (object value, Type targetType, object parameter, CultureInfo culture)
		{
			throw new NotSupportedException ();
		}
		#endregion
	}
}
