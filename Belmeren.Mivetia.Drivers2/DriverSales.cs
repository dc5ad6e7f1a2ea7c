/*
 * Holds a flat set of values as a bindable object built on Livet's NotificationObject: names,
 * addresses, dates, amounts and five numbered stop address and name pairs. Every property except
 * IsSummury follows one pattern. The setter compares the new value with its backing field and
 * returns early when they are equal; otherwise it stores the value and raises PropertyChanged with
 * the property's name. No property is computed from another, so any total or count must be set
 * explicitly by the caller.
 */
namespace Belmeren.Mivetia.Drivers2 {
    using Livet;

    using System;

    /// <summary>
    /// There is no constructor, so a new instance starts with every string null, every number zero,
    /// both dates at DateTime.MinValue and IsSummury false. The first assignment of a non-default
    /// value is what raises a notification.
    /// </summary>
    public class DriverSales : NotificationObject {



        #region Filed

        /// <summary>
        /// Backing fields are written only by their matching setters in this class, so every stored
        /// change goes through the compare-then-notify step.
        /// </summary>
        private string _AccountNote;
        private string _BoxNumber;
        private string _BranchName;
        private string _Cancel;
        private string _CarNumber;
        private string _ClientCode;
        private string _ClientName;
        private string _DeliverAddress;
        /// <summary>
        /// Until assigned, _DeliverDate and _ReceiptDate hold DateTime.MinValue rather than an
        /// absent value, since DateTime is not nullable here.
        /// </summary>
        private DateTime _DeliverDate;
        private string _DeliverName;
        private int _Distance;
        private string _DriverCode;
        private int _DriverId;
        private string _DriverName;
        private int _GroupId;
        private string _GroupName;
        /// <summary>
        /// The decimal amount fields start at 0m; nothing in this class adds them up or checks
        /// their signs.
        /// </summary>
        private decimal _OptionAdvance;
        private string _OrderCode;
        private int _OrderId;
        private string _OrderNote;
        private string _PatternName;
        private string _ReceiptAddress;
        private DateTime _ReceiptDate;
        private string _ReceiptName;
        private decimal _Advance;
        private decimal _DriverAdvance;
        private decimal _DriverAgreed;
        private decimal _Sales;
        private decimal _Tollway;
        private int _StopatCount;
        private string _StopatAddress1;
        private string _StopatName1;
        private string _StopatAddress2;
        private string _StopatName2;
        private string _StopatAddress3;
        private string _StopatName3;
        private string _StopatAddress4;
        private string _StopatName4;
        private string _StopatAddress5;
        private string _StopatName5;

        #endregion

        #region Accesor

        public string AccountNote {
            get { return _AccountNote; }
            set {
                // String == compares text ordinally, so assigning equal text returns here without
                // an event, while null and the empty string count as different and do raise one.
                if (_AccountNote == value)
                    return;
                // The field is stored before the event is raised, so a handler that reads
                // AccountNote already sees the new value.
                _AccountNote = value;
                // The property name is passed as a literal string that listeners match against, so
                // it has to be spelled exactly like the property; the same holds for every setter
                // below.
                RaisePropertyChanged("AccountNote");
            }
        }

        public string BoxNumber {
            get { return _BoxNumber; }
            set {
                if (_BoxNumber == value)
                    return;
                _BoxNumber = value;
                RaisePropertyChanged("BoxNumber");
            }
        }

        public string BranchName {
            get { return _BranchName; }
            set {
                if (_BranchName == value)
                    return;
                _BranchName = value;
                RaisePropertyChanged("BranchName");
            }
        }
        public string Cancel {
            get { return _Cancel; }
            set {
                if (_Cancel == value)
                    return;
                _Cancel = value;
                RaisePropertyChanged("Cancel");
            }
        }
        public string CarNumber {
            get { return _CarNumber; }
            set {
                if (_CarNumber == value)
                    return;
                _CarNumber = value;
                RaisePropertyChanged("CarNumber");
            }
        }
        public string ClientCode {
            get { return _ClientCode; }
            set {
                if (_ClientCode == value)
                    return;
                _ClientCode = value;
                RaisePropertyChanged("ClientCode");
            }
        }

