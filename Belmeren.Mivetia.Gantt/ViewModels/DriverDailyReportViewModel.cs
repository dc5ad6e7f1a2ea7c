/*
 * Shows driver daily rows in a grid, filled at construction with one row per day for 30 days of a
 * fixed month. Each row is watched, so a change to its OperationId marks it as modified. Fetch
 * lets the user pick a single CSV file and parses it with RestraintTimes.Create. Print previews
 * the grid through the same report path as the area view model, and Add and Update are enabled
 * whenever IsWorking is false.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using System.Windows.Threading;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.Reporting;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Livet.Messaging.IO;
using Microsoft.Win32;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Gantt.Models;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using MySql.Data.MySqlClient;

namespace Belmeren.Mivetia.Gantt.ViewModels
{
	public sealed class DriverDailyReportViewModel : BaseViewModel
	{
		#region Field

		private ObservableCollection<DriverDaily> _Dailies;

		private DriverDaily _SelctedDaily;

		#endregion Field

		#region Constructor

		public DriverDailyReportViewModel()
		{
			// Rows exist as soon as the view model is created, before OperatorInfo is set.
			this.SetDailes();
		}

		#endregion Constructor

		#region Propperty

		public ObservableCollection<DriverDaily> Dailies
		{
			get { return this._Dailies; }
			set
			{
				// Replacing the list raises PropertyChanged but attaches no listeners; only
				// SetDailes wires them.
				if (this._Dailies == value) return;
				this._Dailies = value;
				this.RaisePropertyChanged();
			}
		}

		public DriverDaily SelctedDaily
		{
			get { return this._SelctedDaily; }
			set
			{
				if (this._SelctedDaily == value) return;
				this._SelctedDaily = value;
				this.RaisePropertyChanged();
			}
		}

		#endregion Propperty

		#region Function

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
			return this.IsWorking == false;
		}

		public void Add()
		{
		}

		#endregion AddCommand command

		#region FetchCommand command

		private ViewModelCommand _FetchCommand;

		public ViewModelCommand FetchCommand
		{
			get
			{
				if (this._FetchCommand == null)
				{
					// Created without a CanExecute method, so Fetch stays enabled even while
					// IsWorking is true.
					this._FetchCommand = new ViewModelCommand(Fetch);
				}
				return this._FetchCommand;
			}
		}

		public void Fetch()
		{
			// IsWorking stays true through the dialog and the parse, and the finally block resets
			// it even when parsing throws.
			this.IsWorking = true;
			try
			{
				// CSVファイル選択ダイアログ
				var openFileDialog = new OpenFileDialog
				{
					Title = "CSVファイルの選択",
					Filter = "CSVファイル|*.csv",
					Multiselect = false
				};
				// ShowDialog returns a nullable bool, and only an explicit true, meaning a file
				// was chosen and confirmed, leads to reading the file.
				if (openFileDialog.ShowDialog() == true)
				{
					var restras = RestraintTimes.Create(openFileDialog.FileName);
					restras.Any();
				}
			}
			finally
			{
				this.IsWorking = false;
			}
		}

		#endregion FetchCommand command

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
			return this.IsWorking == false;
		}

		public async void Print()
		{
			Mouse.OverrideCursor = Cursors.Wait;
			IsWorking = true;
			// Same UI-thread round trip as in the area view model: the preview runs modally at
			// Send priority, and the await ends when it closes.
			await Task.Run(() =>
			{
				System.Windows.Application.Current.Dispatcher.Invoke(() =>
				{
					var report = new Report();
					report.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic;
					// The margins are 18 on the left, top and right and 24 at the bottom.
					report.ReportSettings.Margin = new Thickness(18, 18, 18, 24);
					report.ReportSettings.PageOrientation = PageOrientation.Portrait;

					var xrGrid = new EmbeddedVisualReportSection(DataPresenter);
					report.Sections.Add(xrGrid);

					var WindowPreview = new PreviewWindow(Title);

					// The explicit cast throws if the resource exists but is not a DataTemplate; a
					// missing key gives null.
					report.PageFooterTemplate = (DataTemplate)Application.Current.Resources["FooterTemplate"];
					WindowPreview.Preview.GeneratePreview(report, isUpdateReportSection: false, resetToFirstPage: true);
					WindowPreview.ShowDialog();
				}, System.Windows.Threading.DispatcherPriority.Send);
			});
			IsWorking = false;
			Mouse.OverrideCursor = null;
		}

		#endregion PrintCommand command

		#region UpdateCommand command

		private ViewModelCommand _UpdateCommand;

		public ViewModelCommand UpdateCommand
		{
			get
			{
				if (this._UpdateCommand == null)
				{
					this._UpdateCommand = new ViewModelCommand(Update, CanUpdate);
				}
				return this._UpdateCommand;
			}
		}

		public bool CanUpdate()
		{
			return this.IsWorking == false;
		}

		public void Update()
		{
		}

		#endregion UpdateCommand command

		#region Initialize command

		public void Initialize()
		{
		}

		#endregion Initialize command

		#region RaiseCanExecuteChanged command

		public override void RaiseCanExecuteChanged()
		{
			// Only Add and Update are re-queried here; their CanExecute depends on IsWorking
			// alone.
			base.RaiseCanExecuteChanged();
			this.AddCommand.RaiseCanExecuteChanged();
			this.UpdateCommand.RaiseCanExecuteChanged();
		}

		#endregion RaiseCanExecuteChanged command

		#region SetTitle command

		protected override void SetTitle()
		{
			if (this._OperatorInfo != null)
			{
				// The title joins the division and operator names once OperatorInfo is set.
				this.Title = "ドライバー日報 - [" + this._OperatorInfo.DivisionName + " - " + this._OperatorInfo.OperatorName + "]";
			}
		}

		#endregion SetTitle command

		#region Function

		#region SetDailes

		private void SetDailes()
		{
			this.Dailies = new ObservableCollection<DriverDaily>();

			// Builds 30 rows, and the row at index n gets day n + 1, so index 0 is the 1st and
			// index 29 is the 30th.
			for (int days = 0; days < 30; days++)
			{
				var dialy = new DriverDaily
				{
					CarNumber = "8888",
					Date = new DateTime(2018, 4, days + 1),
					DriverName = "山田 太郎",
				};
				// Each iteration declares its own dialy, so each lambda flags the row it was made
				// for. Only OperationId changes set IsModified; changes to other properties are
				// ignored.
				var listner = new PropertyChangedWeakEventListener(dialy, (sender, e) =>
				{
					if (e.PropertyName == nameof(DriverDaily.OperationId))
					{
						dialy.IsModified = true;
					}
				});
				// Holding the listener in CompositeDisposable keeps it alive until that collection
				// is cleared or disposed.
				this.CompositeDisposable.Add(listner);

				this.Dailies.Add(dialy);
			}
		}

		#endregion SetDailes

		#endregion Function

		#endregion Function
	}
}
