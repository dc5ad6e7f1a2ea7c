/*
 * A view model for listing instruction records: a date range and an optional driver select the
 * records, and driver groups and a retired flag narrow the driver choices. Initialize loads groups
 * and the full driver list and sets the current month as the range; SearchCommand then loads
 * records into Reports. Every group and record gets a weak IsChecked listener: group changes
 * re-run the driver filter through SetDrivers, and record changes refresh command availability.
 * IsWorking is shared by all commands to block re-entry while a bulk change, filter or query runs.
 * Commands print the visible records as one combined report, print the grid itself, delete checked
 * records and open an editor for the selected record.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using Livet;
using Livet.Commands;
using Livet.Messaging;
using Infragistics.Windows;
using Belmeren.Mivetia.Windows;
using Belmeren.Mivetia.Reports;
using Belmeren.Tools.Win32;
using Belmeren.Database;
using Belmeren.dss.Business;

namespace Belmeren.Mivetia.Delivery
{
	public class ReportListViewModel : BaseViewModel
	{
		#region Member
		private DateTime _BeginDate;
		private ObservableCollection<DriverGroup> _DriverGroups;
		private IEnumerable<Driver> _Drivers;
		private DateTime _EndDate;
		/// <summary>
		/// Unfiltered drivers as loaded; Filter always starts from this list, so changing groups or
		/// ShowRetired never loses drivers hidden by an earlier filter.
		/// </summary>
		private IEnumerable<Driver> _OriginDrivers;
		private IEnumerable<Instruction> _Reports;
		private Driver _SelectedDriver;
		private Instruction _SelectedReport;
		private bool _ShowRetired;
		/// <summary>
		/// Listeners attached to the current Reports items, kept apart from the group listeners so
		/// that only these are removed when Reports is replaced.
		/// </summary>
		private readonly List<IDisposable> _ReportListeners = new List<IDisposable>();
		#endregion

		#region Constructor
		public ReportListViewModel()
		{
			// Starts Reports as an empty collection so the report Can* methods and the grid
			// commands see no items instead of null before the first search; with nothing to
			// enumerate, no listener is added here.
			Reports = new ObservableCollection<Instruction>();
		}
		#endregion

		#region Public Properties
		public DateTime BeginDate
		{
			get { return _BeginDate; }
			set
			{
				if (_BeginDate == value) return;
				_BeginDate = value;
				RaisePropertyChanged("BeginDate");
			}
		}

		public ObservableCollection<DriverGroup> DriverGroups
		{
			get { return _DriverGroups; }
			set
			{
				// Equals means that assigning the same collection again does not re-check the
				// groups or re-attach listeners.
				if (Equals(_DriverGroups, value)) return;
				_DriverGroups = value;
				RaisePropertyChanged("DriverGroups");
				if (value != null)
				{
					foreach (var group in _DriverGroups)
					{
						// Groups are checked before their listener is attached, so these
						// assignments do not trigger a re-filter per group; the single SetDrivers
						// after the loop covers them.
						group.IsChecked = true;
						 if (CompositeDisposable != null)
						{
							// Re-filters the drivers when a group's check changes, unless a bulk
							// command has set IsWorking; that command then calls SetDrivers once
							// itself.
							System.ComponentModel.PropertyChangedEventHandler e = (sender, args) =>
							{
								if (IsWorking) return;
								if (args.PropertyName == "IsChecked" && !IsWorking) SetDrivers();
							};
							var weakEvent = new Livet.EventListeners.WeakEvents.PropertyChangedWeakEventListener(group, e);
							CompositeDisposable?.Add(weakEvent);
						}
					}
					SetDrivers();
				}
			}
		}

		public IEnumerable<Driver> Drivers
		{
			get { return _Drivers; }
			private set
			{
				if (_Drivers == value) return;
				_Drivers = value;
				RaisePropertyChanged("Drivers");
			}
		}

		public DateTime EndDate
		{
			get { return _EndDate; }
			set
			{
				if (_EndDate == value) return;
				_EndDate = value;
				RaisePropertyChanged("EndDate");
			}
		}

		public IEnumerable<Driver> OriginDrivers
		{
			get { return _OriginDrivers; }
			private set
			{
				if (_OriginDrivers == value) return;
				// Shows the unfiltered list at once; SetDrivers then replaces it with the filtered
				// list when the background filter finishes.
				Drivers = _OriginDrivers = value;
				SetDrivers();
			}
		}

		public IEnumerable<Instruction> Reports
		{
			get { return _Reports; }
			set
			{
                if (_Reports != value)
                {
                    _Reports = value;
                    RaisePropertyChanged("Reports");
                    // Assigning null only raises the change; the old record listeners stay in
                    // place until a non-null list arrives.
                    if (_Reports != null)
                    {
                        // This drops only the listeners for the previous reports; the group
                        // listeners added by the DriverGroups setter stay registered.
                        foreach (var listener in _ReportListeners)
                        {
                        	CompositeDisposable.Remove(listener);
                        	listener.Dispose();
                        }
                        _ReportListeners.Clear();
                        foreach (var report in _Reports)
                        {
                        	// A record's check change can turn DeleteCommand and the check-all and
                        	// uncheck-all commands on or off, so all command states are refreshed.
                        	System.ComponentModel.PropertyChangedEventHandler e = (sender, args) =>
                        	{
                        		if (args.PropertyName == "IsChecked")
                        		{
                        			RaiseCanExecuteChanged();
                        		}
                        	};
                        	var weakEvent = new Livet.EventListeners.WeakEvents.PropertyChangedWeakEventListener(report, e);

                        	CompositeDisposable.Add(weakEvent);
                        	_ReportListeners.Add(weakEvent);
                        }
                        // Selecting the first record also refreshes DetailCommand through the
                        // SelectedReport setter; an empty list gives null, which disables Detail.
                        SelectedReport = _Reports.FirstOrDefault();
                    }                    
                }
			}
		}

		public Driver SelectedDriver
		{
			get { return _SelectedDriver; }
			set
			{
				if (_SelectedDriver == value) return;
				_SelectedDriver = value;
				RaisePropertyChanged("SelectedDriver");
			}
		}

		public Instruction SelectedReport
		{
			get { return _SelectedReport; }
			set
			{
				if (_SelectedReport == value) return;
				_SelectedReport = value;
				RaisePropertyChanged("SelectedReport");
				// CanDetail depends on SelectedReport, so the button state must be refreshed on
				// every change.
				DetailCommand.RaiseCanExecuteChanged();
			}
		}

		public bool ShowRetired
		{
			get { return _ShowRetired; }
			set
			{
				if (_ShowRetired == value) return;
				_ShowRetired = value;
				RaisePropertyChanged("ShowRetired");
				// Filter reads ShowRetired, so the driver list has to be rebuilt when it changes.
				SetDrivers();
			}
		}
		#endregion

		#region Command
		#region AllCheckGroupsCommand
		private ViewModelCommand _AllCheckGroupsCommand;

		public ViewModelCommand AllCheckGroupsCommand
		{
			get
			{
				if (_AllCheckGroupsCommand == null)
				{
					_AllCheckGroupsCommand = new ViewModelCommand(AllCheckGroups, CanAllCheckGroups);
				}
				return _AllCheckGroupsCommand;
			}
		}

		/// <summary>
		/// Enabled only while at least one group is unchecked, so the command is off when checking
		/// all would change nothing.
		/// </summary>
		public Boolean CanAllCheckGroups()
		{
			if (DriverGroups != null)
			{
				return DriverGroups.Any(p => !p.IsChecked);
			}
			return false;
		}

		public async void AllCheckGroups()
		{
			// IsWorking is set first so the group listeners skip their own re-filter while each
			// IsChecked changes in the loop.
			IsWorking = true;
			await System.Threading.Tasks.Task.Run(() =>
			{
				// Group IsChecked changes are bound to the view, so they are made on the UI
				// dispatcher and not on the pool thread; SetDrivers then runs once for all of
				// them.
				DispatcherHelper.UIDispatcher?.Invoke(new System.Action(() =>
				{
					foreach (var group in DriverGroups)
					{
						group.IsChecked = true;
					}
				}));
				SetDrivers();
			});
			IsWorking = false;
		}
		#endregion

		#region AllUnCheckGroupsCommand
		private ViewModelCommand _AllUnCheckGroupsCommand;

		public ViewModelCommand AllUnCheckGroupsCommand
		{
			get
			{
				if (_AllUnCheckGroupsCommand == null)
				{
					_AllUnCheckGroupsCommand = new ViewModelCommand(AllUnCheckGroups, CanAllUnCheckGroups);
				}
				return _AllUnCheckGroupsCommand;
			}
		}

		public Boolean CanAllUnCheckGroups()
		{
			if (DriverGroups != null)
			{
				return DriverGroups.Any(p => p.IsChecked);
			}
			return false;
		}

		/// <summary>
		/// Mirrors AllCheckGroups, clearing every group and re-filtering once; with all groups
		/// unchecked the join in Filter matches no driver.
		/// </summary>
		public async void AllUnCheckGroups()
		{
			IsWorking = true;
			await System.Threading.Tasks.Task.Run(() =>
			{
				DispatcherHelper.UIDispatcher?.Invoke(new System.Action(() =>
				{
					foreach (var group in DriverGroups)
					{
						group.IsChecked = false;
					}
				}));
				SetDrivers();
			});
			IsWorking = false;
		}
		#endregion

		#region AllCheckReportCommand
		private ViewModelCommand _AllCheckReportCommand;

		public ViewModelCommand AllCheckReportCommand
		{
			get
			{
				if (_AllCheckReportCommand == null)
				{
					_AllCheckReportCommand = new ViewModelCommand(AllCheckReport, CanAllCheckReport);
				}
				return _AllCheckReportCommand;
			}
		}

		public Boolean CanAllCheckReport()
		{
			if (Reports != null)
			{
				return Reports.Any(p => !p.IsChecked);
			}
			return false;
		}

		/// <summary>
		/// Record listeners are not gated by IsWorking, so each record changed here raises a
		/// command-state refresh.
		/// </summary>
		public async void AllCheckReport()
		{
			IsWorking = true;
			await System.Threading.Tasks.Task.Run(() =>
			{
				DispatcherHelper.UIDispatcher?.Invoke(new System.Action(() =>
				{
					foreach (var report in Reports)
					{
						report.IsChecked = true;
					}
				}));
				SetDrivers();
			});
			IsWorking = false;
		}
		#endregion

		#region AllUnCheckReportCommand
		private ViewModelCommand _AllUnCheckReportCommand;

		public ViewModelCommand AllUnCheckReportCommand
		{
			get
			{
				if (_AllUnCheckReportCommand == null)
				{
					_AllUnCheckReportCommand = new ViewModelCommand(AllUnCheckReport, CanAllUnCheckReport);
				}
				return _AllUnCheckReportCommand;
			}
		}

		public Boolean CanAllUnCheckReport()
		{
			if (Reports != null)
			{
				return Reports.Any(p => p.IsChecked);
			}
			return false;
		}

		public async void AllUnCheckReport()
		{
			IsWorking = true;
			await System.Threading.Tasks.Task.Run(() =>
			{
				DispatcherHelper.UIDispatcher?.Invoke(new System.Action(() =>
				{
					foreach (var report in Reports)
					{
						report.IsChecked = false;
					}
				}));
				SetDrivers();
			});
			IsWorking = false;
		}
		#endregion

		#region BatchPrintCommand
		private ViewModelCommand _BatchPrintCommand;

		public ViewModelCommand BatchPrintCommand
		{
			get
			{
				if (_BatchPrintCommand == null)
				{
					_BatchPrintCommand = new ViewModelCommand(BatchPrint, CanBatchPrint);
				}
				return _BatchPrintCommand;
			}
		}

		/// <summary>
		/// Enabled when the grid is present, nothing is running and GetFilteredInItems returns at
		/// least one record for it.
		/// </summary>
		public bool CanBatchPrint()
		{
			if (IsWorking)
			{
				return false;
			}
			if (DataPresenter == null)
			{
				return false;
			}
			return Belmeren.Tools.Presentation.DataPresenterHelper.GetFilteredInItems<Instruction>(DataPresenter).Any();
		}

		public void BatchPrint()
		{
			var msg = new ConfirmationMessage("表示されている指示書を印刷します。よろしいですか?", "運行指示書", MessageBoxImage.None,
											  MessageBoxButton.YesNo, MessageBoxResult.No,
											  "ConfirmBox");
			Messenger.Raise(msg);
			// A dismissed dialog leaves Response without a value and prints nothing, the same as
			// answering No.
			if (msg.Response.HasValue)
			{
				if (msg.Response.Value)
				{
					IsWorking = true;
					try
					{
						var collection = Belmeren.Tools.Presentation.DataPresenterHelper.GetFilteredInItems<Instruction>(DataPresenter);
						var reports = new List<InstructionReport>();

						if (collection.Any())
						{
							// The first record's report becomes the container; the rest are built
							// separately. With three records, i runs 1 to 2, so two extra reports
							// are built, run, and their pages appended to the first.
							var instruction = collection.First();
							var report = new InstructionReport(instruction, ScheduleAndActuals.Create(instruction)) { OperatorInfo = OperatorInfo };

							for (var i = 1; i <= collection.Count() - 1; i++)
							{
								var instruction1 = collection.ElementAt(i);
								var report1 = new InstructionReport(instruction1, ScheduleAndActuals.Create(instruction1)) { OperatorInfo = OperatorInfo };
								reports.Add(report1);
							}
							// Each report must be run before its Document has pages to clone or to
							// receive pages.
							report.Run(false);
							foreach (var secReport in reports)
							{
								secReport.Run(false);
							}
							foreach (var secReport in reports)
							{
								// The cloned page collections are appended in record order, so the
								// preview shows one document with the records in grid order.
								report.Document.Pages.AddRange((GrapeCity.ActiveReports.Document.Section.PagesCollection)secReport.Document.Pages.Clone());
							}
							ReportWindow.PrintPreview(report, Title, OperatorInfo, true);
						}
					}
					finally
					{
						// Reset in finally so the commands re-enable even when building or running
						// a report throws.
						IsWorking = false;
					}
				}
			}
		}
		#endregion


		#region DeleteCommand
		private ViewModelCommand _DeleteCommand;

		public ViewModelCommand DeleteCommand
		{
			get
			{
				if (_DeleteCommand == null)
				{
					_DeleteCommand = new ViewModelCommand(Delete, CanDelete);
				}
				return _DeleteCommand;
			}
		}

		public bool CanDelete()
		{
			if (IsWorking)
			{
				return false;
			}
			if (DataPresenter == null)
			{
				return false;
			}
			// Unlike batch print, this needs at least one checked record among those
			// GetFilteredInItems returns for the grid.
			return Belmeren.Tools.Presentation.DataPresenterHelper.GetFilteredInItems<Instruction>(DataPresenter).Any(instruction => instruction.IsChecked);
		}

		public void Delete()
		{
			var msg = new ConfirmationMessage("チェックされた運行指示書を削除します。よろしいですか?。", "運行指示書一覧", MessageBoxImage.None,
											  MessageBoxButton.YesNo,
											  "ConfirmBox");
			Messenger.Raise(msg);
			if (msg.Response.HasValue)
			{
				if (msg.Response.Value)
				{
					IsWorking = true;
					try
					{
						var deletes = Belmeren.Tools.Presentation.DataPresenterHelper.GetFilteredInItems<Instruction>(
							DataPresenter).Where(instruction => instruction.IsChecked);
						// Returning here still runs the finally block, so IsWorking is reset even
						// when nothing is deleted.
						if (!deletes.Any()) return;
						Instructions.Delete(deletes, OperatorInfo.OperatorId);
						// Reloads with the same criteria as Search so deleted records leave the
						// list; no selected driver is passed as 0.
						Reports = Instructions.Create(BeginDate, EndDate, SelectedDriver == null ? 0 : SelectedDriver.DriverId);
						RaiseCanExecuteChanged();
						Messenger.Raise(new InformationMessage("チェックされた運行指示書を削除しました。", "運行指示書一覧", "MessageBox"));
					}
					catch (MySql.Data.MySqlClient.MySqlException ex)
					{
						// The server error number is mapped to a message; codes not listed fall to
						// the default message, which shows the number and server text.
						switch ((MySql.Data.MySqlClient.MySqlErrorCode)ex.Number)
						{
							case MySql.Data.MySqlClient.MySqlErrorCode.UnableToConnectToHost:
								Messenger.Raise(new InformationMessage("データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "運行指示書一覧", MessageBoxImage.Warning, "MessageBox"));
								break;

							case MySql.Data.MySqlClient.MySqlErrorCode.BadFieldError:
								Messenger.Raise(new InformationMessage("存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + ex.Message, "運行指示書一覧", MessageBoxImage.Warning, "MessageBox"));
								break;

							case MySql.Data.MySqlClient.MySqlErrorCode.ParseError:
								Messenger.Raise(new InformationMessage("不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message, "運行指示書一覧", MessageBoxImage.Warning, "MessageBox"));
								break;

							case MySql.Data.MySqlClient.MySqlErrorCode.SyntaxError:
								Messenger.Raise(new InformationMessage("不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message, "運行指示書一覧", MessageBoxImage.Warning, "MessageBox"));
								break;

							case MySql.Data.MySqlClient.MySqlErrorCode.LockDeadlock:
								Messenger.Raise(new InformationMessage("サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。", "運行指示書一覧", MessageBoxImage.Warning, "MessageBox"));
								break;

							default:
								Messenger.Raise(new InformationMessage(string.Format("データベースとの接続で問題が発生しました。 エラーコード : {0}\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n{1}", ex.Number, ex.Message), "運行指示書一覧", MessageBoxImage.Warning, "MessageBox"));
								break;
						}
					}
					catch (System.Net.WebException ex)
					{
						// A null Response means no HTTP reply came back; otherwise the reply's
						// status code is shown in the message.
						if (ex.Response == null)
						{
							Messenger.Raise(new InformationMessage("リモートへの接続に失敗しました。\nネットワークの接続を確認してください。", "運行指示書一覧", MessageBoxImage.Warning, "MessageBox"));
						}
						else
						{
							var status = (ex.Response as System.Net.HttpWebResponse).StatusCode;
							Messenger.Raise(new InformationMessage(string.Format("リモートへの接続に失敗しました。\nエラーコード : {0}\nネットワークに障害が発生しています。", status), "運行指示書一覧", MessageBoxImage.Warning, "MessageBox"));
						}
					}
					catch (Exception ex)
					{
						Messenger.Raise(new InformationMessage("問題が発生しました。\n\n" + ex.Message + "\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。", "運行指示書一覧", MessageBoxImage.Warning, "MessageBox"));
					}
					finally
					{
						IsWorking = false;
					}
				}
			}
		}
		#endregion

		#region DetailCommand
		private ViewModelCommand _DetailCommand;

		public ViewModelCommand DetailCommand
		{
			get
			{
				if (_DetailCommand == null)
				{
					_DetailCommand = new ViewModelCommand(Detail, CanDetail);
				}
				return _DetailCommand;
			}
		}

		public Boolean CanDetail()
		{
			if (IsWorking)
			{
				return false;
			}
			if (SelectedReport == null) return false;
			return true;
		}

		public void Detail()
		{
			// The editor view model is disposed once Raise returns, so the transition's view must
			// be done with it by then.
			using (
			var conductor =
				new ReportEditViewModel {OperatorInfo = OperatorInfo, Instruction = SelectedReport})
			{
				Messenger.Raise(new TransitionMessage(conductor, "DetailCommand"));
			}
		}
		#endregion

		#region PrintCommand
		private ViewModelCommand _PrintCommand;

		public ViewModelCommand PrintCommand
		{
			get
			{
				if (_PrintCommand == null)
				{
					// Uses the grid-wide check, so printing also needs the grid to have records.
					_PrintCommand = new ViewModelCommand(Print, CanGridCommandExecute);
				}
				return _PrintCommand;
			}
		}

		private async void Print()
		{
			Mouse.OverrideCursor = Cursors.Wait;
			IsWorking = true;
			await System.Threading.Tasks.Task.Run(() =>
			{
				// The report embeds the live DataPresenter visual, so building and previewing run
				// on the UI thread with Send priority; the pool task only waits for that work.
				Application.Current.Dispatcher.Invoke(new System.Action(() =>
				{
					var report = new Infragistics.Windows.Reporting.Report
					{
						ReportSettings =
								 {
									 HorizontalPaginationMode = Infragistics.Windows.Reporting.HorizontalPaginationMode.Mosaic,
									 Margin =
										 new Thickness(10,
													   30,
													   24,
													   30),
									 PageOrientation =
										 Infragistics.Windows.Reporting.PageOrientation.
											 Portrait,
									 UserPageRangeEnabled = true
								 }
					};

					var section =
						new Infragistics.Windows.Reporting.
							EmbeddedVisualReportSection(DataPresenter);

					report.Sections.Add(section);

					var window = new PreviewWindow(Title);
					report.PageFooterTemplate =
						(DataTemplate)
						   Application.Current.Resources["FooterTemplate"];

					window.Preview.GeneratePreview(report, false, true);
					// ShowDialog blocks until the preview closes, so the wait cursor and IsWorking
					// stay set for that time.
					window.ShowDialog();
				}), System.Windows.Threading.DispatcherPriority.Send);
			});

			IsWorking = false;
			Mouse.OverrideCursor = null;
		}
		#endregion

		#region SearchCommand
		private ViewModelCommand _SearchCommand;

		public ViewModelCommand SearchCommand
		{
			get
			{
				if (_SearchCommand == null)
				{
					_SearchCommand = new ViewModelCommand(Search, CanSearch);
				}
				return _SearchCommand;
			}
		}

		public bool CanSearch()
		{
			if (IsWorking)
			{
				return false;
			}
			return true;
		}

		public async void Search()
		{
			IsWorking = true;
			await System.Threading.Tasks.Task.Run(() =>
			{
				DispatcherHelper.UIDispatcher?.Invoke(new System.Action(() =>
				{
					// The query and the Reports assignment run inside the dispatcher call, so the
					// new record listeners are attached on the UI thread.
					Reports = Instructions.Create(BeginDate, EndDate, SelectedDriver == null ? 0 : SelectedDriver.DriverId);
				}));
			});
			IsWorking = false;
		}
		#endregion
		#endregion

		#region Private Method
		private bool CanGridCommandExecute()
		{
			if (IsWorking)
			{
				return false;
			}
			if (DataPresenter == null)
			{
				return false;
			}
			// Also requires the grid to hold records before asking GetFilteredInItems for its
			// items.
			if (!DataPresenter.Records.Any())
			{
				return false;
			}
			return Belmeren.Tools.Presentation.DataPresenterHelper.GetFilteredInItems<Instruction>(DataPresenter).Any();
		}

		private ObservableCollection<Driver> Filter(IEnumerable<Driver> origin)
		{
			// A deferred query over the checked groups; it is evaluated during the join below, so
			// it sees the check states at that time.
			var vGroups = from p in DriverGroups where (p.IsChecked) select p;
			if (origin.Any())
			{
				// Non-retired drivers always pass; retired drivers pass only when ShowRetired is
				// true. A driver is kept when its DeliverGroup equals the Name of a checked group;
				// if two checked groups share a name, the driver appears twice.
				origin = from d in origin.Where(o => !(o.IsRetired) || (o.IsRetired == ShowRetired))
						 join p in vGroups on d.DeliverGroup equals p.Name
						 select d;
			}
			var drivers = new ObservableCollection<Driver>(origin);
			if (drivers.Any())
			{
				// A new default Driver is put first only when at least one driver has a Name other
				// than the empty string; an empty result gets no extra entry.
				if (drivers.Any(driver => driver.Name != ""))
				{
					drivers.Insert(0, new Driver());
				}
			}
			return drivers;
		}
		#endregion

		#region Public Method
		#region Initialize
		public void Initialize()
		{
			// Groups are set before drivers because Filter reads DriverGroups; the group setter's
			// SetDrivers returns early while OriginDrivers is still null, and the drivers setter
			// then filters with the groups in place.
			DriverGroups = Belmeren.dss.Business.DriverGroups.Create(OperatorInfo);
			OriginDrivers = Belmeren.dss.Business.Drivers.Create(OperatorInfo, DriverAciveType.All, true, true);
			var now = DateTime.Today;
			// DaysInMonth gives the last day, so in a 30-day month the range is day 1 to day 30 of
			// the current month.
			var days = DateTime.DaysInMonth(now.Year, now.Month);
			BeginDate = new DateTime(now.Year, now.Month, 1);
			EndDate = new DateTime(now.Year, now.Month, days);
		}
		#endregion

		public override void RaiseCanExecuteChanged()
		{
			base.RaiseCanExecuteChanged();
			// Refreshes every command on this class after the base refresh, so a state change
			// anywhere re-evaluates all buttons.
			AllCheckGroupsCommand.RaiseCanExecuteChanged();
			AllUnCheckGroupsCommand.RaiseCanExecuteChanged();
			AllCheckReportCommand.RaiseCanExecuteChanged();
			AllUnCheckReportCommand.RaiseCanExecuteChanged();
			BatchPrintCommand.RaiseCanExecuteChanged();
			DeleteCommand.RaiseCanExecuteChanged();
			DetailCommand.RaiseCanExecuteChanged();
			PrintCommand.RaiseCanExecuteChanged();
			SearchCommand.RaiseCanExecuteChanged();
		}

        public async void SetDrivers()
        {
            if (OriginDrivers == null) return;
            // IsWorking stays true while the filter runs on a pool thread, which disables the
            // commands and makes group listeners ignore changes.
            IsWorking = true;
            try
            {
                // The filtered list is assigned from the pool thread once Filter returns.
                await System.Threading.Tasks.Task.Run(() => Drivers = Filter(OriginDrivers));
            }
            finally
            {
                // Reset in finally so a failing filter does not leave the commands disabled.
                IsWorking = false;
            }
        }

        protected override void SetTitle()
		{
			// The title carries the division and operator names when operator info is present, and
			// the fixed text alone otherwise.
			Title = "運行指示書一覧";
			if (_OperatorInfo != null)
				Title += " - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
		}
		#endregion
	}
}
