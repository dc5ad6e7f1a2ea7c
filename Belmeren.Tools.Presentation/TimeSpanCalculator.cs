/*
 * Sums a grid column of TimeSpan values into Japanese hour and minute text. BeginCalculation
 * clears the shared count and sum, each Aggregate adds one record's value, and values that are not
 * TimeSpan add zero. EndCalculation then formats the total.
 */
using System;
using System.Globalization;

using Infragistics.Windows.DataPresenter;


namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// 時間計算
	/// </summary>
	public class TimeSpanCalculator : SummaryCalculator
	{
		private int _count;
		private TimeSpan _sum;

		public override string Description
		{
			get { return "TimeSpan Calculator"; }
		}

		public override string Name
		{
			get { return "TimeSpan"; }
		}

		public override void Aggregate(object dataValue, SummaryResult summaryResult, Record record)
		{
			var v = TimeSpan.Zero;
			if (dataValue.GetType() == typeof(TimeSpan)) v = (TimeSpan)dataValue;
			_count++;
			_sum += v;
		}

		public override void BeginCalculation(SummaryResult summaryResult)
		{
			_count = 0;
			_sum = TimeSpan.Zero;
		}

		public override bool CanProcessDataType(Type dataType)
		{
			return dataType == typeof(TimeSpan);
		}

		public override object EndCalculation(SummaryResult summaryResult)
		{
			// An empty column or a zero total both give "0分".
			if (_count < 1 || _sum == TimeSpan.Zero) return "0分";

			string ret;
			if (_sum.TotalHours >= 24)
			{
				// From a full day on, whole hours are shown instead of wrapping, so 26 h 5 min shows as
				// "26時間5分".
				ret = string.Format("{0}時間{1}分", Math.Floor(_sum.TotalHours), _sum.Minutes);
			}
			else if (_sum.TotalMinutes >= 60)
			{
				// Between one and 24 hours, 90 minutes gives "1時間30分", and exactly 2 hours gives
				// "2時間0分", which is trimmed below to "2時間".
				ret = _sum.ToString("h\\時\\間m\\分",new CultureInfo("ja-JP"));
			}
			else
			{
				ret = _sum.ToString("m\\分",new CultureInfo("ja-JP"));
			}

			ret = ret.Replace("時間0分", "時間"); // 0分なら分を削除

			return ret;
		}
	}
}
