/*
 * Holds the data shown for one delivery on the Gantt chart: customer address and name, delivery
 * type, order and prefecture ids, packing text and a nullable scheduled date. Every property is
 * backed by a private field, and its setter returns early when the new value equals the stored
 * one. Unlike the Livet-based models, this class raises no change notifications.
 */
using System;

namespace Belmeren.Mivetia.Gantt.Models
{
    /// <summary>
    /// ガントチャートに表示する配送情報を操作する為のクラスを提供します。
    /// </summary>
    public sealed class DeliveryInfo
    {
        #region private

        /// <summary>
        /// These fields start as null or zero, except _Packing, which the constructor fills.
        /// </summary>
        private string _CustomerAddress;
        private string _CustomerName;
        private DeliverType _DeliverType;
        private int _OrderId;
        private int _PrefectureId;
        private string _Packing;
        private DateTime? _Schedule;

        #endregion

        #region public

        /// <summary>
        /// 初期化処理
        /// </summary>
        public DeliveryInfo()
        {
            // This is the default packing text until a caller assigns Packing.
            // DeliveryInfos.Create always replaces it, because its object initializer runs after
            // this constructor.
            Packing     = "パレット物  * 3";
        }

        /// <summary>
        /// 配達先
        /// </summary>
        /// <remarks>配達先を取得/設定します。</remarks>
        public string CustomerAddress
        {
            get { return _CustomerAddress; }
            set
            {
                // Equals(object, object) treats two nulls as equal and otherwise compares string
                // contents, so assigning the same text again changes nothing.
                if (Equals(_CustomerAddress, value))
                {
                    return;
                }
                _CustomerAddress = value;
            }
        }

        /// <summary>
        /// 顧客名
        /// </summary>
        /// <remarks>顧客名を取得/設定します。</remarks>
        public string CustomerName
        {
            get { return _CustomerName; }
            set
            {
                if (Equals(_CustomerName, value))
                {
                    return;
                }
                _CustomerName = value;
            }
        }

        /// <summary>
        /// 配送区分
        /// </summary>
        /// <remarks>配送区分を取得/設定/通知します。</remarks>
        public DeliverType DeliverType
        {
            get { return _DeliverType; }
            set
            {
                // Enum values compare by their underlying number.
                if (_DeliverType == value)
                {
                    return;
                }
                _DeliverType = value;
            }
        }

        /// <summary>
        /// 伝票ID
        /// </summary>
        /// <remarks>伝票IDを取得/設定します。</remarks>
        public int OrderId
        {
            get { return _OrderId; }
            set
            {
                if (_OrderId == value)
                {
                    return;
                }
                _OrderId = value;
            }
        }

		/// <summary>
		/// 都道府県ID
		/// </summary>
		/// <remarks>都道府県IDを取得/設定します。</remarks>
		public int PrefectureId
		{
			get { return _PrefectureId; }
			set
			{
				if (_PrefectureId == value)
				{
					return;
				}
				_PrefectureId = value;
			}
		}


		/// <summary>
		/// 横持ち情報
		/// </summary>
		/// <remarks>横持ち情報を取得/設定します。</remarks>
		public string Packing
        {
            get { return _Packing; }
            set
            {
                if (_Packing == value)
                {
                    return;
                }
                _Packing = value;
            }
        }

        /// <summary>
        /// 完了日
        /// </summary>
        /// <remarks>完了日を取得/設定します。</remarks>
        public DateTime? Schedule
        {
            get { return _Schedule; }
            set
            {
                // Lifted == on DateTime? is true when both are null or both hold equal values. It
                // is false when only one side is null, so clearing a date does store the null.
                if (_Schedule == value)
                {
                    return;
                }
                _Schedule = value;
            }
        }
        #endregion
    }
}
