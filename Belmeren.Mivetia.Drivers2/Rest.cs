/*
 * Holds one break with a start time, an end time and a memo, serialized to JSON under rest_*
 * names. It also holds Total, a display string that the JSON ignores. Setting StartTime or EndTime
 * to a new value recomputes Total through SetTotal.
 */
using Livet;
using Newtonsoft.Json;
using System;
using System.Globalization;

namespace Belmeren.Mivetia.Drivers2
{
	/// <summary>
	/// 休憩時間の情報を格納する。
	/// 主にDriverReport.csで使用される。
	/// </summary>
	public sealed class Rest : NotificationObject
	{
		// メンバ変数--
		private DateTime _EndTime;
		private string _Memo;
		private DateTime _StartTime;
		private string _Total;

		/// <summary>
		/// 休憩終了時刻のプロパティ
		/// </summary>
		[JsonProperty("rest_end_time")]
		public DateTime EndTime
		{
			get => _EndTime;
			set
			{
				if (_EndTime == value)
				{
					return;
				}
				_EndTime = value;
				RaisePropertyChanged(nameof(EndTime));
				SetTotal();
			}
		}

		/// <summary>
		/// 休憩時のメモ
		/// </summary>
		[JsonProperty("rest_memo")]
		public string Memo
		{
			get => _Memo;
			set
			{
				if (_Memo == value)
				{
					return;
				}
				_Memo = value;
				RaisePropertyChanged(nameof(Memo));
			}
		}

		/// <summary>
		/// 休憩開始時刻のプロパティ
		/// </summary>
		[JsonProperty("rest_start_time")]
		public DateTime StartTime
		{
			get => _StartTime;
			set
			{
				if (_StartTime == value)
				{
					return;
				}
				_StartTime = value;
				RaisePropertyChanged(nameof(StartTime));
				SetTotal();
			}
		}

		// 保存時に除外されるプロパティ
		/// <summary>
		/// 休憩終了時刻から休憩開始時刻を
		/// 減算した時間を時間・分の文字列で返す
		/// </summary>
		[JsonIgnore]
		public string Total
		{
			get => _Total;
			set
			{
				if (_Total == value)
				{
					return;
				}
				_Total = value;
				RaisePropertyChanged(nameof(Total));
			}
		}

		private void SetTotal()
		{
			TimeSpan start = _StartTime.TimeOfDay;
			TimeSpan end = _EndTime.TimeOfDay;
			// Only times of day are compared; an end earlier than the start shows dashes instead
			// of a duration.
			if (end < start)
			{
				Total = "―――";
				return;
			}
			TimeSpan total = end - start;
			// A break of one hour or more shows hours and minutes, so 12:00 to 13:05 gives 1時間5分.
			// A shorter break shows minutes only, so 45 minutes gives 45分.
			if (total.TotalMinutes >= 60.0)
			{
				Total = total.ToString(@"h\時\間m\分", new CultureInfo("ja-JP"));
			}
			else
			{
				Total = total.ToString(@"m\分", new CultureInfo("ja-JP"));
			}
			// Whole hours drop the zero minutes, so 1時間0分 becomes 1時間.
			Total = Total.Replace("時間0分", "時間");
		}
	}
}
