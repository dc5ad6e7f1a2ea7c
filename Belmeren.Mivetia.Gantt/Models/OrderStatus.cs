/*
 * Pairs a display name with a SlipStatus value, both set once in the constructor. The private
 * setters are not used within the class, so neither value can change from outside after
 * construction.
 */
namespace Belmeren.Mivetia.Gantt.Models
{
    /// <summary>
    /// 配送状況情報を操作する為のクラスを提供します。
    /// </summary>
    public sealed class OrderStatus
    {
        #region private

        private string _Name;
        private Belmeren.Mivetia.Common.SlipStatus _Status;

        #endregion

        /// <summary>
        /// No validation is done: a null name is stored as given.
        /// </summary>
        public OrderStatus(string name, Belmeren.Mivetia.Common.SlipStatus status)
        {
            _Name = name;
            _Status = status;
        }

        #region public

        public string Name
        {
            get { return _Name; }
            private set { _Name = value; }
        }

        /// <summary>
        /// 伝票状況を取得/設定、通知します。
        /// </summary>
        /// <remarks>伝票状況を取得/設定、通知します。</remarks>
        public Belmeren.Mivetia.Common.SlipStatus Status
        {
            get { return _Status; }
            private set { _Status = value; }
        }

        #endregion
    }
}
