/*
 * Validation rule that accepts only whole minutes from 0 through 59. It checks for missing text,
 * then unparsable text, then the range, and each failure has its own message.
 */
using System.Globalization;
using System.Windows.Controls;

namespace Belmeren.Tools.Presentation
{
    public sealed class MinuteRangeRule : ValidationRule
    {
        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            // A non-string value becomes null here and gets the missing-value message.
            var strValue = value as string;

            if (string.IsNullOrEmpty(strValue))
            {
                return new ValidationResult(false, "数値が設定されていません。");
            }

            int numberValue;
            // int.TryParse with its default styles allows surrounding spaces and a sign, so " 7"
            // and "+7" pass while "7.5" fails.
            if (!int.TryParse(strValue, out numberValue))
            {
                return new ValidationResult(false, "数字以外の文字が入力されました。");
            }

            if (numberValue < 0 || numberValue > 59)
            {
                return new ValidationResult(false, "範囲外の値が設定されました。0～59 分までの範囲で設定してください。");
            }

            return new ValidationResult(true, null);
        }
    }
}
