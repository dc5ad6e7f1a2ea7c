using System;
using System.Globalization;
using System.Text;
using System.Windows.Data;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// テキストを文字単位で改行して縦書きに見せるコンバーターです。
	/// </summary>
	public sealed class VerticalTextConverter : IValueConverter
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
		public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
		{
			// Null becomes empty text, and empty text gives an empty result.
			var text = value?.ToString() ?? "";

			// Working in text elements keeps surrogate pairs and combining marks together on one
			// line.
			var si = new StringInfo(text);
			var sb = new StringBuilder();

			var i = 0;
			while (i < si.LengthInTextElements)
			{
				var element = si.SubstringByTextElements(i, 1);

				// 半角数字で始まっている場合は次の要素をチェック
				if (char.IsDigit(element, 0) && i + 1 < si.LengthInTextElements)
				{
					var next = si.SubstringByTextElements(i + 1, 1);

					// 半角数字が連続している場合は同じ行に表示
					if (char.IsDigit(next, 0))
					{
						sb.Append(element);
						sb.Append(next);
						sb.Append('\n'); // 改行コード
						i += 2;
					} else
					{
						sb.Append(element);
						sb.Append('\n'); // 改行コード
						i += 1;
					}
				} else
				{
					sb.Append(element);
					sb.Append('\n'); // 改行コード
					i += 1;
				}
			}

			// Only the trailing newlines are removed. Newlines between elements stay.
			return sb.ToString().TrimEnd('\n'); // 最後の改行コードを削除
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
			return Binding.DoNothing;
		}

		#endregion
	}
}
