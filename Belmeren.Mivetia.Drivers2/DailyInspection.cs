/*
 * Holds one daily-inspection entry: a key, a free comment and a checked flag. Only IsChecked
 * raises PropertyChanged, and only when its value actually changes.
 */
using Livet;

namespace Belmeren.Mivetia.Drivers2
{
	/// <summary>
	/// 日常点検のSM要素のデータを格納する。
	/// データの詳細はJsonで保存される。
	/// </summary>
	public class DailyInspection : NotificationObject
    {
		// メンバ変数--
		private bool _IsChecked;

		// プロパティ--
		public string Comment
		{
			get;
			set;
		}

		public bool IsChecked
		{
			get => _IsChecked;
			set
			{
				if (_IsChecked == value)
				{
					return;
				}
				_IsChecked = value;
				RaisePropertyChanged(nameof(IsChecked));
			}
		}

		public string Key
		{
			get;
			set;
		}
    }
}
