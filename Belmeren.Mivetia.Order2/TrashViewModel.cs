/*
 * Shows deleted orders and lets the user restore the selected one. Initialize fills the list from
 * DeleteOrders.Create. Any change to the list or the selection re-checks whether the restore
 * command is enabled. Restore asks for confirmation, refuses orders that ValidateAccounted reports
 * as billed, and removes the order from the list only when the restore succeeds.
 */
using Infragistics.Windows.DataPresenter;
using Livet;
using Livet.Commands;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.dss.Map.Commands;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using MessageBox = System.Windows.MessageBox;

namespace Belmeren.Mivetia.Order2
{
	public class TrashViewModel : BaseViewModel
	{
		#region 伝票一覧

		/// <summary>
		/// 伝票一覧
		/// </summary>
		private ObservableCollection<DeleteOrder> _Orders;
		/// <summary>
		/// 伝票一覧
		/// </summary>
		public ObservableCollection<DeleteOrder> Orders
		{
			get
			{ return _Orders; }
			set
			{
				// Setting the same instance again raises no notifications.
				if (object.Equals(_Orders, value))
					return;
				_Orders = value;
				RaisePropertyChanged("Orders");
				// The restore command depends on the list, so its enabled state is refreshed here.
				RaiseCanExecuteChanged();
			}
		}

		#endregion 伝票一覧

		#region SelectedOrder

		/// <summary>
		/// 選択されている伝票
		/// </summary>
		private DeleteOrder _SelectedOrder;
		/// <summary>
		/// 選択されている伝票
		/// </summary>
		public DeleteOrder SelectedOrder
		{
			get
			{ return _SelectedOrder; }
			set
			{
				if (object.Equals(_SelectedOrder, value))
					return;
				_SelectedOrder = value;
				RaisePropertyChanged("SelectedOrder");
				RaiseCanExecuteChanged();
			}
		}

		#endregion SelectedOrder

		#region RestoreCommand

		private ViewModelCommand _RestoreCommand;

		public ViewModelCommand RestoreCommand
		{
			get
			{
				// Created on first access, so RaiseCanExecuteChanged can call it even when the
				// view never read this property.
				if (_RestoreCommand == null)
				{
					_RestoreCommand = new ViewModelCommand(Restore, CanRestore);
				}
				return _RestoreCommand;
			}
		}

		private bool CanRestore() {

			// IsWait中は操作しない
			if (IsWorking)
			{
				return false;
			}
			// DataPresenterが無い
			if (DataPresenter == null)
			{
				return false;
			}
			// Itemが存在しない
			if (!DataPresenter.Records.Any())
			{
				return false;
			}
			// フィルターしているアイテムを取得
			IEnumerable<DeleteOrder> view = DataPresenter.GetFilteredInItems<DeleteOrder>();
			// Needs at least one record still visible after filtering, plus a selection.
			return view.Any() && SelectedOrder != null;
		}

		private void Restore()
		{
			// No is the default button, so pressing Enter does not restore the order.
			if (MessageBox.Show("選択された削除済み伝票を復旧します。よろしいですか?","削除済み伝票一覧",MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No)==MessageBoxResult.Yes)
			{
				
				//会計済みの伝票は復旧できない仕様とする
				if (SelectedOrder.ValidateAccounted())
				{
					MessageBox.Show("本伝票の請求基準日以降に請求書が発行されています。\r\n復旧する場合、事前に請求書を削除ください。","削除済み伝票一覧");
					return;
				}
				if (SelectedOrder.Restore(OperatorInfo))
				{
					MessageBox.Show("伝票番号 " + SelectedOrder.Code + " の伝票を復旧しました。","削除済み伝票一覧");
					// Runs only when Restore reports success; on failure the order stays listed.
					Orders.Remove(SelectedOrder);
				}
			}
		}

		#endregion RestoreCommand


		public TrashViewModel()
			: base()
		{
			// Starts as an empty collection so Orders is not null before Initialize runs.
			Orders = new ObservableCollection<DeleteOrder>();
		}

		public void Initialize()
		{
			//削除された伝票を取得する
			Orders = DeleteOrders.Create();
			// The Orders setter skips notifications when the instance is unchanged, so this call
			// refreshes the command state in every case.
			RaiseCanExecuteChanged();
		}

		public override void RaiseCanExecuteChanged()
		{
			// 基底クラスでデフォルト動作
			base.RaiseCanExecuteChanged();
			//独自処理
			RestoreCommand.RaiseCanExecuteChanged();
		}

		protected override void SetTitle()
		{
			// When no operator info is set, Title keeps its previous value.
			if (_OperatorInfo != null)
			{
				Title = "削除済み伝票の一覧 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
			}
		}
	}
}
