namespace Belmeren.Mivetia.Bill
{
    /// <summary>
    /// 請求書検索画面向けのViewModelクラスです。
    /// </summary>
    public class BillSearchViewModel : Windows.BaseViewModel
    {
        #region 初期化

        /// <summary>
        /// ViewModelの初期化を行います。
        /// </summary>
        public void Initialize()
        {
        }

        #endregion 初期化
    }
}
