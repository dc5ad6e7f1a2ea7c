using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Markup;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// 値を+-反転の変換を行うコンバーターです。
	/// </summary>
	public sealed class SignInversionConverter : MarkupExtension, IValueConverter
	{
		#region Static Fields and Constants
		private static SignInversionConverter _converter;

		#endregion

		#region Instance Methods

		/// <summary>
		/// Returns the singleton for this Class so it can be ultimately used in a XAML
		/// StaticResouce markup extension
		/// </summary>
		/// <returns>This Converter</returns>
		public override object ProvideValue(IServiceProvider serviceProvider)
		{
			// One shared instance serves every XAML use, so the converter must not keep
			// per-binding state.
			return _converter ?? (_converter = new SignInversionConverter());
		}
		#endregion

		#region IValueConverter Members

		/// <summary>
		/// ソースとして使用される値をターゲットの値に変換します。
		/// </summary>
		/// <param name="value">バインディング ソースによって生成された値です。</param>
		/// <param name="type">バインディング ターゲット プロパティの型です。</param>
		/// <param name="parameter">使用するコンバーター パラメーター。</param>
		/// <param name="culture">コンバーターで使用するカルチャ。</param>
		/// <returns>
		/// 符号を反転した値。
		/// </returns>
		public object Convert(object value, Type type, object parameter, CultureInfo culture)
		{
			// The value must be a boxed decimal; an int, a double or null throws when unboxed.
			// Example: 12.5 becomes -12.5.
			return (decimal)value * decimal.MinusOne;
		}

		/// <summary>
		/// ターゲットの値をバインディング ソースに変換します。
		/// </summary>
		/// <param name="value">ターゲットによって生成された値です。</param>
		/// <param name="type">無効です。</param>
		/// <param name="parameter">使用するコンバーター パラメーター。</param>
		/// <param name="culture">コンバーターで使用するカルチャ。</param>
		/// <returns>
		/// ソースに変換された値。<see cref="M:System.Windows.Data.IValueConverter.ConvertBack(System.Object,System.Type,System.Object,System.Globalization.CultureInfo)"/> メソッドを実装する必要がない場合は <see cref="F:System.Windows.Data.Binding.DoNothing"/>。
		/// </returns>
		public object ConvertBack(object value, Type type, object parameter, CultureInfo culture)
		{
			// The same negation undoes Convert, so -12.5 goes back to 12.5.
			return (decimal)value * decimal.MinusOne;
		}
		#endregion
	}
}
