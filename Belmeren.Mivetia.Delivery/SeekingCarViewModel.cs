/*
 * Backs a window that sends a seeking-car request for one delivery to selected driver groups. The
 * caller assigns Delivery first. For a delivery already in Seeking status, that switches to edit
 * mode and preloads the agreed payment and second car number. Initialize then loads the
 * seeking-car groups, checks them all, and unchecks those that the order's saved rows mark as
 * already mailed. Every IsChecked change and every Payment change re-evaluates whether the
 * commands are enabled. SeekingCar passes the checked group IDs and the form values to
 * SeekingCarManager.Execute, keeps its result in IsUpdated, and asks the view to close.
 */
namespace Belmeren.Mivetia.Delivery
{
    using Livet.EventListeners.WeakEvents;
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;
    using System.Runtime.CompilerServices;
    using System.Threading.Tasks;
    using Belmeren.Database;
    using Belmeren.dss.Business;
    using Belmeren.dss.Forms2;
    using Belmeren.Mivetia.Common;
    using Belmeren.Mivetia.Windows;

    public class SeekingCarViewModel : BaseViewModel
    {
        /// <summary>
        /// Must be assigned before Initialize, which reads its OrderId as the query parameter.
        /// </summary>
        private SpotDelivery _Delivery;
        private IEnumerable<DriverGroup> _DriverGroups;
        private bool _IsEdit;
        private bool _IsTollway;
        private string _Note;
        private string _Number;
        /// <summary>
        /// Starts as an empty string rather than null, unlike Number.
        /// </summary>
        private string _Number2 = "";
        private decimal _Payment;
        private decimal _TollwayPrice;
        private Livet.Commands.ViewModelCommand _AllCheckGroupsCommand;
        private Livet.Commands.ViewModelCommand _AllUnCheckGroupsCommand;
        private Livet.Commands.ViewModelCommand _SeekingCarCommand;

        public SeekingCarViewModel()
        {
        }

        // =====[Properties]========================================================
        public SpotDelivery Delivery
        {
            get
            {
                return this._Delivery;
            }
            set
            {
                this._Delivery = value;
                // Only a delivery in Seeking status is treated as an edit; for any other status
                // IsEdit, Payment and Number2 keep their current values. Reading Status throws if
                // the delivery is null.
                if (value.Status == SlipStatus.Seeking)
                {
                    this.IsEdit = true;
                    // Going through the Payment property raises SeekingCarCommand's
                    // CanExecuteChanged, so a nonzero agreed amount can enable the command.
                    this.Payment = value.Agreed;
                    this.Number2 = value.CarNumber2;
                }
            }
        }

