/*
 * Holds one delivery stop for the day's activity list: address, customer name and completion time.
 * Each setter returns early when the new value equals the current one, so PropertyChanged is
 * raised only on an actual change.
 */
using Livet;
using System;

namespace Belmeren.Mivetia.Drivers2
{
	/// <summary>
	/// 乗務詳細にて、１日の行動履歴を格納するためのクラスです。
	/// 配送先１件分の情報を保持します。
	/// </summary>
	public class ReportCustomer : NotificationObject
	{
		// メンバ変数--
		private string _Address;
		private string _CustomerName;
		/// <summary>
		/// Until it is set, this field holds DateTime.MinValue.
		/// </summary>
		private DateTime _FinishTime;

		/// <summary>
		/// 配送先の住所を格納する
		/// </summary>
		public string Address
		{
			get => _Address;
			set
			{
				if (_Address == value)
				{
					return;
				}
				_Address = value;
				RaisePropertyChanged(nameof(Address));
			}
		}

		/// <summary>
		/// 配送先の顧客名
		/// </summary>
		public string CustomerName
		{
			get => _CustomerName;
			set
			{
				if (_CustomerName == value)
				{
					return;
				}
				_CustomerName = value;
				RaisePropertyChanged(nameof(CustomerName));
			}
		}

		/// <summary>
		/// 配送が完了した時刻
		/// </summary>
		public DateTime FinishTime
		{
			get => _FinishTime;
			set
			{
				if (_FinishTime == value)
				{
					return;
				}
				_FinishTime = value;
				RaisePropertyChanged(nameof(FinishTime));
			}
		}
	}
}
