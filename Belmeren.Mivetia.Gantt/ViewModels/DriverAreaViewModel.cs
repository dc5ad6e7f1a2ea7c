/*
 * Backs a window where drivers are assigned to delivery areas. Setting OperatorInfo sets the title
 * and loads the active drivers, and each loaded list selects its first entry. The chosen driver
 * and area feed CanAdd, which refuses a pair already in DriverAreas and sets IsExists to flag it;
 * Add registers the pair and appends it to the list. Per-item property listeners and
 * RaiseCanExecuteChanged keep every command's enabled state in step with the check boxes and
 * IsWorking. Check, uncheck and print act only on the rows the grid shows after filtering, via
 * DataPresenterHelper.
 */
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using System.Windows.Threading;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.Editors;
using Infragistics.Windows.Reporting;
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Livet.Messaging.IO;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Gantt.Models;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using MySql.Data.MySqlClient;
using System.Threading.Tasks;
using Driver = Belmeren.dss.Business.Driver;

namespace Belmeren.Mivetia.Gantt.ViewModels
{
	public sealed class DriverAreaViewModel : BaseViewModel
	{
		#region Field

		private DeliveryArea _DeliveryArea;

		private ObservableCollection<DeliveryArea> _DeliveryAreas;

		private Driver _Driver;

		private ObservableCollection<DriverArea> _DriverAreas;

		private ObservableCollection<Driver> _Drivers;

		/// <summary>
		/// True when the selected driver and area pair is already listed. Only CanAdd assigns it,
		/// so it changes whenever a command re-queries CanAdd.
		/// </summary>
		private bool _IsExists;

		private DriverArea _SelectedDriverArea;

		#endregion Field

		#region Constructor

		public DriverAreaViewModel()
		{
			// Starts empty rather than null, so CanAdd and the check commands can query it before
			// any data arrives.
			this.DriverAreas = new ObservableCollection<DriverArea>();
		}

		#endregion Constructor

		#region Propperty

		public DeliveryArea DeliveryArea
		{
			get { return this._DeliveryArea; }
			set
			{
				if (this._DeliveryArea == value) return;
				this._DeliveryArea = value;
				this.RaisePropertyChanged();
				// Re-evaluates CanAdd, which also refreshes IsExists for the new pair.
				this.AddCommand.RaiseCanExecuteChanged();
			}
		}

		public ObservableCollection<DeliveryArea> DeliveryAreas
		{
			get { return this._DeliveryAreas; }
			set
			{
				if (this._DeliveryAreas == value) return;
				this._DeliveryAreas = value;
				this.RaisePropertyChanged();
				this.RaiseCanExecuteChanged();

				// A null or empty list keeps the previous DeliveryArea. Otherwise the first area
				// is selected, which in turn refreshes AddCommand.
				if (this._DeliveryAreas == null) return;
				if (this._DeliveryAreas.Any() == false) return;
				this.DeliveryArea = this._DeliveryAreas.First();
			}
		}

		public Driver Driver
		{
			get { return this._Driver; }
			set
			{
				if (this._Driver == value) return;
				this._Driver = value;
				this.RaisePropertyChanged();
				this.AddCommand.RaiseCanExecuteChanged();
			}
		}

		public ObservableCollection<DriverArea> DriverAreas
		{
			get { return this._DriverAreas; }
			set
			{
				if (this._DriverAreas == value) return;
				this._DriverAreas = value;
				this.RaisePropertyChanged();

				// On null the setter returns here, so the listeners of the previous items are left
				// in place.
				if (this._DriverAreas == null) return;

				// Clears the earlier listeners, including those Add attached, then watches each
				// new item so that any property change, such as IsChecked, re-queries every
				// command.
				this.CompositeDisposable.Clear();
				foreach (var elm in this._DriverAreas)
				{
					var listner = new PropertyChangedWeakEventListener(elm,
									  (sender, e) =>
									  {
										  this.RaiseCanExecuteChanged();
									  });
					this.CompositeDisposable.Add(listner);
				}
			}
		}

