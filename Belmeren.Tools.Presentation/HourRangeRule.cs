/*
 * Checks that the entered text is a whole hour from 0 to 23, and returns a failure message for
 * empty text, non-numeric text or an out-of-range number.
 */
using System.Globalization;
using System.Windows.Controls;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// 時間の範囲をチェックするバリデーションルールです。このクラスは継承できません。
    /// </summary>
    public sealed class HourRangeRule : ValidationRule
    {
        /// <inheritdoc/>
        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            // A value that is not a string becomes null here and is reported as empty.
            var inputed = value as string;
            if (string.IsNullOrEmpty(inputed))
            {
                return new ValidationResult(false, "数値が設定されていません。");
            }

            // Surrounding spaces and a sign are accepted here, so "-1" parses and is then rejected
            // by the range check.
            if (!int.TryParse(inputed, out int number))
            {
                return new ValidationResult(false, "数字以外の文字が入力されました。");
            }

            if ((number < 0) || (number > 23))
            {
                return new ValidationResult(false, "範囲外の値が設定されました。0～23 時までの範囲で設定してください。");
            }
            return new ValidationResult(true, null);
        }
    }
}
