/*
 * Holds a driver's entry for monthly aggregation: a date, the driver's id and name, and a check
 * flag for selection. Each setter skips equal values and otherwise stores the value and raises
 * PropertyChanged with the property name through Livet's NotificationObject.
 */
using System;

namespace Belmeren.Mivetia.Gantt.Models
{
	/// <summary>
	/// ドライバー月間稼働情報を操作する為のクラスを提供します。
	/// </summary>
	public sealed class DriverMonthly : Livet.NotificationObject
	{
		#region private

		/// <summary>
		/// _Date is DateTime.MinValue until it is set.
		/// </summary>
		private DateTime _Date;
		private int _DriverId;
		private string _DriverName;
		private bool _IsChecked;

		#endregion

		/// <summary>
		/// 集計対象日時を取得/設定/通知します。
		/// </summary>
		/// <remarks>集計対象日時を取得/設定/通知します。</remarks>
		public DateTime Date
		{
			get { return _Date; }
			set
			{
				if(_Date == value)
				{
					return;
				}
				_Date = value;
				RaisePropertyChanged("Date");
			}
		}

		/// <summary>
		/// ドライバーIDを取得/設定/通知します。
		/// </summary>
		/// <remarks>ドライバーIDを取得/設定/通知します。</remarks>
		public int DriverId
		{
			get { return _DriverId; }
			set
			{
				if (_DriverId == value)
				{
					return;
				}
				_DriverId = value;
				RaisePropertyChanged("DriverId");
			}
		}

		/// <summary>
		/// ドライバー名を取得/設定/通知します。
		/// </summary>
		/// <remarks>ドライバー名を取得/設定/通知します。</remarks>
		public string DriverName
		{
			get { return _DriverName; }
			set
			{
				if (_DriverName == value)
				{
					return;
				}
				_DriverName = value;
				RaisePropertyChanged("DriverName");
			}
		}

		/// <summary>
		/// 選択中かを取得/設定/通知します。
		/// </summary>
		/// <remarks>選択中かを取得/設定/通知します。</remarks>
		public bool IsChecked
		{
			get { return _IsChecked; }
			set
			{
				// Because of the early return, assigning the current value does not raise the
				// event again.
				if(_IsChecked == value)
				{
					return;
				}
				_IsChecked = value;
				RaisePropertyChanged("IsChecked");
			}
		}
	}
}
