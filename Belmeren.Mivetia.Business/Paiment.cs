/*
 * Holds one set of driver pay settings: a period from BeginDate to EndDate, an Id, and the
 * guaranteed, deduction and ceiling amounts. A property raises Livet's PropertyChanged only when
 * its stored value changes. Setters accept any value, and nothing relates EndDate to BeginDate or
 * limits the amounts.
 */
using Livet;
using System;
using System.Diagnostics;

namespace Belmeren.dss.Business
{
    /// <summary>
    /// 集配員給与計算用エンティティ
    /// </summary>
    public class Paiment : NotificationObject
    {
        /// <summary>
        /// The backing fields are changed only through the properties below, so every change passes
        /// through the equality check and the notification.
        /// </summary>
        private DateTime _BeginDate;
        /// <summary>
        /// Minimum guaranteed amount per contracted driver day.
        /// </summary>
        private decimal _ContractBase;
        /// <summary>
        /// Upper limit of the deduction.
        /// </summary>
        private decimal _Deduction;
        private DateTime _EndDate;
        private int _Id;
        /// <summary>
        /// Largest amount allowed after the deduction.
        /// </summary>
        private decimal _MaxDailyWages;

        /// <summary>
        /// Deduction rate of the general tax.
        /// </summary>
        private decimal _Rate;

        /// <summary>
        /// 適用開始日
        /// </summary>
        public DateTime BeginDate
        {
            // DebuggerNonUserCode makes the debugger step over this getter when Just My Code is
            // on; every getter in this class carries the same attribute.
            [DebuggerNonUserCode]
            get
            {
                return _BeginDate;
            }

            // DateTime equality compares ticks only, so the same instant with a different Kind
            // counts as unchanged and keeps the old Kind.
            set
            {
                // An unchanged value raises no notification, as in every setter of this class.
                if (_BeginDate == value)
                    return;
                _BeginDate = value;
                // The name string must match the property name. If the property is renamed without
                // updating it, bindings stop refreshing.
                RaisePropertyChanged("BeginDate");
            }
        }

        /// <summary>
        /// 集配員契約日当たり最低保証額
        /// </summary>
        public decimal ContractBase
        {
            [DebuggerNonUserCode]
            get
            {
                return _ContractBase;
            }

            set
            {
                // Decimal equality ignores scale: setting 5.00 over 5.0 returns early, so the
                // field keeps 5.0 and no notification is raised.
                if (_ContractBase == value)
                    return;
                _ContractBase = value;
                RaisePropertyChanged("ContractBase");
            }
        }

        /// <summary>
        /// 控除額の上限
        /// </summary>
        public decimal Deduction
        {
            [DebuggerNonUserCode]
            get
            {
                return _Deduction;
            }

            set
            {
                if (_Deduction == value)
                    return;
                _Deduction = value;
                RaisePropertyChanged("Deduction");
            }
        }

        /// <summary>
        /// 適用終了日
        /// </summary>
        public DateTime EndDate
        {
            [DebuggerNonUserCode]
            get
            {
                return _EndDate;
            }

            set
            {
                if (_EndDate == value)
                    return;
                _EndDate = value;
                RaisePropertyChanged("EndDate");
            }
        }

        /// <summary>
        /// 集配員給与 Id
        /// </summary>
        public int Id
        {
            [DebuggerNonUserCode]
            get
            {
                return _Id;
            }

            set
            {
                if (_Id == value)
                    return;
                _Id = value;
                RaisePropertyChanged("Id");
            }
        }

        /// <summary>
        /// 控除後最大額
        /// </summary>
        public decimal MaxDailyWages
        {
            [DebuggerNonUserCode]
            get
            {
                return _MaxDailyWages;
            }

            set
            {
                if (_MaxDailyWages == value)
                    return;
                _MaxDailyWages = value;
                RaisePropertyChanged("MaxDailyWages");
            }
        }

        /// <summary>
        /// 一般税の控除割合
        /// </summary>
        public decimal Rate
        {
            [DebuggerNonUserCode]
            get
            {
                return _Rate;
            }

            set
            {
                // Rate is stored as given with no range check; values such as 0.1 and 10 are both
                // accepted.
                if (_Rate == value)
                    return;
                _Rate = value;
                RaisePropertyChanged("Rate");
            }
        }
    }
}
