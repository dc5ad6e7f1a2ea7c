/*
 * Holds one rider's state for binding in the delivery screens: identity, plate, mail, group,
 * standby location and confirmation, job and charter counts, delay and wait figures, amounts and
 * status. Every property is backed by a private field. Every setter except Status compares the new
 * value with the stored one and returns without notice when they are equal, so bindings see only
 * real changes. Notices go through Livet's RaisePropertyChanged, called without arguments, so the
 * calling property's name is used.
 */
using Livet;
using Belmeren.Database;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// 配送員のデータを表すクラスです。
    /// </summary>
    public sealed class Deliverer : NotificationObject
    {
        /// <summary>
        /// Fields start at their defaults (0, false, null, default DelivererStatus); assigning that
        /// same default first raises no notice, because the comparison sees no change, except
        /// through Status.
        /// </summary>
        private decimal _Agreed;
        private string _CarNumber;
        private string _CarNumber2;
        private string _CellularMail;
        private int _CharterCount;
        private int _Count;
        private int _DelayTime;
        private string _DriverCode;
        private int _DriverId;
        private string _DriverName;
        private string _GroupName;
        private bool _HasCharter;
        private string _Memo;
        private string _Passage;
        private decimal _Sales;
        private bool _StandbyConfirm;
        private string _StandbyLocate;
        private DelivererStatus _Status;
        private int _StatusId;
        private int _WaitMinutes;

        /// <summary>
        /// 会社指定額を取得または設定します。
        /// </summary>
        public decimal Agreed
        {
            get => _Agreed;
            set
            {
                // Decimal equality compares numeric value, so setting 1.00m over 1.0m counts as no
                // change and keeps the old scale without a notice.
                if (_Agreed == value)
                {
                    return;
                }

                _Agreed = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// ナンバー プレートを取得または設定します。
        /// </summary>
        public string CarNumber
        {
            get => _CarNumber;
            set
            {
                // String == compares contents, so a separate instance holding the same text raises
                // nothing, and null over null is also treated as equal.
                if (_CarNumber == value)
                {
                    return;
                }

                _CarNumber = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        ///  ナンバー プレートの区分コードを取得または設定します。
        /// </summary>
        public string CarNumber2
        {
            get => _CarNumber2;
            set
            {
                if (_CarNumber2 == value)
                {
                    return;
                }

                _CarNumber2 = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 携帯電話またはPHS専用のメール アドレスを取得または設定します。
        /// </summary>
        public string CellularMail
        {
            get => _CellularMail;
            set
            {
                // Static object.Equals is true when both values are null or when the strings match
                // by contents, the same outcome as the == check in CarNumber.
                if (Equals(_CellularMail, value))
                {
                    return;
                }

                _CellularMail = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 貸切を持つ配送業務の個数を取得または設定します。
        /// </summary>
        public int CharterCount
        {
            get => _CharterCount;
            set
            {
                // Charter jobs are counted separately from Count; neither setter updates the other
                // or HasCharter.
                if (_CharterCount == value)
                {
                    return;
                }

                _CharterCount = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 配送業務の数を取得または設定します。
        /// </summary>
        public int Count
        {
            get => _Count;
            set
            {
                // No range check is made: any int, including negatives, is stored and announced.
                if (_Count == value)
                {
                    return;
                }

                _Count = value;
                RaisePropertyChanged();
            }
        }


        /// <summary>
        /// 遅配の時間数を取得または設定します。
        /// </summary>
        public int DelayTime
        {
            get => _DelayTime;
            set
            {
                // Like the other int setters, this one only compares and stores; it does not
                // derive anything from other properties.
                if (_DelayTime == value)
                {
                    return;
                }

                _DelayTime = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// ライダーコード (0000-9999) を取得または設定します。
        /// </summary>
        public string DriverCode
        {
            get => _DriverCode;
            set
            {
                // Any string is stored, including null or empty; the four-digit form named above
                // is not checked here.
                if (Equals(_DriverCode, value))
                {
                    return;
                }

                _DriverCode = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// ライダーIDを取得または設定します。
        /// </summary>
        public int DriverId
        {
            get => _DriverId;
            set
            {
                // Changing the ID does not refresh DriverCode or DriverName; each must be assigned
                // on its own.
                if (_DriverId == value)
                {
                    return;
                }

                _DriverId = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// ライダー名を取得または設定します。
        /// </summary>
        public string DriverName
        {
            get => _DriverName;
            set
            {
                if (Equals(_DriverName, value))
                {
                    return;
                }

                _DriverName = value;
                RaisePropertyChanged();
            }
        }


        /// <summary>
        /// グループ名を取得または設定します。
        /// </summary>
        public string GroupName
        {
            get => _GroupName;
            set
            {
                if (Equals(_GroupName, value))
                {
                    return;
                }

                _GroupName = value;
                RaisePropertyChanged();
            }
        }


        /// <summary>
        /// 貸切の配送業務データの有無を取得または設定します。
        /// </summary>
        public bool HasCharter
        {
            get => _HasCharter;
            set
            {
                // A notice is raised only when the flag actually flips between true and false.
                if (_HasCharter == value)
                {
                    return;
                }

                _HasCharter = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 備考を取得または設定します。
        /// </summary>
        public string Memo
        {
            get => _Memo;
            set
            {
                if (Equals(_Memo, value))
                {
                    return;
                }

                _Memo = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 待機場所を取得または設定します。
        /// </summary>
        public string Passage
        {
            get => _Passage;
            set
            {
                if (Equals(_Passage, value))
                {
                    return;
                }

                _Passage = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 金額の額を取得または設定します。
        /// </summary>
        public decimal Sales
        {
            get => _Sales;
            set
            {
                // As with Agreed, the comparison is by decimal value, so a change of scale alone
                // is not announced.
                if (_Sales == value)
                {
                    return;
                }

                _Sales = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 待機完了を取得または設定します。
        /// </summary>
        public bool StandbyConfirm
        {
            get => _StandbyConfirm;
            set
            {
                // Setting true twice raises one notice, because the second assignment returns
                // early.
                if (_StandbyConfirm == value)
                {
                    return;
                }

                _StandbyConfirm = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 待機場所を取得または設定します。
        /// </summary>
        public string StandbyLocate
        {
            get => _StandbyLocate;
            set
            {
                // The same Equals rule as the other string setters: null over null or equal text
                // returns early.
                if (Equals(_StandbyLocate, value))
                {
                    return;
                }

                _StandbyLocate = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 配送状況を取得または設定します。
        /// </summary>
        public DelivererStatus Status
        {
            get => _Status;
            set
            {
                // With no equality check here, every assignment, even of the current value, raises
                // PropertyChanged and refreshes bindings to Status.
                _Status = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// ライダー配送状況IDを取得または設定します。
        /// </summary>
        public int StatusId
        {
            get => _StatusId;
            set
            {
                // StatusId is kept apart from Status; setting one does not change the other.
                if (_StatusId == value)
                {
                    return;
                }

                _StatusId = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 待ち時間 (分) を取得または設定します。
        /// </summary>
        public int WaitMinutes
        {
            get => _WaitMinutes;
            set
            {
                // The value is in minutes and is stored as given, with no conversion or bound.
                if (_WaitMinutes == value)
                {
                    return;
                }

                _WaitMinutes = value;
                RaisePropertyChanged();
            }
        }
    }


}
