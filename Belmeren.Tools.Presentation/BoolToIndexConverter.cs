using System;
using System.Globalization;
using System.Windows.Data;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// boolean値とインデックスの相互変換を行うコンバーターです。
	/// </summary>
	public sealed class BoolToIndexConverter : IValueConverter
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
			// The value must be a bool; null or another type throws on the cast. true gives 1 and
			// false gives 0.
			return (bool)value ? 1 : 0;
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
			// Only 1 maps back to true. Any other int, such as 0 or 2, gives false.
			return (int)value == 1 ? true : false;
		}

		#endregion
	}
}
