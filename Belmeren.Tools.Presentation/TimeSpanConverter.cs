using System;
using System.Globalization;
using System.Windows.Data;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// 時間情報を「hh:mm」形式の文字列に変換するコンバーターです。
	/// </summary>
	public sealed class TimeSpanConverter : IValueConverter
	{
		#region IValueConverter Members

		/// <summary>
		/// ソースとして使用される値をターゲットの値に変換します。
		/// </summary>
		/// <param name="value">バインディング ソースによって生成された値です。</param>
		/// <param name="targetType">バインディング ターゲット プロパティの型です。</param>
		/// <param name="parameter">使用するコンバーター パラメーター。</param>
		/// <param name="culture">コンバーターで使用するカルチャ。</param>
		/// <returns>
		/// ターゲットに変換された値。値を渡すことができない場合は null。<see cref="T:System.Windows.Data.BindingExpression"/> の解析方法によっては、<see cref="F:System.Windows.DependencyProperty.UnsetValue"/> が返されることもあります。
		/// </returns>
		public object Convert (object value, Type targetType, object parameter, CultureInfo culture)
		{
			if (value is TimeSpan) {
				var time = (TimeSpan)value;
				// Days are folded into hours so long durations do not wrap. 1 day 2 h 5 min shows
				// as "26:05". Seconds are dropped.
				return string.Format (
					"{0:00}:{1:00}",
					((time.Days * 24) + time.Hours),
					time.Minutes
				);
			} 

			// Values that are not TimeSpans pass through unchanged.
			return value;
		}

		/// <summary>
		/// ターゲットの値をバインディング ソースに変換します。
		/// </summary>
		/// <param name="value">ターゲットによって生成された値です。</param>
		/// <param name="targetType">コンバーターが変換するクラスの型です。</param>
		/// <param name="parameter">使用するコンバーター パラメーター。</param>
		/// <param name="culture">コンバーターで使用するカルチャ。</param>
		/// <returns>
		/// ソースに変換された値。<see cref="M:System.Windows.Data.IValueConverter.ConvertBack(System.Object,System.Type,System.Object,System.Globalization.CultureInfo)"/> メソッドを実装する必要がない場合は <see cref="F:System.Windows.Data.Binding.DoNothing"/>。
		/// </returns>
		public object ConvertBack (object value, Type targetType, object parameter, CultureInfo culture)
		{
			return ToTimeSpan(value);
		}

		/// <summary>
		/// 時刻情報文字列を<see cref="T:System.TimeSpan"/>に変換します。
		/// </summary>
		/// <param name="value">時刻情報文字列。</param>
		/// <returns>変換した<see cref="T:System.TimeSpan"/>値。</returns>
		public static TimeSpan ToTimeSpan (object value)
		{
			var str = (string)value;

			TimeSpan time;
			// The standard parse runs first. "26:05" fails it because the hours exceed 23, so it
			// falls to the manual split: 26*60+5 = 1565 minutes.
			if (TimeSpan.TryParse(str, out time)) {
				return time;
			} else {
				// Empty text, or text starting with ":", gives a zero TimeSpan.
				if (str.Length == 0 || str.IndexOf(":") == 0) {
					return default(TimeSpan);
				}

				var strs = str.Split(':');
				var minute = System.Convert.ToInt32(strs[0]) * 60 + System.Convert.ToInt32(strs[1]);
				return new TimeSpan(0, minute, 0);
			}
		}
		#endregion
	}
}