        public string ClientName {
            get { return _ClientName; }
            set {
                if (_ClientName == value)
                    return;
                _ClientName = value;
                RaisePropertyChanged("ClientName");
            }
        }

        public string DeliverAddress {
            get { return _DeliverAddress; }
            set {
                if (_DeliverAddress == value)
                    return;
                _DeliverAddress = value;
                RaisePropertyChanged("DeliverAddress");
            }
        }

        public DateTime DeliverDate {
            get { return _DeliverDate; }
            set {
                // DateTime equality compares ticks only, so a new value that differs from the old
                // one only in Kind is treated as unchanged and is neither stored nor announced.
                if (_DeliverDate == value)
                    return;
                _DeliverDate = value;
                RaisePropertyChanged("DeliverDate");
            }
        }

        public string DeliverName {
            get { return _DeliverName; }
            set {
                if (_DeliverName == value)
                    return;
                _DeliverName = value;
                RaisePropertyChanged("DeliverName");
            }
        }

        public int Distance {
            get { return _Distance; }
            set {
                // On a fresh instance, setting Distance to 0 raises nothing because the field
                // already defaults to 0; the same holds for the other int properties.
                if (_Distance == value)
                    return;
                _Distance = value;
                RaisePropertyChanged("Distance");
            }
        }

        public string DriverCode {
            get { return _DriverCode; }
            set {
                if (_DriverCode == value)
                    return;
                _DriverCode = value;
                RaisePropertyChanged("DriverCode");
            }
        }

        /// <summary>
        /// DriverId, GroupId and OrderId are plain ints with no link to DriverCode, GroupName or
        /// OrderCode, so each pair must be set separately to stay consistent.
        /// </summary>
        public int DriverId {
            get { return _DriverId; }
            set {
                if (_DriverId == value)
                    return;
                _DriverId = value;
                RaisePropertyChanged("DriverId");
            }
        }

        public string DriverName {
            get { return _DriverName; }
            set {
                if (_DriverName == value)
                    return;
                _DriverName = value;
                RaisePropertyChanged("DriverName");
            }
        }

        public int GroupId {
            get { return _GroupId; }
            set {
                if (_GroupId == value)
                    return;
                _GroupId = value;
                RaisePropertyChanged("GroupId");
            }
        }

        public string GroupName {
            get { return _GroupName; }
            set {
                if (_GroupName == value)
                    return;
                _GroupName = value;
                RaisePropertyChanged("GroupName");
            }
        }

        /// <summary>
        /// Unlike the other properties, IsSummury is an auto-property with no notification, so a
        /// bound view is not told when it changes after binding.
        /// </summary>
        public bool IsSummury {
            get;
            set;
        }

        public decimal OptionAdvance {
            get { return _OptionAdvance; }
            set {
                // Decimal equality ignores scale: with 1.0m stored, assigning 1.00m returns here,
                // so the old scale is kept and no event fires.
                if (_OptionAdvance == value)
                    return;
                _OptionAdvance = value;
                RaisePropertyChanged("OptionAdvance");
            }
        }

        public string OrderCode {
            get { return _OrderCode; }
            set {
                if (_OrderCode == value)
                    return;
                _OrderCode = value;
                RaisePropertyChanged("OrderCode");
            }
        }

        public int OrderId {
            get { return _OrderId; }
            set {
                if (_OrderId == value)
                    return;
                _OrderId = value;
                RaisePropertyChanged("OrderId");
            }
        }

        public string OrderNote {
            get { return _OrderNote; }
            set {
                if (_OrderNote == value)
                    return;
                _OrderNote = value;
                RaisePropertyChanged("OrderNote");
            }
        }

        public string PatternName {
            get { return _PatternName; }
            set {
                if (_PatternName == value)
                    return;
                _PatternName = value;
                RaisePropertyChanged("PatternName");
            }
        }

        public string ReceiptAddress {
            get { return _ReceiptAddress; }
            set {
                if (_ReceiptAddress == value)
                    return;
                _ReceiptAddress = value;
                RaisePropertyChanged("ReceiptAddress");
            }
        }

        public DateTime ReceiptDate {
            get { return _ReceiptDate; }
            set {
                if (_ReceiptDate == value)
                    return;
                _ReceiptDate = value;
                RaisePropertyChanged("ReceiptDate");
            }
        }

