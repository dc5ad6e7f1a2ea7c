/*
 * Code-behind for a WPF window that shows each driver's deliveries across seven day columns in a
 * grid, next to a list of unassigned deliveries, and lets the user move whole orders by drag and
 * drop. A left-button press in any ListBox records the pressed container, the press point and
 * every item of the same order. Moving the mouse with the button down then starts DoDragDrop and
 * shows ghost adorners, which QueryContinueDrag keeps beside the cursor. A drop on a driver's day
 * cell goes to ListBox_Drop and a drop on the unassigned list goes to listDeliveries_Drop; both
 * expand the payload to the whole order, check it, then remove and re-add or insert into
 * ObservableCollections, using the IsMoved flag across passes and clearing it in finally.
 * Filtering runs through a CollectionViewSource filter for drivers and a view filter for the
 * unassigned list, and event subscriptions are weak listeners held in _compositeDisposable until
 * Dispose.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using GrapeCity.Windows.InputMan;
using Infragistics.Controls.Editors;
using Infragistics.Controls.Grids;
using Livet;
using Livet.EventListeners.WeakEvents;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Gantt.Models;
using Belmeren.Mivetia.Gantt.ViewModels;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Presentation;
using System.Linq;
using System.Windows.Threading;
using System.Collections.ObjectModel;
using Belmeren.Tools.Win32;
using Driver = Belmeren.Mivetia.Gantt.Models.Driver;

namespace Belmeren.Mivetia.Gantt.Views
{
	/// <summary>
	/// DeliveryWeekGanttWindow.xaml の相互作用ロジック
	/// </summary>
	public sealed partial class DeliveryWeekGanttWindow : BaseWindow
	{
		/// <summary>
		/// One ghost adorner per dragged item that has a ContentPresenter. The list exists only
		/// while DoDragDrop runs, and its being non-null keeps PreviewMouseMove from starting a
		/// second drag.
		/// </summary>
		private List<DragAdorner> _dragGhosts;
		/// <summary>
		/// Container pressed last; the drop handlers compare the hit item with its Content so that
		/// dropping an item onto itself changes nothing.
		/// </summary>
		private ListBoxItem _dragItem;
		/// <summary>
		/// Items of the pressed item's order, each with its ghost offset; this list is the drag
		/// payload.
		/// </summary>
		private List<DragItem> _dragItems;
		/// <summary>
		/// Until this is set, the driver filter leaves FilterEventArgs.Accepted at its default of
		/// true, so every driver shows.
		/// </summary>
		private bool _IsRendered = false;
		/// <summary>
		/// ListBox where the press happened; it owns the ghosts and gives the origin that the ghost
		/// offsets are measured from.
		/// </summary>
		private ListBox _lb;
		/// <summary>
		/// Press point relative to the pressed item; the 12-pixel threshold for starting a drag and
		/// for accepting a drop is measured from it.
		/// </summary>
		private Point _position;
		private DeliveryWeekGanttViewModel _viewModel;
		private bool disposedValue;

		public DeliveryWeekGanttWindow()
        {
            this.InitializeComponent();

			// The view model must be the DataContext once InitializeComponent returns, or the next
			// line throws; AddListeners also needs it for its property listener.
			_viewModel = this.DataContext as DeliveryWeekGanttViewModel;
			_viewModel.Selector = this.gridMain;

			AddListeners();

			this.columnDeliveries.Width = new GridLength(256);
		}

		/// <summary>
		/// Closes the window before releasing anything, and the second and later calls do nothing
		/// because disposedValue is set at the end.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (!disposedValue)
			{
				Close();
				if (disposing)
				{
					if (_compositeDisposable != null)
					{
						_compositeDisposable.Clear();
						_compositeDisposable.Dispose();
						_compositeDisposable = null;
					}
					if (this._dragGhosts != null)
					{
						this._dragGhosts.Clear();
						this._dragGhosts = null;
					}
					if (this._dragItems != null)
					{
						this._dragItems.Clear();
						this._dragItem = null;
					}
					_viewModel = null;
					_lb = null;
				}
			}
			disposedValue = true;
		}

		#region events
		/// <summary>
		/// Passes straight through to the view model, and the setter leaves it untouched when the
		/// same reference is assigned.
		/// </summary>
		public override OperatorInfo OperatorInfo 
		{
			get 
			{
				return _viewModel.OperatorInfo;
			}
			set
			{
				if (value == _viewModel.OperatorInfo) return;
				_viewModel.OperatorInfo = value;
			}
		}

		protected override void OnContentRendered(EventArgs e)
		{
			base.OnContentRendered(e);
			// Set before RefreshViewSource so that this refresh is the first one where the driver
			// filter really applies its rules.
			_IsRendered = true;

			_viewModel?.RefreshViewSource();

			SetWeekly();

			Application.Current.Dispatcher.Invoke(new Action(() => {}), DispatcherPriority.Send);

			// Finds the DatePicker's inner text box by its template part name and turns the IME
			// off, so keys arrive as plain key codes for the filter below.
			var target = UIChildFinder.FindChild(this.datePicker, typeof(System.Windows.Controls.Primitives.DatePickerTextBox), "PART_TextBox");
			if (target != null)
			{
				InputMethod.SetIsInputMethodEnabled(target, false);

				TextBox tb = (TextBox)target;
				// The key listener lives in _compositeDisposable, so Dispose detaches it together
				// with the other listeners.
				_compositeDisposable.Add(
					new LivetWeakEventListener<KeyEventHandler, KeyEventArgs>(
						h => new KeyEventHandler(h),
						h => tb.KeyDown += h,
						h => tb.KeyDown -= h,
						(sender, args) =>
						{
							var key = args.Key;
							// 数字と編集キー以外はキャンセル
							if ((key >= System.Windows.Input.Key.D0 && key <= System.Windows.Input.Key.D9)
							|| (key >= System.Windows.Input.Key.NumPad0 && key <= System.Windows.Input.Key.NumPad9)
							|| key == System.Windows.Input.Key.Back
							|| key == System.Windows.Input.Key.Delete
							|| key == System.Windows.Input.Key.Left
							|| key == System.Windows.Input.Key.Right
							|| key == System.Windows.Input.Key.Tab
							|| key == System.Windows.Input.Key.Divide
							|| key == System.Windows.Input.Key.RightShift
							|| key == System.Windows.Input.Key.LeftShift)
							{
							}
							else
							{
								args.Handled = true;
							}
						}
					)
				);
			}
		}

		/// <summary>
		/// Wired to both Checked and Unchecked; SetWeekly reads the view model's IsShowOneweek
		/// rather than the checkbox.
		/// </summary>
		private void CheckBox_Checked(object sender, RoutedEventArgs e)
		{
			this.SetWeekly();
		}

		/// <summary>
		/// Filters the driver rows. A driver must be in a checked group, then pass the attendance
		/// flag that matches it, then the exclusive flag that matches it. Each test returns on
		/// rejection, so Accepted stays true only if all of them pass. Example: a driver who
		/// attends and is not exclusive, in a checked group, with IsShowAttend true and
		/// IsShowSubcontract false, is rejected at the last test. Items that are not Driver keep
		/// their default.
		/// </summary>
		private void CollectionViewSource_Filter(object sender, FilterEventArgs e)
		{
			if (!_IsRendered)
			{
				return;
			}
			if (_viewModel == null)
			{
				return;
			}
			if ( _viewModel.DriverGroups == null)
			{
				return;
			}

			var item = e.Item;

			var driver = item as Driver;
			if (driver != null)
			{
				// グループ
				e.Accepted = _viewModel.DriverGroups.Any(g => g.IsChecked && g.GroupId == driver.GroupId);
				if (!e.Accepted) return;
				
				// 出勤
				if (driver.IsAttend)
				{
					e.Accepted = _viewModel.IsShowAttend;
					if (!e.Accepted) return;
				}
				// 未出勤
				if (!driver.IsAttend)
				{
					e.Accepted = _viewModel.IsShowNotAttend;
					if (!e.Accepted) return;
				}
				// 独占
				if (driver.IsExclusive)
				{
					e.Accepted = _viewModel.IsShowExclusive;
					if (!e.Accepted) return;
				}
				// 相乗
				if (!driver.IsExclusive)
				{
					e.Accepted = _viewModel.IsShowSubcontract;
					if (!e.Accepted) return;
				}
			}
		}

		/// <summary>
		/// Runs after the group combo closes, since checking groups changes which drivers pass the
		/// filter, and command availability is re-evaluated.
		/// </summary>
		private void ComboEditor_DropDownClosed(object sender, EventArgs e)
		{
			_viewModel?.RefreshViewSource();
			_viewModel?.RaiseCanExecuteChanged();
		}

		private void ComboBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
		{
			_viewModel?.RefreshViewSource();
		}

		/// <summary>
		/// Pins the WrapPanel to the ScrollViewer's visible width so items wrap instead of growing
		/// sideways; both must exist in the list's template.
		/// </summary>
		private void listDeliveries_SizeChanged(object sender, SizeChangedEventArgs e)
		{
			var scroll = (FrameworkElement)UIChildFinder.FindChild(this.listDeliveries, typeof(ScrollViewer));
			var panel = (FrameworkElement)UIChildFinder.FindChild(this.listDeliveries, typeof(WrapPanel));
			panel.Width = scroll.ActualWidth;
		}

		/// <summary>
		/// Shared by the date and prefecture combos; it rebuilds the unassigned-list filter from
		/// the current view model values.
		/// </summary>
		private void FilterDate_SelectionChanged(object sender, SelectionChangedEventArgs e)
		{
			FilterData();
		}

		private void Border_ContextMenuOpening(object sender, System.Windows.Controls.ContextMenuEventArgs e)
		{
			// Calls SetInfo on the bound delivery before its context menu appears.
			var d = (sender as FrameworkElement).DataContext as Delivery;
			d.SetInfo();
		}

		private void MenuAccountNote_Click(object sender, RoutedEventArgs e)
		{
			// The menu lives outside the item's visual tree, so the delivery comes from the
			// nearest ancestor named ItemsPresenter and its DataContext.
			var item = UIChildFinder.FindParent(sender as UIElement, "ItemsPresenter") as ItemsPresenter;
			if (item != null)
			{
				var d = item.DataContext as Delivery;
				MessageBox.Show(this, d.AccountNote);
			}
		}

		private void MenuCustomerNote_Click(object sender, RoutedEventArgs e)
		{
			var item = UIChildFinder.FindParent(sender as UIElement, "ItemsPresenter") as ItemsPresenter;
			if (item != null)
			{
				var d = item.DataContext as Delivery;
				MessageBox.Show(this, d.CustomerNote);
			}
		}
		
		/// <summary>
		/// IsWorking blocks re-entry while a dialog is open. Charter orders open CharterOrderForm
		/// with the order found by OrderId, and other orders open OrderEditForm. Search reloads
		/// after the dialog closes. The finally restores the cursor and the flag even on the early
		/// return for a null delivery.
		/// </summary>
		private void MenuEdit_Click(object sender, RoutedEventArgs e)
		{
			if (this._viewModel.IsWorking)
			{
				return;
			}
			var item = UIChildFinder.FindParent(sender as UIElement, "ItemsPresenter") as ItemsPresenter;
			if (item != null)
			{
				this._viewModel.IsWorking = true;
				Mouse.OverrideCursor = Cursors.Wait;
				try 
				{
					var d = item.DataContext as Delivery;
					if (d == null) return;
					if (d.DeliverType == DeliverType.Charter)
					{
						using (var frm = new CharterOrderForm())
						{
							var order = new OrderSearcher() {OrderId = d.OrderId}.GetCollection().FirstOrDefault();
							frm.Current = order;
							frm.OperatorInfo = this.OperatorInfo;
							frm.ShowDialog();
						}
					}
					else
					{
						using (var frm = new OrderEditForm(d.OrderId, OperatorInfo))
						{
							frm.ShowDialog();
						}
					}
					// 検索
					_viewModel.Search();
				}
				finally 
				{
					Mouse.OverrideCursor = null;
					_viewModel.IsWorking = false;
				}
			}
		}

		private void MenuOrderNote_Click(object sender, RoutedEventArgs e)
		{
			var item = UIChildFinder.FindParent(sender as UIElement, "ItemsPresenter") as ItemsPresenter;
			if (item != null)
			{
				var d = item.DataContext as Delivery;
				MessageBox.Show(this, d.OrderNote);
			}
		}

		private void ListBox_DragOver(object sender, DragEventArgs e)
		{
			// Only the List<DragItem> payload built by this window is accepted as a move; any
			// other data leaves the effects as WPF set them.
			if (!e.Data.GetDataPresent(typeof(List<DragItem>)))
			{
				return;
			}
			e.Effects = DragDropEffects.Move;
        }

		private void ListBox_Drop(object sender, DragEventArgs e)
		{
            // A drop within 12 pixels of the stored press point on both axes counts as a click and
            // is ignored.
            if (!this.CheckDistance(_position, e.GetPosition(sender as IInputElement), 12))
            {
                return;
            }

			if (this._viewModel.Driver == null)
			{
				return;
			}

            var d = e.Data.GetData(typeof(List<DragItem>)) as List<DragItem>;
            if (d == null)
            {
                return;
            }

			var hw = WindowHelper.GetCurrentWindowHandle();
			// contents is the whole order, not only the dragged items; see GetContents.
			var contents = GetContents(d);

			// 稼働中チェック
            if (contents.Any(x => x.IsActive))
            {
                Belmeren.Tools.Win32.NativeMethods.SHMessageBoxCheck(
					hw, 
					"稼働中の配送がある伝票は移動できません。",
					"配送管理",
					(uint)Belmeren.Tools.Win32.NativeMethods.MB_SuType.MB_OK,
					0,
					"Belmeren.Mivetia.Gantt.DeliveryNewGanttWindow.ListBox_Drop");
                return;
            }

            // 完了チェック
            if (contents.Any(x => x.IsClosed))
            {
                Belmeren.Tools.Win32.NativeMethods.SHMessageBoxCheck(
					hw, 
					"完了した配送がある伝票は移動できません。",
					"配送管理",
					(uint)Belmeren.Tools.Win32.NativeMethods.MB_SuType.MB_OK,
					0,
					"Belmeren.Mivetia.Gantt.DeliveryNewGanttWindow.ListBox_Drop");
                return;
            }

			var lb = sender as ListBox;
			if (lb == null)
			{
				return;
			}

			// 日付チェック
			if (!this.CheckDate(contents, lb))
			{
				var date = (DateTime)lb.Tag;
				contents.ForEach(c => 
				{
					var s = c.Schedule;
					if (!s.Date.Equals(date.Date))
					{
						var txt = c.DeliverType == DeliverType.Collect ? "引取" : "配達";
						if (Belmeren.Tools.Win32.NativeMethods.SHMessageBoxCheck(
							hw, 
							$"{txt}予定日時 {c.Schedule}\n{c.Name}\n{c.Address}\n----------------------------\n{txt}の日付が異なります。変更しますか?",
							"配送管理",
							(uint)Belmeren.Tools.Win32.NativeMethods.MB_SuType.MB_YESNO,
							0,
							"Belmeren.Mivetia.Gantt.DeliveryNewGanttWindow.ListBox_Drop") != (int)Belmeren.Tools.Win32.NativeMethods.MB_Result.IDNO)
						{
							c.Schedule = new DateTime(date.Year, date.Month, date.Day, s.Hour, s.Minute, 0);
                        }
					}
				});
				if (!this.CheckDate(contents, lb)) return;
			}

			try
			{
				// The driver comes from the DataContext of the row's CellsPanel ancestor. The
				// seven header dates map to that driver's seven day collections, so the header
				// dates must differ or Add throws.
				var par = UIChildFinder.FindParent(lb, "CellsPanel");
				if (par is FrameworkElement)
				{
					var driver = ((FrameworkElement)par).DataContext as Driver;
					if (driver != null)
					{
						var dict = new Dictionary<DateTime, ObservableCollection<Delivery>>();
						dict.Add(this._viewModel.PreviewHeader, driver.PreviewDeliveries);
						dict.Add(this._viewModel.TargetHeader, driver.Deliveries);
						dict.Add(this._viewModel.NextHeader, driver.NextDeliveries);
						dict.Add(this._viewModel.Next2Header, driver.Next2Deliveries);
						dict.Add(this._viewModel.Next3Header, driver.Next3Deliveries);
						dict.Add(this._viewModel.Next4Header, driver.Next4Deliveries);
						dict.Add(this._viewModel.Next5Header, driver.Next5Deliveries);

						// Each day is handled in turn. Contents scheduled for that day are removed
						// from their current list and then added or inserted, and IsMoved keeps a
						// delivery from being handled again on a later day.
						foreach (var item in dict)
						{
							var date = item.Key;
							var deliveries = item.Value;
							if (deliveries != null)
							{
								if (deliveries.Count() == 0)
								{
									// 削除
									this.RemoveDelivery(contents, date);
									// 追加
									this.AddDelivery(contents, deliveries, date, driver);
								}
								else
								{
									int index = -1;
									for (int i = 0; i < deliveries.Count; i++)
									{
										var lbi = lb.ItemContainerGenerator.ContainerFromIndex(i) as ListBoxItem;
										if (lbi != null && this.ContainPointOnTarget(lbi, e.GetPosition(lbi)))
										{
											index = i;
											break;
										}
									}
									// すでに追加されている場合は並び変えが起こる
									if (index != -1 && index < deliveries.Count)
									{
										// When the hit item is the pressed item itself, this day's
										// collection is left as it is.
										if(deliveries[index] != this._dragItem.Content) 
										{
											// Dragged deliveries before the target in this list are
											// removed first, so the index goes back to just after
											// the target.
											var before = deliveries.Take(index).Count(c => contents.Contains(c));
											// Example: the list is [A,X,Y,B] and X and Y are
											// dropped on B at index 3. before is 2, so index
											// becomes 2, and after removal [A,B] the insert gives
											// [A,B,X,Y].
											if (before > 0) index -= before - 1;
											// 削除
											this.RemoveDelivery(contents, date);
											// 挿入
											this.InsertDelivery(contents, deliveries, index, date);
										}
									}
									else
									{
										// 削除
										this.RemoveDelivery(contents, date);
										// 追加
										this.AddDelivery(contents, deliveries, date, driver);
									}
								}
							}
						}
					}
				}
			}
			finally
			{
				// IsMoved is only meaningful within one drop, so it is cleared here for the next
				// drop even if a step above threw.
				foreach (var c in contents)
				{
					c.IsMoved = false;
				}

				this._viewModel.AcceptCommand.RaiseCanExecuteChanged();
			}
		}

		/// <summary>
		/// The dragged set is widened to the whole order. A DragItem whose container was not
		/// generated has a null Item and is dropped here. First() throws on an empty result. The
		/// first delivery's DriverId picks the driver, and 0 (the unassigned list) adds nothing
		/// more. Otherwise the driver's seven day collections are searched for the rest of the
		/// order without duplicates. The result is sorted by OrderNo.
		/// </summary>
		private List<Delivery> GetContents(List<DragItem> items)
		{
			// 選択
			var ret = items.Where(item => item.Item != null).Select(item => item.Item.Content as Delivery).ToList();

			// 同じ伝票
			var dId = ret.First().DriverId;
			var oId = ret.First().OrderId;

			if (dId != 0)
			{
				List<Delivery> d;
				var driver = this._viewModel.Drivers.First(x => x.Id == dId);

				d = driver.PreviewDeliveries.Where(x => x.OrderId == oId && !ret.Contains(x)).ToList();
				if (d.Any()) ret.AddRange(d);

				d = driver.Deliveries.Where(x => x.OrderId == oId && !ret.Contains(x)).ToList();
				if (d.Any()) ret.AddRange(d);

				d = driver.NextDeliveries.Where(x => x.OrderId == oId && !ret.Contains(x)).ToList();
				if (d.Any()) ret.AddRange(d);

				d = driver.Next2Deliveries.Where(x => x.OrderId == oId && !ret.Contains(x)).ToList();
				if (d.Any()) ret.AddRange(d);

				d = driver.Next3Deliveries.Where(x => x.OrderId == oId && !ret.Contains(x)).ToList();
				if (d.Any()) ret.AddRange(d);

				d = driver.Next4Deliveries.Where(x => x.OrderId == oId && !ret.Contains(x)).ToList();
				if (d.Any()) ret.AddRange(d);

				d = driver.Next5Deliveries.Where(x => x.OrderId == oId && !ret.Contains(x)).ToList();
				if (d.Any()) ret.AddRange(d);
			}

			// ソート
			ret = ret.OrderBy(content => content.OrderNo).ToList();
			return ret;
		}

		/// <summary>
		/// Drop onto the unassigned list. The checks are the same as for a cell but there is no
		/// date test, and ItemsSource must be an ObservableCollection&lt;Delivery&gt;.
		/// </summary>
		private void listDeliveries_Drop(object sender, DragEventArgs e)
		{
			if (!this.CheckDistance(_position, e.GetPosition(sender as IInputElement), 12))
            {
                return;
            }

			if (this._viewModel.Driver == null)
			{
				return;
			}

            var d = e.Data.GetData(typeof(List<DragItem>)) as List<DragItem>;
            if (d == null)
            {
                return;
            }

			var hw = WindowHelper.GetCurrentWindowHandle();
			var contents = GetContents(d);

			// 稼働中チェック
            if (contents.Any(x => x.IsActive))
            {
                Belmeren.Tools.Win32.NativeMethods.SHMessageBoxCheck(
					hw, 
					"稼働中の配送がある伝票は移動できません。",
					"配送管理",
					(uint)Belmeren.Tools.Win32.NativeMethods.MB_SuType.MB_OK,
					0,
					"Belmeren.Mivetia.Gantt.DeliveryNewGanttWindow.ListBox_Drop");
                return;
            }

            // 完了チェック
            if (contents.Any(x => x.IsClosed))
            {
                Belmeren.Tools.Win32.NativeMethods.SHMessageBoxCheck(
					hw, 
					"完了した配送がある伝票は移動できません。",
					"配送管理",
					(uint)Belmeren.Tools.Win32.NativeMethods.MB_SuType.MB_OK,
					0,
					"Belmeren.Mivetia.Gantt.DeliveryNewGanttWindow.ListBox_Drop");
                return;
            }

			var lb = sender as ListBox;
			if (lb == null)
			{
				return;
			}

			try
			{
				var dlvs = lb.ItemsSource as ObservableCollection<Delivery>;
				if (dlvs.Count == 0)
				{
					// 削除
					this.RemoveDelivery(contents);
					// 追加
					this.AddDelivery(contents, dlvs);
				}
				else
				{
					int index = -1;
					for (int i = 0; i < dlvs.Count; i++)
					{
						var lbi = lb.ItemContainerGenerator.ContainerFromIndex(i) as ListBoxItem;
						if (lbi != null && this.ContainPointOnTarget(lbi, e.GetPosition(lbi)))
						{
							index = i;
							break;
						}
					}
					if (index != -1 && index < dlvs.Count)
					{
						// Same self-drop test and index adjustment as in the cell drop, without
						// splitting by day.
						if(dlvs[index] != this._dragItem.Content) 
						{
							// Dragged deliveries before the target in this list are removed
							// first, so the index goes back to just after the target.
							var before = dlvs.Take(index).Count(c => contents.Contains(c));
							if (before > 0) index -= before - 1;
							// 削除
							this.RemoveDelivery(contents);
							// 挿入
							this.InsertDelivery(contents, dlvs, index);
						}
					}
					else
					{
						// 削除
						this.RemoveDelivery(contents);
						// 追加
						this.AddDelivery(contents, dlvs);
					}
				}
			}
			finally
			{
				foreach (var c in contents)
				{
					c.IsMoved = false;
				}

				this._viewModel.AcceptCommand.RaiseCanExecuteChanged();
			}
		}

		private void ListBox_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
		{
			this.SetSelectedItem(sender as DependencyObject);

			// Remembered so the ghosts and their offsets use the list where the drag began.
			this._lb = sender as ListBox;

			if (this._lb != null && this._lb.SelectedItem != null)
			{
				this._dragItem = this._lb.ItemContainerGenerator.ContainerFromItem(this._lb.SelectedItem) as ListBoxItem;
				// These handlers are detached in the finally of listBoxItem_PreviewMouseMove once
				// a drag has run.
				this._dragItem.PreviewMouseMove += listBoxItem_PreviewMouseMove;
				this._dragItem.QueryContinueDrag += listBoxItem_QueryContinueDrag;
				this._position = e.GetPosition(this._dragItem);
				// The scope for finding items of the same order: the Grid ancestor for the
				// unassigned list, the CellsPanel (one driver row) otherwise.
				var name = this._lb.Name == "listDeliveries" ? "Grid": "CellsPanel";
				this._dragItems = this.GetSameOrderItems(this._dragItem, name);
				var index = this._dragItems.FindIndex(d => Equals(d.Item, this._dragItem));
				var height = this._dragItem.ActualHeight;
				var width = this._dragItem.ActualWidth;
				for (int i = 0; i < this._dragItems.Count; i++)
				{
					var position = e.GetPosition(this._dragItems[i].Item);
					if (position.Y != this._position.Y)
					{
						// Offsets step by the pressed item's size per position away from it.
						// Example: pressed index 1, height 30, press at Y 10; item 2 gets Y
						// 10-30*(2-1) = -20.
						position.Y = this._position.Y - height * (i - index);
					}
					if (position.X != this._position.X)
					{
						position.X = this._position.X - width * (i - index);
					}
					this._dragItems[i].Position = position;
				}
			}
		}

		private void listBoxItem_PreviewMouseMove(object sender, MouseEventArgs e)
		{
			if (e.LeftButton != MouseButtonState.Pressed)
            {
                return;
            }

			var item = sender as ListBoxItem;
			var list = item?.Parent as ListBox;
			if (list != null)
			{
				list.Focus();
			}

			// A drag starts only when none is running, the mouse is over the pressed container,
			// and the pointer has moved 12 pixels on either axis.
			if (this._dragGhosts == null && this._dragItem == item)
			{
				var position = e.GetPosition(item);

				if (!this.CheckDistance(position, this._position, 12))
				{
					return;
				}

				AdornerLayer layer = null;
                                
				try
				{
					layer = AdornerLayer.GetAdornerLayer(this.gridMain);
					this._dragGhosts = new List<DragAdorner>();
					foreach (var x in _dragItems)
					{
						var content = UIChildFinder.FindChild(x.Item, typeof(ContentPresenter)) as ContentPresenter;
						if (content != null)
						{
							var ghost = new DragAdorner(this._lb, content, 0.5, x.Position);
							this._dragGhosts.Add(ghost);
							layer.Add(ghost);
						}
					}
					// DoDragDrop blocks until a drop or cancel, and the drop handlers run inside
					// it, so _dragItem is still set when they read it.
					DragDrop.DoDragDrop(item, this._dragItems, DragDropEffects.Move);
				}
				finally
				{
					// Ghosts are removed and the item handlers detached even if a drop handler
					// threw, which leaves the window ready for the next press.
					if (layer != null)
					{
						foreach (var ghost in this._dragGhosts)
						{
							layer.Remove(ghost);
						}
					}
					this._dragGhosts.Clear();
					this._dragGhosts = null;
					this._dragItem.PreviewMouseMove -= listBoxItem_PreviewMouseMove;
					this._dragItem.QueryContinueDrag -= listBoxItem_QueryContinueDrag;
					this._dragItem = null;
				}
			}
		}

		private void listBoxItem_QueryContinueDrag(object sender, QueryContinueDragEventArgs e)
		{
			// Raised repeatedly during the drag; the cursor point, taken in this window's
			// coordinates, is made relative to the origin of the source list so the ghosts follow
			// the pointer.
			if (this._dragGhosts != null && this._dragGhosts.Any())
			{
				var p = CursorInfo.GetNowPosition(this);
				var o = this.PointFromScreen(this._lb.PointToScreen(new Point(0, 0)));
				foreach (var ghost in this._dragGhosts)
				{
					ghost.LeftOffset = p.X - o.X;
					ghost.TopOffset = p.Y - o.Y;
				}
			}
		}

		#endregion

		#region privates

		protected override void AddListeners()
		{
			base.AddListeners();

			// Every subscription is a weak listener held here, so the controls do not keep the
			// window alive and Dispose can detach them all at once.
			this._compositeDisposable = new LivetCompositeDisposable();

			this._compositeDisposable.Add(
				new LivetWeakEventListener<RoutedEventHandler, RoutedEventArgs>(
					h => new RoutedEventHandler(h),
					h => checkWeekly.Checked += h,
					h => checkWeekly.Checked -= h,
					CheckBox_Checked
				)
			);

			this._compositeDisposable.Add(
				new LivetWeakEventListener<RoutedEventHandler, RoutedEventArgs>(
					h => new RoutedEventHandler(h),
					h => checkWeekly.Unchecked += h,
					h => checkWeekly.Unchecked -= h,
					CheckBox_Checked
				)
			);

			this._compositeDisposable.Add(
				new LivetWeakEventListener<SelectionChangedEventHandler, SelectionChangedEventArgs>(
					h => new SelectionChangedEventHandler(h),
					h => this.comboDriverSort.SelectionChanged += h,
					h => this.comboDriverSort.SelectionChanged -= h,
					ComboBox_SelectionChanged
				)
			);

			this._compositeDisposable.Add(
				new LivetWeakEventListener<EventHandler, EventArgs>(
					h => new EventHandler(h),
					h => this.comboDriverGroup.DropDownClosed += h,
					h => this.comboDriverGroup.DropDownClosed -= h,
					ComboEditor_DropDownClosed
				)
			);

			this._compositeDisposable.Add(
				new LivetWeakEventListener<SelectionChangedEventHandler, SelectionChangedEventArgs>(
					h => new SelectionChangedEventHandler(h),
					h => this.comboFilterDate.SelectionChanged += h,
					h => this.comboFilterDate.SelectionChanged -= h,
					FilterDate_SelectionChanged
				)
			);

			this._compositeDisposable.Add(
				new LivetWeakEventListener<SelectionChangedEventHandler, SelectionChangedEventArgs>(
					h => new SelectionChangedEventHandler(h),
					h => this.comboFilterPref.SelectionChanged += h,
					h => this.comboFilterPref.SelectionChanged -= h,
					FilterDate_SelectionChanged
				)
			);

			this._compositeDisposable.Add(
				new LivetWeakEventListener<SizeChangedEventHandler, SizeChangedEventArgs>(
					h => new SizeChangedEventHandler(h),
					h => this.listDeliveries.SizeChanged += h,
					h => this.listDeliveries.SizeChanged -= h,
					listDeliveries_SizeChanged
				)
			);

			this._compositeDisposable.Add(
				new LivetWeakEventListener<System.Windows.DragEventHandler, System.Windows.DragEventArgs>(
					h => new System.Windows.DragEventHandler(h),
					h => this.listDeliveries.Drop += h,
					h => this.listDeliveries.Drop -= h,
					listDeliveries_Drop
				)
			);

			// View model property changes: a new sort mode rebuilds the unassigned-list filter,
			// and the attendance flags re-run the driver filter.
			var l = new PropertyChangedWeakEventListener(_viewModel);
			l.Add("DeliveriesSortMode", (sender, e) =>
			{
				if (this._viewModel != null)
				{
					this.FilterData();
				}
			});
			l.Add("IsShowAttend", (sender, e) =>
			{
				this._viewModel.RefreshViewSource();
			});
			l.Add("IsShowNotAttend", (sender, e) =>
			{
				this._viewModel.RefreshViewSource();
			});

			this._compositeDisposable.Add(l);
		}

		/// <summary>
		/// DriverId 0 marks a delivery as unassigned, and Parrent records its new list so a later
		/// RemoveDelivery can find it.
		/// </summary>
		private void AddDelivery(List<Delivery> contents, IList<Delivery> deliveries)
		{
			foreach (var content in contents)
			{
				content.DriverId = 0;
				content.Parrent = deliveries;
				deliveries.Add(content);
			}
		}

		/// <summary>
		/// Only contents not yet placed and scheduled on this day are added; they get the row's
		/// driver and are marked moved.
		/// </summary>
		private void AddDelivery(List<Delivery> contents, IList<Delivery> deliveries, DateTime date, Driver driver)
		{
			foreach (var content in contents)
			{
				if (!content.IsMoved)
				{
					if (content.Schedule.Date == date)
					{
						content.DriverId = driver.Id;
						content.Parrent = deliveries;
						deliveries.Add(content);
						content.IsMoved = true;
						content.SetInfo();
					}
				}
			}
		}

		/// <summary>
		/// A list with no Tag is not tied to a day and passes. Otherwise it passes when any
		/// delivery's date equals the Tag's date, and null contents fail.
		/// </summary>
		private bool CheckDate(IEnumerable<Delivery> contents, ListBox lb)
		{
			if (lb.Tag == null)
			{
				return true;
			}

			bool ret = false;
			var date = ((DateTime)lb.Tag).Date;
			if (contents != null)
			{
				ret = contents.Any(c => c.Schedule.Date == date);
			}

			return ret;
		}

		/// <summary>
		/// The check is per axis, not by straight-line distance. With 12: offsets (5,12) pass and
		/// (11,11) do not.
		/// </summary>
		private bool CheckDistance(Point x, Point y, double distance)
		{
			return Math.Abs(x.X - y.X) >= distance
				|| Math.Abs(x.Y - y.Y) >= distance;
		}

		/// <summary>
		/// point must be in target's own coordinates; the bounds cover all of target's rendered
		/// descendants.
		/// </summary>
		private bool ContainPointOnTarget(Visual target, Point point)
		{
			return VisualTreeHelper.GetDescendantBounds(target).Contains(point);
		}

		private void FilterData()
		{
			var view = CollectionViewSource.GetDefaultView(this._viewModel.Deliveries);
			if (view != null)
			{
				// Whether each filter is set is fixed when the filter is built, but the filter
				// values are read from the view model each time an item is tested; a prefecture of
				// 0 means no prefecture filter.
				bool nondate = (this._viewModel?.FilterDate == null);
				bool nonpref = (this._viewModel?.FilterPrefecture == 0);
				
				view.Filter = item => 
				{
					if (nondate && nonpref)
					{
						return true;
					}
					var d = (Delivery)item;
					// When IsQuaveto is set, deliveries of the Deliver type are shown no matter
					// what the filters are.
					if (SystemInfo.IsQuaveto && d.DeliverType == DeliverType.Deliver)
					{
						return true;
					}
					if (nondate)
					{
						return d.PrefictureId == this._viewModel.FilterPrefecture;
					}
					if (nonpref)
					{
						return d.Schedule.Date == this._viewModel.FilterDate;
					}
					// Example: with no date and prefecture 13, only deliveries with PrefictureId
					// 13 show, plus Deliver-type ones when IsQuaveto is set.
					return d.Schedule.Date == this._viewModel.FilterDate && d.PrefictureId == this._viewModel.FilterPrefecture;
				};
			}
		}

		/// <summary>
		/// The search goes up to the item's ListBox and then to the named scope ancestor, and
		/// gathers every item of the same order from each ListBox below it, list by list in item
		/// order.
		/// </summary>
		private List<DragItem> GetSameOrderItems(ListBoxItem item, string parent)
		{
			var ret = new List<DragItem>();
			var content = item.Content as Delivery;
			var panel = UIChildFinder.FindParent(item, "ListBox") as ListBox;
			if (panel != null)
			{
				var cp = UIChildFinder.FindParent(panel, parent);
				if (cp != null)
				{
					var ds = UIChildFinder.Descendants(cp).Where(element => element is ListBox);
					if (ds != null)
					{
						var orderId = content.OrderId;
						foreach (ListBox listbox in ds)
						{
							var ws = listbox.Items.Cast<Delivery>().Where(d => d.OrderId == orderId);
							if (ws.Any())
							{
								var list = ws.Select(d => new DragItem() {Item = listbox.ItemContainerGenerator.ContainerFromItem(d) as ListBoxItem}).ToList();
								ret.AddRange(list);
							}
						}
						ret.OrderBy(d=>d.Position.Y).ThenBy(d=>d.Position.X);
					}
				}
			}
			return ret;
		}

		private void InsertDelivery(List<Delivery> contents, IList<Delivery> deliveries, int index)
		{
			// 挿入
			foreach (var content in contents)
			{
				content.Parrent = deliveries;
				// The index advances after each insert so the contents keep their order. An index
				// past the end appends.
				if (deliveries.Count <= index)
				{
					deliveries.Add(content);
				}
				else
				{
					deliveries.Insert(index++, content);
				}
			}
		}

		private void InsertDelivery(List<Delivery> contents, IList<Delivery> deliveries, int index, DateTime date)
		{
			// 挿入
			foreach (var content in contents)
			{
				// 同時刻は複数あるので登録済みのものは飛ばす
				if (content.IsMoved)
				{
					// Skips a delivery that is already placed and goes on with the rest of the
					// contents in this call.
					continue;
				}
				// Only deliveries on this day go in; marking them moved keeps later days and later
				// removals from touching them.
				if (content.Schedule.Date == date)
				{
					content.Parrent = deliveries;
					if (deliveries.Count <= index)
					{
						deliveries.Add(content);
						content.IsMoved = true;
					}
					else
					{
						deliveries.Insert(index++, content);
						content.IsMoved = true;
					}									
				}
			}
		}

		/// <summary>
		/// Each delivery is removed from the list recorded in Parrent, and the loop stops at the
		/// first delivery already marked moved.
		/// </summary>
		private void RemoveDelivery(IEnumerable<Delivery> deliveries)
		{
			foreach (var content in deliveries)
			{
				if (content.IsMoved)
				{
					return;
				}
				(content.Parrent as ObservableCollection<Delivery>)?.Remove(content);
			}
		}

		/// <summary>
		/// Runs before the add or insert for the same day. After AddDelivery sets IsMoved this
		/// would skip the delivery, and running it afterwards would take the delivery out of its
		/// new list.
		/// </summary>
		private void RemoveDelivery(IEnumerable<Delivery> deliveries, DateTime date)
		{
			foreach (var content in deliveries)
			{
				if (!content.IsMoved)
				{
					if (content.Schedule.Date == date)
					{
						(content.Parrent as ObservableCollection<Delivery>)?.Remove(content);
					}
				}
			}
		}

		private void SetSelectedItem(DependencyObject obj)
		{
			// Selects the nearest ListBoxItem ancestor of obj, if there is one and it is not
			// selected yet.
			var item = UIChildFinder.FindParent(obj, "ListBoxItem") as ListBoxItem;
			if (item != null)
			{
				if (!item.IsSelected)
				{
					item.IsSelected = true;
				}
			}
		}

		private void SetWeekly()
		{
			// Grid columns 4 through 7 are shown only when IsShowOneweek is set; the other columns
			// are not touched.
			for (var i = 4; i <= 7; i++)
			{
				var cl = this.gridMain.Columns[i];
				if (this._viewModel.IsShowOneweek) 
				{
					cl.Visibility = Visibility.Visible;
				}
				else
				{
					cl.Visibility = Visibility.Collapsed;
				}
			}
		}

		#endregion

		/// <summary>
		/// Pairs a container with the ghost offset computed at press time; Item can be null when
		/// the container was not generated.
		/// </summary>
		private sealed class DragItem
		{
			public ListBoxItem Item { get; set; }

			public Point Position { get; set; }
		}
	}
}