		public ObservableCollection<Driver> Drivers
		{
			get { return this._Drivers; }
			set
			{
				if (this._Drivers == value) return;
				this._Drivers = value;
				this.RaisePropertyChanged();

				if (this._Drivers == null) return;
				// The first driver becomes the default; a null or empty list leaves Driver
				// unchanged.
				if (this._Drivers.Any() == false) return;
				this.Driver = this._Drivers.First();
			}
		}

		public bool IsExists
		{
			get { return this._IsExists; }
			private set
			{
				if (this._IsExists == value) return;
				this._IsExists = value;
				this.RaisePropertyChanged();
			}
		}

		public override OperatorInfo OperatorInfo
		{
			get { return this._OperatorInfo; }
			set
			{
				if (this._OperatorInfo == value) return;
				this._OperatorInfo = value;
				this.RaisePropertyChanged();

				if (this._OperatorInfo == null) return;

				this.SetTitle();

				// Each new operator reloads the driver list, and through the Drivers setter that
				// also selects its first driver.
				this.Drivers = Belmeren.dss.Business.Drivers.Create(this._OperatorInfo, DriverAciveType.Active, false, false);
			}
		}

		public DriverArea SelectedDriverArea
		{
			get { return this._SelectedDriverArea; }
			set
			{
				// Object.Equals honours any Equals override on DriverArea, unlike the == checks in
				// the other setters.
				if (Object.Equals(this._SelectedDriverArea, value) == true) return;
				this._SelectedDriverArea = value;
				this.RaisePropertyChanged();
			}
		}

		#endregion Propperty

		#region Function

		#region AllCheckCommand command

		private ViewModelCommand _AllCheckCommand;

		public ViewModelCommand AllCheckCommand
		{
			get
			{
				if (this._AllCheckCommand == null)
				{
					this._AllCheckCommand = new ViewModelCommand(AllCheck, CanAllCheck);
				}
				return this._AllCheckCommand;
			}
		}

		public bool CanAllCheck()
		{
			if (this.IsWorking) return false;
			if (this.DriverAreas == null) return false;
			// Enabled while at least one row is unchecked. With 3 rows all checked, 3 == 3
			// disables it, and an empty list (0 == 0) does too. The count spans all rows, while
			// AllCheck touches only the filtered ones.
			return this.DriverAreas.Count(c => c.IsChecked) != DriverAreas.Count;
		}

		public void AllCheck()
		{
			try
			{
				Mouse.OverrideCursor = Cursors.Wait;

				this.IsWorking = true;
				{
					// Only rows that pass the grid's current filter are checked; hidden rows keep
					// their state.
					var items = DataPresenterHelper.GetFilteredInItems<DriverArea>(this.DataPresenter);
					foreach (var item in items)
					{
						item.IsChecked = true;
					}

					// Invoking an empty action at Background priority waits until higher-priority
					// queued work such as rendering has run, so the grid shows the new marks
					// before the cursor is restored.
					DispatcherHelper.UIDispatcher?.Invoke(() =>
					{
						// データ表示更新
					}, DispatcherPriority.Background);
				}
			}
			finally
			{
				// The finally block also runs when an item throws, so IsWorking and the cursor are
				// reset and the commands are re-queried either way.
				IsWorking = false;
				Mouse.OverrideCursor = null;
				this.RaiseCanExecuteChanged();
			}
		}

		#endregion AllCheckCommand command

		#region AllUncheckCommand command

		private ViewModelCommand _AllUncheckCommand;

		public ViewModelCommand AllUncheckCommand
		{
			get
			{
				if (this._AllUncheckCommand == null)
				{
					this._AllUncheckCommand = new ViewModelCommand(AllUncheck, CanAllUncheck);
				}
				return this._AllUncheckCommand;
			}
		}

		public bool CanAllUncheck()
		{
			if (this.IsWorking) return false;
			if (this.DriverAreas == null) return false;
			// Mirrors CanAllCheck: with 4 rows and none checked, 4 unchecked == 4 disables it.
			return this.DriverAreas.Count(c => !c.IsChecked) != DriverAreas.Count;
		}

