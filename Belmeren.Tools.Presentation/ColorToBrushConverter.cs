using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Media;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// 色とブラシの相互変換を行うコンバーターです。
	/// </summary>
	public class ColorToBrushConverter : IValueConverter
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
			// 色からブラシ
			if (value == null) return null;

			if (value is Color) {
				var color = (Color)value;
				SolidColorBrush ret = new SolidColorBrush(color);
				// Freezing makes the new brush read-only, so it can be shared and used across
				// threads.
				if (ret.CanFreeze) {
					ret.Freeze();
				}
				// A new brush is created on every call for a Color value.
				return ret;
			} else if (value is SolidColorBrush) {
				// ブラシの場合はこのまま返す
				return value;
			}
			
			// Any other type, such as a gradient brush, gives null.
			return null;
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
			// ブラシから色
			var brush = value as SolidColorBrush;
			if (brush != null) {
				return brush.Color;
			}

			// A target value that is not a SolidColorBrush leaves the source unchanged.
			return Binding.DoNothing;
		}

		#endregion
	}
}
