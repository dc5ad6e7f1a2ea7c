using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Markup;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// 値が未満を比較を行うコンバーターです。
	/// </summary>
	public class IsLessThanConverter : MarkupExtension, IValueConverter
	{
		#region Static Fields and Constants

		/// <summary>
		/// This class is a singleton, so store its only isntance in a private field
		/// </summary>
		private static IsLessThanConverter _converter;

		#endregion

		#region Instance Methods

		/// <summary>
		/// Returns the singleton for this Class so it can be ultimately used in a XAML
		/// StaticResouce markup extension
		/// </summary>
		/// <returns>This Converter</returns>
		public override object ProvideValue (IServiceProvider serviceProvider)
		{
			// One shared instance serves every XAML use, so the converter must not keep
			// per-binding state.
			return _converter ?? (_converter = new IsLessThanConverter ());
		}
		
		#endregion // Instance Methods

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
			 // 値
			var num = System.Convert.ToDouble(value);
			// 比較
			var compare = double.Parse(parameter as string);

			// The comparison is strict: value 5 with parameter "5" gives false. The parameter must
			// be a numeric string, or double.Parse throws. Both conversions use the current
			// culture.
			return num < compare;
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
			throw new NotSupportedException ();
		}

		#endregion
	}
}