		public void AllUncheck()
		{
			try
			{
				Mouse.OverrideCursor = Cursors.Wait;

				this.IsWorking = true;
				{
					// As in AllCheck, only filtered-in rows change, and the same Background invoke
					// lets the grid redraw first.
					var items = DataPresenterHelper.GetFilteredInItems<DriverArea>(this.DataPresenter);
					foreach (var item in items)
					{
						item.IsChecked = false;
					}

					DispatcherHelper.UIDispatcher?.Invoke(() =>
					{
						// データ表示更新
					}, DispatcherPriority.Background);
				}
			}
			finally
			{
				IsWorking = false;
				Mouse.OverrideCursor = null;
				this.RaiseCanExecuteChanged();
			}
		}

		#endregion AllUncheckCommand command

		#region AddCommand command

		private ViewModelCommand _AddCommand;

		public ViewModelCommand AddCommand
		{
			get
			{
				if (this._AddCommand == null)
				{
					this._AddCommand = new ViewModelCommand(Add, CanAdd);
				}
				return this._AddCommand;
			}
		}

		public bool CanAdd()
		{
			if (this.IsWorking == true) return false;

			var isCanDo = (this.DeliveryArea != null) && (this.Driver != null);
			if (isCanDo)
			{
				// Duplicates are matched by driver name and area name, not by ids. If a row
				// already holds both names, the pair is refused.
				isCanDo = DriverAreas.Where(area => area.DriverName == Driver.Name && area.AreaName == DeliveryArea.Name).Any() == false;
			}

			// IsExists stays false when either selection is missing, so it reports only a real
			// duplicate. With both set, it is the inverse of isCanDo.
			if (this.DeliveryArea == null || this.Driver == null)
			{
				IsExists = false;
				return false;
			}
			IsExists = isCanDo == false;
			return isCanDo;
		}

		public void Add()
		{
			// The No default means pressing Enter cancels.
			if (MessageBox.Show("ドライバーに配送エリアを指定します。よろしいですか?", "配送エリア一覧",
				MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) != MessageBoxResult.Yes) return;

			try
			{
				var d = new DriverArea
				{
					DriverId = this.Driver.DriverId,
					DriverName = this.Driver.Name,
					AreaName = this.DeliveryArea.Name,
					GroupName = Driver.DeliverGroup
				};
				// The list changes only when Regist returns true; a false result leaves the screen
				// as it was.
				if (d.Regist() == true)
				{
					this.DriverAreas.Add(d);
					// The new row gets its own listener, so checking it enables DeleteCommand.
					// This listener refreshes only DeleteCommand.
					var listner = new PropertyChangedWeakEventListener(d, (sender, e) => DeleteCommand.RaiseCanExecuteChanged());
					// Clearing both selections disables Add until the user picks a new pair.
					this.Driver = null;
					this.DeliveryArea = null;
					this.CompositeDisposable.Add(listner);
					this.AddCommand.RaiseCanExecuteChanged();
				}
			}
			catch (MySqlException mex)
			{
				// A unique-key violation is shown to the user, and the list is reloaded to match
				// the stored rows. Any other MySQL error is rethrown with its stack intact.
				if (mex.Message.Contains("Duplicate entry"))
				{
					MessageBox.Show("そのエリア指定の組み合わせはすでに登録されています。", "配送エリア指定", MessageBoxButton.OK, MessageBoxImage.None);
					this.DriverAreas = Models.DriverAreas.Create();
				}
				else
				{
					throw;
				}
			}
		}

		#endregion AddCommand command

		#region DeleteCommand command

		private ViewModelCommand _DeleteCommand;

		public ViewModelCommand DeleteCommand
		{
			get
			{
				if (this._DeleteCommand == null)
				{
					this._DeleteCommand = new ViewModelCommand(Delete, CanDelete);
				}
				return this._DeleteCommand;
			}
		}

		public bool CanDelete()
		{
			if (this.IsWorking) return false;
			if (this.DriverAreas != null)
			{
				// Enabled when at least one row is checked. IsChecked changes reach this method
				// through the item listeners.
				return this.DriverAreas.Any(area => area.IsChecked);
			}
			return false;
		}

