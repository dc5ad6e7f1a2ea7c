using System;
using System.Globalization;
using System.Windows.Data;

using Infragistics.Windows.DataPresenter;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// ブール値を<see cref="AllowFieldHiding.Always"/>・<see cref="AllowFieldHiding.Never"/>に変換するコンバーターです。
	/// </summary>
	public class BoolToAlwaysNeverConverter : IValueConverter
	{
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
			// Null, or any value that is not a bool, is treated as false and maps to Never.
			bool ret = false;

			if (value is bool) {
				bool b = (bool)value;
				ret = b;
			}

			return ret ? AllowFieldHiding.Always : AllowFieldHiding.Never;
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
			// Only Always converts back to true. Never, any other member, or a value that is not
			// an enum gives false.
			return value is AllowFieldHiding && (AllowFieldHiding) value == AllowFieldHiding.Always;
		}
	}
}