        public IEnumerable<DriverGroup> DriverGroups
        {
            get
            {
                return this._DriverGroups;
            }
            private set
            {
                // This is a reference comparison, so assigning the same sequence instance again
                // skips re-checking and re-subscribing.
                if (this._DriverGroups == value)
                {
                    return;
                }
                // Empties the view model's CompositeDisposable so it no longer holds the listeners
                // for the previous groups; anything else stored there is removed as well.
                this.CompositeDisposable.Clear();
                this._DriverGroups = value;
                foreach (DriverGroup group in this._DriverGroups)
                {
                    // Every group starts checked. This happens before its listener is attached, so
                    // no CanExecute refresh fires per group here.
                    group.IsChecked = true;
                    PropertyChangedWeakEventListener listener = new PropertyChangedWeakEventListener(group);
                    // The CanExecute of all three commands depends on the check states, so every
                    // toggle re-queries them.
                    listener.Add("IsChecked", (sender, e) =>
                    {
                        this.SeekingCarCommand.RaiseCanExecuteChanged();
                        this.AllCheckGroupsCommand.RaiseCanExecuteChanged();
                        this.AllUnCheckGroupsCommand.RaiseCanExecuteChanged();
                    });

                    this.CompositeDisposable.Add(listener);
                }
                this.RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 売上転記用の編集か
        /// </summary>
        public bool IsEdit
        {
            get
            {
                return this._IsEdit;
            }
            set
            {
                if (this._IsEdit == value)
                {
                    return;
                }
                this._IsEdit = value;
                this.RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 高速利用
        /// </summary>
        public bool IsTollway
        {
            get
            {
                return this._IsTollway;
            }
            set
            {
                if (this._IsTollway == value)
                {
                    return;
                }
                this._IsTollway = value;
                this.RaisePropertyChanged();
            }
        }

        /// <summary>
        /// Set only by SeekingCar from the result of SeekingCarManager.Execute, so the caller can
        /// read it after the window closes.
        /// </summary>
        public bool IsUpdated { get; private set; }

        /// <summary>
        /// 備考
        /// </summary>
        public string Note
        {
            get
            {
                // A null note is reported as an empty string, so SeekingCar never passes null for
                // it.
                return this._Note ?? "";
            }
            set
            {
                if (this._Note == value)
                {
                    return;
                }
                this._Note = value;
                this.RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 車番
        /// </summary>
        public string Number
        {
            get
            {
                return this._Number;
            }
            set
            {
                if (this._Number == value)
                {
                    return;
                }
                this._Number = value;
                this.RaisePropertyChanged();
            }
        }

        public string Number2
        {
            get
            {
                return this._Number2;
            }
            set
            {
                if (this._Number2 == value)
                {
                    return;
                }
                this._Number2 = value;
                this.RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 傭車料金
        /// </summary>
        public decimal Payment
        {
            get
            {
                return this._Payment;
            }
            set
            {
                if (this._Payment == value)
                {
                    return;
                }
                this._Payment = value;
                this.RaisePropertyChanged();
                this.SeekingCarCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// 高速料金
        /// </summary>
        public decimal TollwayPrice
        {
            get
            {
                return this._TollwayPrice;
            }
            set
            {
                if (this._TollwayPrice == value)
                {
                    return;
                }
                this._TollwayPrice = value;
                this.RaisePropertyChanged();
            }
        }

        public Livet.Commands.ViewModelCommand AllCheckGroupsCommand
        {
            get
            {
                // The command is created on first access and then reused.
                if (this._AllCheckGroupsCommand == null)
                    this._AllCheckGroupsCommand = new Livet.Commands.ViewModelCommand(this.AllCheckGroups, this.CanAllCheckGroups);
                return this._AllCheckGroupsCommand;
            }
        }

        public bool CanAllCheckGroups()
        {
            // Enabled only while at least one group is unchecked; with no groups loaded it is
            // disabled.
            return this.DriverGroups == null ? false : this.DriverGroups.Any(p => p.IsChecked == false);
        }

        public async void AllCheckGroups()
        {
            this.IsWorking = true;
            // The loop itself runs on the UI dispatcher; if no UIDispatcher is set, the
            // null-conditional call skips it and nothing changes. IsWorking stays true until the
            // await returns.
            await Task.Run(new Action(() =>
            {
                Livet.DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    foreach (DriverGroup group in this.DriverGroups)
                    {
                        // Each assignment that changes the value fires the IsChecked listener,
                        // which refreshes all three commands.
                        group.IsChecked = true;
                    }
                });
            }));
            this.IsWorking = false;
        }

        public Livet.Commands.ViewModelCommand AllUnCheckGroupsCommand
        {
            get
            {
                if (this._AllUnCheckGroupsCommand == null)
                    this._AllUnCheckGroupsCommand = new Livet.Commands.ViewModelCommand(this.AllUnCheckGroupss, this.CanAllUnCheckGroupss);
                return this._AllUnCheckGroupsCommand;
            }
        }

        public bool CanAllUnCheckGroupss()
        {
            // Enabled while at least one group is checked; with no groups loaded it is disabled.
            return this.DriverGroups == null ? false : this.DriverGroups.Any(p => p.IsChecked == true);
        }

        public async void AllUnCheckGroupss()
        {
            this.IsWorking = true;
            await Task.Run(new Action(() =>
            {
                Livet.DispatcherHelper.UIDispatcher?.Invoke(() =>
                {
                    foreach (DriverGroup group in this.DriverGroups)
                    {
                        group.IsChecked = false;
                    }
                });
            }));
            this.IsWorking = false;
        }

        public Livet.Commands.ViewModelCommand SeekingCarCommand
        {
            get
            {
                if (this._SeekingCarCommand == null)
                    this._SeekingCarCommand = new Livet.Commands.ViewModelCommand(this.SeekingCar, this.CanSeekingCar);
                return this._SeekingCarCommand;
            }
        }

        public bool CanSeekingCar()
        {
            // The ternary binds last, so this means DriverGroups is not null, at least one group
            // is checked, and Payment is nonzero. For example, two checked groups with Payment 0
            // still leave the command disabled.
            return this.DriverGroups == null ? false : this.DriverGroups.Any(group => group.IsChecked) && this.Payment != 0;
        }

        /// <summary>
        /// 初期化して求車先グループ情報を取得する
        /// </summary>
        public void Initialize()
        {
            // Only groups flagged IsSeekingCar are kept. Assigning through the property checks
            // them all and attaches their listeners. The OperatorInfo passed to Create is null.
            this.DriverGroups = Belmeren.dss.Business.DriverGroups.Create((OperatorInfo)null).Where(group => group.IsSeekingCar);

            DataTable table;
            using (MySqlFacade database = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                var sql = new System.Text.StringBuilder();
                sql.AppendLine("select ");
                sql.AppendLine("    ddsc.target_driver_group_id as group_id, ");
                sql.AppendLine("    ddsc.is_sendmail ");
                sql.AppendLine("from d_denpyou_seeking_car ddsc ");
                // Returns only rows for this order that are not deleted and are flagged as mailed.
                sql.AppendLine("where ddsc.denpyou_id = @denpyou_id and ddsc.is_deleted = 0 and ddsc.is_sendmail = 1; ");
                using (var command = new MySql.Data.MySqlClient.MySqlCommand(sql.ToString()))
                {
                    command.Parameters.AddWithValue("@denpyou_id", this.Delivery.OrderId);
                    table = database.GetDataTable(command);
                }
            }

            foreach (DataRow row in table.AsEnumerable())
            {
                // A row naming a group that is not in DriverGroups (no longer a seeking-car group)
                // is skipped.
                var target = this.DriverGroups.FirstOrDefault(group => group.GroupId == row.ToInt32("group_id"));
                if (target == null)
                {
                    continue;
                }
                target.IsSendMail = row.ToBool("is_sendmail");
                // A group already mailed for this order starts unchecked, so by default a repeat
                // request goes only to groups not yet mailed.
                if (target.IsSendMail)
                {
                    target.IsChecked = false;
                }
            }
            // Clears the table's rows and schema once they have been applied to the groups.
            table.Reset();
        }

        /// <summary>
        /// 求車
        /// </summary>
        private void SeekingCar()
        {
            // This is a deferred query, evaluated only when enumerated, against the check states
            // at that moment.
            var groupIDs = this.DriverGroups.Where(group => group.IsChecked).Select(group => group.GroupId);
            this.IsUpdated = SeekingCarManager.Execute(this.OperatorInfo, this.Delivery, groupIDs, this.Number, this.Number2, this.Payment, this.IsTollway, this.TollwayPrice, this.Note);
            // The close request is sent whatever Execute returned; the outcome is left in
            // IsUpdated.
            this.Messenger.Raise(new Livet.Messaging.Windows.WindowActionMessage(Livet.Messaging.Windows.WindowAction.Close, "Close"));
        }

        protected override void SetTitle()
        {
            // Without operator info the title is left unchanged. Example: division "A" and
            // operator "B" give "求車- [A - B]".
            if (this._OperatorInfo != null)
            {
                this.Title = "求車" + "- [" + this._OperatorInfo.DivisionName + " - " + this._OperatorInfo.OperatorName + "]";
            }
        }
    }
}