		public void Delete()
		{
			// After confirmation, the whole list is handed to Models.DriverAreas.Delete and then
			// reloaded. The reload rebuilds the item listeners through the DriverAreas setter.
			if (MessageBox.Show("チェックした配送エリアを削除します。よろしいですか?", "配送エリア一覧",
				MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) != MessageBoxResult.Yes) return;

			// ドライバー配送エリア削除
			Models.DriverAreas.Delete(this.DriverAreas);

			// データの再表示
			this.DriverAreas = Models.DriverAreas.Create();
		}

		#endregion DeleteCommand command

		#region PrintCommand command

		private ViewModelCommand _PrintCommand;

		public ViewModelCommand PrintCommand
		{
			get
			{
				if (this._PrintCommand == null)
				{
					this._PrintCommand = new ViewModelCommand(Print, CanPrint);
				}
				return this._PrintCommand;
			}
		}

		public bool CanPrint()
		{
			if (this.IsWorking == true) return false;
			if (this.DataPresenter == null) return false;
			// Printing needs at least one row still visible through the grid filter.
			return DataPresenterHelper.GetFilteredInItems<DriverArea>(this.DataPresenter).Any();
		}

		public async void Print()
		{
			Mouse.OverrideCursor = Cursors.Wait;
			IsWorking = true;
			// The work goes to a pool thread and straight back to the UI thread at Send priority,
			// so the report and the modal preview are built on the UI thread. The await resumes
			// only after the preview closes, and then IsWorking and the cursor are reset.
			await Task.Run(() =>
			{
				System.Windows.Application.Current.Dispatcher.Invoke(() =>
				{
					var report = new Report();
					// Mosaic splits content wider than a page across extra pages, and users may
					// choose a page range.
					report.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic;
					// Thickness values are left, top, right and bottom, in device-independent
					// units.
					report.ReportSettings.Margin = new Thickness(24, 30, 24, 20);
					report.ReportSettings.PageOrientation = PageOrientation.Portrait;
					report.ReportSettings.UserPageRangeEnabled = true;

					var xrGrid = new EmbeddedVisualReportSection(DataPresenter);
					report.Sections.Add(xrGrid);

					var WindowPreview = new PreviewWindow(Title);

					// The as cast gives null if the resource is missing or is not a DataTemplate.
					report.PageFooterTemplate = Application.Current.Resources["FooterTemplate"] as DataTemplate;
					WindowPreview.Preview.GeneratePreview(report, isUpdateReportSection: false, resetToFirstPage: true);
					WindowPreview.ShowDialog();
				}, System.Windows.Threading.DispatcherPriority.Send);
			});
			IsWorking = false;
			Mouse.OverrideCursor = null;
		}

		#endregion PrintCommand command

		#region Initialize command

		public void Initialize()
		{
			// Clears both selections, which disables Add and resets IsExists on the next CanAdd
			// query.
			this.Driver = null;
			this.DeliveryArea = null;
		}

		#endregion Initialize command

		#region RaiseCanExecuteChanged command

		public override void RaiseCanExecuteChanged()
		{
			// Fans one refresh out to all five commands; the item listeners and the check commands
			// call it after changes.
			base.RaiseCanExecuteChanged();
			this.AddCommand.RaiseCanExecuteChanged();
			this.AllCheckCommand.RaiseCanExecuteChanged();
			this.AllUncheckCommand.RaiseCanExecuteChanged();
			this.DeleteCommand.RaiseCanExecuteChanged();
			this.PrintCommand.RaiseCanExecuteChanged();
		}

		#endregion RaiseCanExecuteChanged command

		#region SetTitle command

		protected override void SetTitle()
		{
			if (this._OperatorInfo != null)
			{
				// Runs only when an operator is set; the title joins the division and operator
				// names.
				this.Title = "ドライバー配送エリア指定 - [" + this._OperatorInfo.DivisionName + " - " + this._OperatorInfo.OperatorName + "]";
			}
		}

		#endregion SetTitle command

		#endregion Function
	}
}