        public string ReceiptName {
            get { return _ReceiptName; }
            set {
                if (_ReceiptName == value)
                    return;
                _ReceiptName = value;
                RaisePropertyChanged("ReceiptName");
            }
        }

        public decimal Advance {
            get { return _Advance; }
            set {
                // Advance, DriverAdvance and OptionAdvance are independent values; setting one
                // never updates or announces the others.
                if (_Advance == value)
                    return;
                _Advance = value;
                RaisePropertyChanged("Advance");
            }
        }

        public decimal DriverAdvance {
            get { return _DriverAdvance; }
            set {
                if (_DriverAdvance == value)
                    return;
                _DriverAdvance = value;
                RaisePropertyChanged("DriverAdvance");
            }
        }

        public decimal DriverAgreed {
            get { return _DriverAgreed; }
            set {
                if (_DriverAgreed == value)
                    return;
                _DriverAgreed = value;
                RaisePropertyChanged("DriverAgreed");
            }
        }

        public decimal Sales {
            get { return _Sales; }
            set {
                // Each setter raises PropertyChanged for its own name only, so a view showing a
                // value computed from Sales and other amounts must listen to each of them.
                if (_Sales == value)
                    return;
                _Sales = value;
                RaisePropertyChanged("Sales");
            }
        }

        public decimal Tollway {
            get { return _Tollway; }
            set {
                if (_Tollway == value)
                    return;
                _Tollway = value;
                RaisePropertyChanged("Tollway");
            }
        }

        public int StopatCount {
            get { return _StopatCount; }
            set {
                // StopatCount is only what the caller assigns; filling StopatAddress1 through
                // StopatAddress5 does not change it.
                if (_StopatCount == value)
                    return;
                _StopatCount = value;
                RaisePropertyChanged("StopatCount");
            }
        }

        public string StopatAddress1 {
            get { return _StopatAddress1; }
            set {
                // The five stop pairs are separate fields with separate notifications and no
                // indexed access, so code that handles stops one by one must address each numbered
                // property by name.
                if (_StopatAddress1 == value)
                    return;
                _StopatAddress1 = value;
                RaisePropertyChanged("StopatAddress1");
            }
        }

        public string StopatName1 {
            get { return _StopatName1; }
            set {
                if (_StopatName1 == value)
                    return;
                _StopatName1 = value;
                RaisePropertyChanged("StopatName1");
            }
        }

        public string StopatAddress2 {
            get { return _StopatAddress2; }
            set {
                if (_StopatAddress2 == value)
                    return;
                _StopatAddress2 = value;
                RaisePropertyChanged("StopatAddress2");
            }
        }

        public string StopatName2 {
            get { return _StopatName2; }
            set {
                if (_StopatName2 == value)
                    return;
                _StopatName2 = value;
                RaisePropertyChanged("StopatName2");
            }
        }

        public string StopatAddress3 {
            get { return _StopatAddress3; }
            set {
                if (_StopatAddress3 == value)
                    return;
                _StopatAddress3 = value;
                RaisePropertyChanged("StopatAddress3");
            }
        }

        public string StopatName3 {
            get { return _StopatName3; }
            set {
                if (_StopatName3 == value)
                    return;
                _StopatName3 = value;
                RaisePropertyChanged("StopatName3");
            }
        }

        public string StopatAddress4 {
            get { return _StopatAddress4; }
            set {
                if (_StopatAddress4 == value)
                    return;
                _StopatAddress4 = value;
                RaisePropertyChanged("StopatAddress4");
            }
        }

        public string StopatName4 {
            get { return _StopatName4; }
            set {
                if (_StopatName4 == value)
                    return;
                _StopatName4 = value;
                RaisePropertyChanged("StopatName4");
            }
        }

        public string StopatAddress5 {
            get { return _StopatAddress5; }
            set {
                if (_StopatAddress5 == value)
                    return;
                _StopatAddress5 = value;
                RaisePropertyChanged("StopatAddress5");
            }
        }

        public string StopatName5 {
            get { return _StopatName5; }
            set {
                // StopatName5 is the last numbered slot; a sixth stop has no property to go into.
                if (_StopatName5 == value)
                    return;
                _StopatName5 = value;
                RaisePropertyChanged("StopatName5");
            }
        }

        #endregion
    }
}
