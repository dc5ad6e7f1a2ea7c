/*
 * Evaluates a comparison written in the converter parameter, such as ">= 10" or "<> 0", against
 * the bound value. Both sides are parsed as decimal and compared with the operator the regex
 * finds. Null, empty or unparsable input yields false rather than an exception, and converting
 * back does nothing.
 */
using System;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows.Data;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// Number値の不等号比較を行うコンバーターです。
	/// </summary>
	[ValueConversion (typeof (object), typeof (bool))]
	public sealed class ExpressionToBoolConverter : IValueConverter
	{
		#region Fields
		/// <summary>
		/// Two-character operators are listed before their one-character prefixes, so "&gt;=10" is
		/// read as "&gt;=" and "10" rather than "&gt;" and "=10". Group 2 takes everything after
		/// optional whitespace.
		/// </summary>
		private static readonly Regex INEQUALITY_SIGN_REGEX = new Regex (@"(>=|<=|<>|<|>|!=)\s{0,}(.{1,})");

		private const string GREATER_EQUALS = ">=";
		private const string GREATER_THAN = ">";
		private const string LESS_EQUALS = "<=";
		private const string LESS_THAN = "<";
		private const string NOT_EQUALITY1 = "!=";
		private const string NOT_EQUALITY2 = "<>";
		#endregion

		#region Constructors

		/// <summary>
		/// ExpressionToBoolConverter.
		/// </summary>
		public ExpressionToBoolConverter ()
		{

		}
		#endregion

		#region Methods
		/// <summary>
		/// 指定する不等号式が条件と合うかを判別して、内容によってブールに変換する。
		/// </summary>
		/// <param name="value">値。</param>
		/// <param name="targetType">targetType。</param>
		/// <param name="parameter">条件文。</param>
		/// <param name="culture">culture。</param>
		/// <returns>bool値。</returns>
		public object Convert (object value, Type targetType, object parameter, CultureInfo culture)
		{
			if (parameter == null || value == null) {
				return false;
			}

			// 判別する不等号式
			var expression = parameter.ToString ();
			if (string.IsNullOrEmpty (expression)) {
				return false;
			}

			// 対象となる値
			var target = 0M;
			// The value is parsed from its ToString text in the current culture, so numeric types
			// and numeric strings such as "3.5" both work.
			if (!decimal.TryParse (value.ToString (), out target)) {
				return	false;
			}

			// 不等号の記号をマッチング
			var match = INEQUALITY_SIGN_REGEX.Match (expression);
			if (match == null || match.Groups.Count < 3) {
				return false;
			}

			// 不等号
			var sign = match.Groups [1].Value.Trim ();
			var condition	= 0M;
			// The last group holds the right-hand side. For example, parameter "<= 12.5" with
			// value 12.5 gives sign "<=" and condition 12.5, and returns true.
			if (!decimal.TryParse (match.Groups [match.Groups.Count - 1].Value.Trim (), out condition)) {
				return false;
			}

			// Calc
			try {
				switch (sign) {
					case GREATER_EQUALS:
						return target >= condition;
					case GREATER_THAN:
						return target > condition;
					case LESS_EQUALS:
						return target <= condition;
					case LESS_THAN:
						return target < condition;
					case NOT_EQUALITY1:
					case NOT_EQUALITY2:
						return target != condition;
					default:
						return false;
				}
			} catch (Exception) {
				return false;
			}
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
