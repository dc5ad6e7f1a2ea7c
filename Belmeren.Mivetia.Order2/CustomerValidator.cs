/*
 * Puts an input control of type T next to each customer field that the inner validator checks, and
 * hands the checks to that validator. Validate returns true at once when the inner check passes.
 * Otherwise it reads the inner validator's empty-field flags and moves focus to the matching
 * control.
 */
using System.Windows.Forms;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Order2
{
    /// <summary>
    /// 顧客の必須項目の検証 (020 の Belmeren.Mivetia.Order.CustomerValidator) に、項目ごとの入力欄を添えたものです。
    /// 検証に失敗すると、未入力の項目の入力欄にフォーカスを移します。
    /// </summary>
    public sealed class CustomerValidator<T> where T : Control
    {
        /// <summary>
        /// EditType and ErrorMessage are read and written straight through to this inner validator,
        /// and this class keeps no copy of either.
        /// </summary>
        private readonly Belmeren.Mivetia.Order.CustomerValidator _validator;

        public CustomerValidator(Customer customer)
        {
            _validator = new Belmeren.Mivetia.Order.CustomerValidator(customer);
        }

        /// <summary>住所の入力欄</summary>
        public T AddressControl { get; set; }

        /// <summary>顧客名カナの入力欄</summary>
        public T KanaControl { get; set; }

        /// <summary>顧客名の入力欄</summary>
        public T NameControl { get; set; }

        /// <summary>電話番号の入力欄</summary>
        public T TelephoneControl { get; set; }

        /// <summary>編集種別</summary>
        public EditType EditType
        {
            get { return _validator.EditType; }
            set { _validator.EditType = value; }
        }

        /// <summary>最後の検証で見つかった未入力の項目の知らせ</summary>
        public string ErrorMessage
        {
            get { return _validator.ErrorMessage; }
        }

        /// <summary>
        /// 検証します。未入力の項目があれば、その入力欄にフォーカスを移して False を返します。
        /// </summary>
        public bool Validate()
        {
            if (_validator.Validate())
            {
                return true;
            }
            // The flags are tried in the order name, kana, address, telephone. Example: with both
            // kana and telephone empty, the kana control gets focus. If no flag is set, control is
            // null.
            T control = _validator.EmptyName ? NameControl
                : _validator.EmptyKana ? KanaControl
                : _validator.EmptyAddress ? AddressControl
                : _validator.EmptyTelephon ? TelephoneControl
                : null;
            // A control that was never assigned, or a null from no matching flag, is skipped, and
            // false is still returned.
            control?.Focus();
            return false;
        }
    }
}
