namespace Belmeren.dss.Forms
{
    /// <summary>
    /// 配送業務フォーム (配送情報、キャンセル料金など) の基本クラスです。
    /// </summary>
    public class BaseDeliveryForm : Belmeren.dss.Forms2.BaseForm
    {
        /// <summary>
        /// 対象の料金パターン ID
        /// </summary>
        protected int _patternId;
    }
}
