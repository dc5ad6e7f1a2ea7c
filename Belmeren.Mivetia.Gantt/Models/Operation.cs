/*
 * Describes one vehicle operation: begin and end timestamps, vehicle number, driver code,
 * operation id and a restraint time span. Each setter returns early on an equal value and
 * otherwise stores the value and raises PropertyChanged through Livet's NotificationObject.
 * RestraintTime is only stored. Nothing here derives it from BeginDate and EndDate, or checks that
 * EndDate follows BeginDate.
 */
using System;

namespace Belmeren.Mivetia.Gantt.Models
{
/// <summary>
    /// 稼働情報を操作する為のクラスを提供します。
    /// </summary>
    public sealed class Operation : Livet.NotificationObject
    {
        #region private

        /// <summary>
        /// Both dates default to DateTime.MinValue, and their order is not enforced.
        /// </summary>
        private DateTime _BeginDate;
        private string _CarNumber;
        private string _DriverCode;
        private DateTime _EndDate;
        private int _OperationId;
        private TimeSpan _RestraintTime;

        #endregion

        /// <summary>
        /// 運行開始日時を取得/設定/通知します。
        /// </summary>
        /// <remarks>運行開始日時を取得/設定/通知します。</remarks>
        public DateTime BeginDate
        {
            get { return _BeginDate; }
            set
            {
                // DateTime equality compares ticks only, so the same instant with a different Kind
                // raises no notification.
                if (_BeginDate == value)
                {
                    return;
                }
                _BeginDate = value;
                RaisePropertyChanged("BeginDate");
            }
        }

        /// <summary>
        /// 車両ナンバーを取得/設定/通知します。
        /// </summary>
        /// <remarks>車両ナンバーを取得/設定/通知します。</remarks>
        public string CarNumber
        {
            get { return _CarNumber; }
            set
            {
                if (_CarNumber == value)
                {
                    return;
                }
                _CarNumber = value;
                RaisePropertyChanged("CarNumber");
            }
        }

        /// <summary>
        /// ドライバーコードを取得/設定/通知します。
        /// </summary>
        /// <remarks>ドライバーコードを取得/設定/通知します。</remarks>
        public string DriverCode
        {
            get { return _DriverCode; }
            set
            {
                if (_DriverCode == value)
                {
                    return;
                }
                _DriverCode = value;
                RaisePropertyChanged("DriverCode");
            }
        }

        /// <summary>
        /// 運行終了日時を取得/設定/通知します。
        /// </summary>
        /// <remarks>運行終了日時を取得/設定/通知します。</remarks>
        public DateTime EndDate
        {
            get { return _EndDate; }
            set
            {
                if (_EndDate == value)
                {
                    return;
                }
                _EndDate = value;
                RaisePropertyChanged("EndDate");
            }
        }

        /// <summary>
        /// テーブルgantt_operationのoperation_idを取得/設定/通知します。
        /// </summary>
        /// <remarks>テーブルgantt_operationのoperation_idを取得/設定/通知します。</remarks>
        public int OperationId
        {
            get { return _OperationId; }
            set
            {
                if (_OperationId == value)
                {
                    return;
                }
                _OperationId = value;
                RaisePropertyChanged("OperationId");
            }
        }

        /// <summary>
        /// 拘束時間を取得/設定/通知します。
        /// </summary>
        /// <remarks>拘束時間を取得/設定/通知します。</remarks>
        public TimeSpan RestraintTime
        {
            get { return _RestraintTime; }
            set
            {
                // TimeSpan equality compares ticks, so 90 minutes and 1 hour 30 minutes are the
                // same value and raise nothing.
                if (_RestraintTime == value)
                {
                    return;
                }
                _RestraintTime = value;
                RaisePropertyChanged("RestraintTime");
            }
        }
    }
}
