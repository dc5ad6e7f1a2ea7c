/*
 * Base class for a delivery request row bound to the UI. Each property setter compares the new
 * value with the stored one and raises PropertyChanged only on a change, so bindings refresh only
 * when data really changes. Some setters drive others: Course rebuilds CourseString, Note sets
 * HasNote, and DriverInput may zero-pad the typed text and then recompute IsModeified against
 * DriverCode. Cancel, Delete, TerminateOrder and UpdateOrderStatus each build a DeliverManager
 * from OrderId, a status, DriverId and UpdateDate, and delegate the database work to it.
 * GetCencelPrice reads the default cancel fee of a fee pattern, and subclasses supply Alocate.
 */
using System;
using System.Text;
using System.Windows;

using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia;
using Belmeren.Mivetia.Common;
using Livet;
using Belmeren.dss;
using Belmeren.dss.Map;
using System.Diagnostics;
using Belmeren.Database;
using MySql.Data.MySqlClient;
using SlipTypes = Belmeren.dss.Business.SlipTypes;

namespace Belmeren.Mivetia.Delivery
{
	public abstract class Delivery : NotificationObject
	{
		private decimal _Agreed;
		private string _ClientName;
		private int _Course;
		/// <summary>
		/// Starts as "0 分", the same text SetWaitTimeString gives for a Course of 0. That method is
		/// not run for 0 on a new object, because setting 0 over the default 0 returns early.
		/// </summary>
		private string _CourseString = "0 分";
		private string _DriverCode;
		private string _DriverFax;
		private int _DriverId;
		/// <summary>
		/// Holds the typed driver entry, possibly zero-padded; the DriverInput getter returns it
		/// only in some statuses.
		/// </summary>
		private string _DriverInput;
		private string _DriverName;
		private string _DriverPhone;
		private string _DriverTel;
		private bool _HasNote;
		private bool _HasPatternColor;
		private bool _IsCanceld;
		private bool _IsChecked;
		private bool _IsModeified;
		private bool _IsOver;
		private string _Note;
		private string _OrderCode;
		private int _OrderId;
		private SlipTypes _OrderType;
		private string _OrderTypeName;
		private int _PatternId;
		private string _PatternName;
		private string _PayTypeName;
		private DateTime _RegistDate;
		private SlipStatus _Status;
		private DateTime _UpdateDate;

		/// <summary>
		/// ドライバーを配車します。
		/// </summary>
		/// <param name="info">操作者情報</param>
		/// <returns>配車できた場合は true それ以外は false</returns>
		public abstract bool Alocate(OperatorInfo info);

		/// <summary>
		/// 合意額を取得または設定します。
		/// </summary>
		public decimal Agreed
		{
			get { return this._Agreed; }
			set
			{
				// object.Equals compares the boxed decimals by value, so assigning an equal amount
				// raises no notification.
				if (object.Equals(this._Agreed, value)) return;
				this._Agreed = value;
				this.RaisePropertyChanged("Agreed");
			}
		}

		/// <summary>
		/// 依頼主名を取得または設定します。
		/// </summary>
		public string ClientName
		{
			[DebuggerNonUserCode]
			get { return this._ClientName; }
			set
			{
				if (object.Equals(this._ClientName, value)) return;
				this._ClientName = value;
				this.RaisePropertyChanged("ClientName");
			}
		}

		/// <summary>
		/// 作業時間を取得または設定します。
		/// </summary>
		public int Course
		{
			[DebuggerNonUserCode]
			get { return this._Course; }
			set
			{
				if (this._Course == value) return;

				this._Course = value;
				this.RaisePropertyChanged("Course");
				// The text is rebuilt after the Course notification, so a Course listener that
				// reads CourseString still sees the old text.
				this.SetWaitTimeString();
			}
		}

		/// <summary>
		/// 作業時間の文字列を取得または設定します。
		/// </summary>
		public string CourseString
		{
			get { return this._CourseString; }
			set
			{
				if (this._CourseString == value) return;

				this._CourseString = value;
				this.RaisePropertyChanged("CourseString");
			}
		}

		/// <summary>
		/// ドライバー番号を取得または設定します。
		/// </summary>
		public string DriverCode
		{
			get { return this._DriverCode; }
			set
			{
				if (object.Equals(this._DriverCode, value)) return;
				this._DriverCode = value;
				this.RaisePropertyChanged("DriverCode");
			}
		}

		/// <summary>
		/// FAX番号を取得または設定します。
		/// </summary>
		public string DriverFax
		{
			get { return this._DriverFax; }
			set
			{
				if (object.Equals(this._DriverFax, value)) return;

				this._DriverFax = value;
				this.RaisePropertyChanged("DriverFax");
			}
		}

		/// <summary>
		/// 運転手IDを取得または設定します。
		/// </summary>
		public int DriverId
		{
			[DebuggerNonUserCode]
			get { return this._DriverId; }
			set
			{
				if (this._DriverId == value) return;
				this._DriverId = value;
				this.RaisePropertyChanged("DriverId");
			}
		}

		/// <summary>
		/// ドライバーコード、入力IDを取得または設定します。
		/// </summary>
		public string DriverInput
		{
			// For Unallocated, Canceled and Completed the typed entry is shown; for any other
			// status DriverName is shown instead, so text typed in those statuses is stored but
			// not displayed.
			[DebuggerNonUserCode]
			get
			{
				// 未配車、取消、完了ではドライバー入力IDを返す
				if (this._Status == SlipStatus.Unallocated || this._Status == SlipStatus.Canceled || this._Status == SlipStatus.Completed)
					return this._DriverInput;
				// 配車済みでは配車した際のドライバー名を返す
				else return this._DriverName;
			}
			set
			{
				if (object.Equals(this._DriverInput, value)) return;

				// 設定値の整形
				this._DriverInput = value;
				// Padding applies only when the system setting is on and the status is Unallocated
				// or Completed; Canceled is excluded here, unlike in the getter. For example "7"
				// parses to 7 and becomes "0007", while "12345" or "A1" stay as typed. A null
				// value skips padding because null?.Length compared with 4 is false.
				if (SystemInfo.IsFormatOfDriverInput)
				{
					if (this._Status == SlipStatus.Unallocated || this._Status == SlipStatus.Completed)
					{
						int driverId;
						if (this._DriverInput?.Length < 4 && int.TryParse(_DriverInput, out driverId))
							this._DriverInput = driverId.ToString("0000");

					}
				}

				this.RaisePropertyChanged("DriverInput");

				// Computed from the stored, possibly padded text after the DriverInput
				// notification. With DriverCode "0007", typing "7" pads to "0007" and gives false,
				// typing "0008" gives true, and clearing the entry gives false.
				this.IsModeified = !string.IsNullOrEmpty(_DriverInput) && (_DriverInput != this.DriverCode);
			}
		}

		/// <summary>
		/// ドライバー名を取得または設定します。
		/// </summary>
		public string DriverName
		{
			get { return this._DriverName; }
			set
			{
				if (object.Equals(this._DriverName, value)) return;

				this._DriverName = value;
				this.RaisePropertyChanged("DriverName");
			}
		}

		/// <summary>
		/// ドライバーの携帯番号を取得または設定します。
		/// </summary>
		public string DriverPhone
		{
			get { return this._DriverPhone; }
			set
			{
				if (object.Equals(this._DriverPhone, value)) return;

				this._DriverPhone = value;
				this.RaisePropertyChanged("DriverPhone");
			}
		}

		/// <summary>
		/// ドライバーの電話番号を取得または設定します。
		/// </summary>
		public string DriverTel
		{
			get { return this._DriverTel; }
			set
			{
				if (object.Equals(this._DriverTel, value))
					return;

				this._DriverTel = value;
				this.RaisePropertyChanged("DriverTel");
			}
		}

		/// <summary>
		/// 配送依頼に注意点が登録されているかを取得または設定します。
		/// </summary>
		public bool HasNote
		{
			[DebuggerNonUserCode]
			get { return this._HasNote; }
			// Private setter: only the Note setter changes HasNote.
			private set
			{
				if (this._HasNote == value) return;

				this._HasNote = value;
				this.RaisePropertyChanged("HasNote");
			}
		}

		/// <summary>
		/// 強調表示設定基本マスタに登録されているかを取得または設定します。
		/// </summary>
		public bool HasPatternColor
		{
			get { return this._HasPatternColor; }
			set
			{
				if (this._HasPatternColor == value) return;

				this._HasPatternColor = value;
				this.RaisePropertyChanged("HasPatternColor");
			}
		}

		/// <summary>
		/// キャンセル料があるかどうかを示す値を取得または設定します。
		/// </summary>
		public bool IsCanceld
		{
			get { return this._IsCanceld; }
			set
			{
				if (this._IsCanceld == value) return;

				this._IsCanceld = value;
				this.RaisePropertyChanged("IsCanceld");
			}
		}

		/// <summary>
		/// チェックボックスがチェックされているか否かを表かを取得または設定します。
		/// </summary>
		public bool IsChecked
		{
			[DebuggerNonUserCode]
			get { return this._IsChecked; }
			set
			{
				if (this._IsChecked == value) return;

				this._IsChecked = value;
				this.RaisePropertyChanged("IsChecked");
			}
		}

		/// <summary>
		/// ユーザーによるドライバー属性が変更されているか取得または設定します。
		/// </summary>
		public bool IsModeified
		{
			[DebuggerNonUserCode]
			get { return this._IsModeified; }
			// Private setter: only the DriverInput setter changes this flag.
			private set
			{
				if (this._IsModeified == value) return;

				this._IsModeified = value;
				this.RaisePropertyChanged("IsModeified");
			}
		}

		/// <summary>
		/// 作業時間超過しているかどうかを取得または設定します。
		/// </summary>
		public bool IsOver
		{
			get { return this._IsOver; }
			set
			{
				if (this._IsOver == value) return;

				this._IsOver = value;
				this.RaisePropertyChanged("IsOver");
			}
		}

		/// <summary>
		/// 注意点を取得または設定します。
		/// </summary>
		public string Note
		{
			[DebuggerNonUserCode]
			get { return this._Note; }
			set
			{
				if (object.Equals(this._Note, value)) return;

				// Empty text is stored as null, so the getter never returns an empty string.
				// Setting "" while null is stored still passes the equality check and raises Note
				// again. HasNote is computed from the incoming value, which gives the same result
				// as checking the stored one.
				this._Note = string.IsNullOrEmpty(value) ? null : value;
				this.RaisePropertyChanged("Note");

				// 依頼者メモが登録されているかを設定
				this.HasNote = !string.IsNullOrEmpty(value);
			}
		}

		/// <summary>
		/// 伝票コードを取得または設定します。
		/// </summary>
		public string OrderCode
		{
			[DebuggerNonUserCode]
			get { return this._OrderCode; }
			set
			{
				if (object.Equals(this._OrderCode, value)) return;

				this._OrderCode = value;
				this.RaisePropertyChanged("OrderCode");
			}
		}

		/// <summary>
		/// 伝票IDを取得または設定します。
		/// </summary>
		public int OrderId
		{
			[DebuggerNonUserCode]
			get { return this._OrderId; }
			set
			{
				if (this._OrderId == value) return;
				this._OrderId = value;
				this.RaisePropertyChanged("OrderId");
			}
		}

		/// <summary>
		/// 伝票種別を取得または設定します。
		/// </summary>
		public SlipTypes OrderType
		{
			get { return this._OrderType; }
			set
			{
				if (this._OrderType == value) return;
				this._OrderType = value;
				this.RaisePropertyChanged("OrderType");
			}
		}

		/// <summary>
		/// 配送依頼の種別を取得または設定します。
		/// </summary>
		public string OrderTypeName
		{
			[DebuggerNonUserCode]
			get { return this._OrderTypeName; }
			set
			{
				if (object.Equals(this._OrderTypeName, value)) return;
				this._OrderTypeName = value;
				this.RaisePropertyChanged("OrderTypeName");
			}
		}

		/// <summary>
		/// 料金パターンIDを取得または設定します。
		/// </summary>
		public int PatternId
		{
			[DebuggerNonUserCode]
			get { return this._PatternId; }
			set
			{
				if (this._PatternId == value) return;
				this._PatternId = value;
				this.RaisePropertyChanged("PatternId");
			}
		}

		/// <summary>
		/// 料金パターン名を取得または設定します。
		/// </summary>
		public string PatternName
		{
			[DebuggerNonUserCode]
			get { return this._PatternName; }
			set
			{
				if (object.Equals(this._PatternName, value)) return;

				this._PatternName = value;
				this.RaisePropertyChanged("PatternName");
			}
		}

		/// <summary>
		/// 支払い種別のコードを取得または設定します。
		/// </summary>
		public string PayTypeName
		{
			[DebuggerNonUserCode]
			get { return this._PayTypeName; }
			set
			{
				if (object.Equals(this._PayTypeName, value)) return;

				this._PayTypeName = value;
				this.RaisePropertyChanged("PayTypeName");
			}
		}

		/// <summary>
		/// 就業日を取得または設定します。
		/// </summary>
		public DateTime RegistDate
		{
			[DebuggerNonUserCode]
			get { return this._RegistDate; }
			set
			{
				if (this._RegistDate == value) return;
				this._RegistDate = value;
				this.RaisePropertyChanged("RegistDate");
			}
		}

		/// <summary>
		/// 依頼の状態を設定または取得します。
		/// </summary>
		public SlipStatus Status
		{
			[DebuggerNonUserCode]
			get { return this._Status; }
			set
			{
				if (this._Status == value) return;
				this._Status = value;
				this.RaisePropertyChanged("Status");
			}
		}

		/// <summary>
		/// 更新日時を取得または設定します。
		/// </summary>
		public DateTime UpdateDate
		{
			[DebuggerNonUserCode]
			get { return this._UpdateDate; }
			set
			{
				if (this._UpdateDate == value) return;

				this._UpdateDate = value;
				this.RaisePropertyChanged("UpdateDate");
			}
		}

		/// <summary>
		/// この配送依頼を取り消します。
		/// </summary>
		/// <param name="info">操作者情報</param>
		/// <param name="price">キャンセル料</param>
		/// <returns>成功した場合に true、それ以外の場合は false</returns>
		public bool Cancel(OperatorInfo info, decimal price)
		{
			// 現在日時からキャンセル料の消費税額を算出
			Tax tax = Tax.Create(DateTime.Now);
			// The rate comes from the current time, not from the slip's date. The fee, the tax and
			// their sum are passed separately: if Calculate returns 100 for a fee of 1000,
			// CancelOrder receives 1000, 100 and 1100.
			decimal taxValue = Tax.Calculate(price, tax.Rate);

			// キャンセル登録
			DeliverManager manager = new DeliverManager(info, this.OrderId, this.Status, this.DriverId, this.UpdateDate);
			return manager.CancelOrder(price, taxValue, price + taxValue);
		}

		/// <summary>
		/// 作業時間の文字列を設定します。
		/// </summary>
		private void SetWaitTimeString()
		{
			// Magnitude and sign are split so negative durations are formatted like positive ones,
			// with the sign carried only on the leading number.
			int course = Math.Abs(this.Course);
			int sign = Math.Sign(this.Course);
			// The three ranges do not overlap, so exactly one branch writes CourseString: under an
			// hour, under a day, or a day or more.
			if (course < 60)
				this.CourseString = string.Format("{0} 分", course * sign);
			if (60 <= course && course < 60 * 24)
			{
				int hours = course / 60;
				// Course -90 gives course 90, sign -1, hours 1 and minutes 30, so the text is
				// "-1時間30分"; Course 120 gives minutes 0 and "2時間".
				int minutes = course % 60;
				if (minutes == 0)
					this.CourseString = string.Format("{0}時間", hours * sign);
				else
					this.CourseString = string.Format("{0}時間{1}分", hours * sign, minutes);
			}
			// Days use integer division, which truncates toward zero: 3000 minutes gives "2日" and
			// -3000 gives "-2日", and the remaining hours are dropped.
			if (course >= 60 * 24)
				this.CourseString = string.Format("{0}日", course * sign / (60 * 24));
		}

		/// <summary>
		/// 配送依頼を削除します。
		/// </summary>
		/// <param name="info">操作者情報</param>
		/// <returns>成功した場合に true、それ以外の場合は false</returns>
		public bool Delete(OperatorInfo info)
		{
			DeliverManager manager = new DeliverManager(info, this.OrderId, this.Status, this.DriverId, this.UpdateDate);
			return manager.DeleteOrder();
		}

		/// <summary>
		/// 料金パターンに登録されたキャンセル料を取得します。
		/// </summary>
		/// <param name="patternId">料金パターンID</param>
		/// <returns>キャンセル料</returns>
		public static decimal GetCencelPrice(int patternId)
		{
			// value starts at zero, so a failure below leaves the method returning zero.
			decimal? value = decimal.Zero;
			try
			{
				StringBuilder query = new StringBuilder();
				query.AppendLine("select coalesce(price, 0) as price ");
				query.AppendLine("from m_ryoukin_kihon ");
				// coalesce turns a NULL price into 0 for a matching row; ryoukin_kbn_id 11 selects
				// which fee row of the pattern is read.
				query.AppendLine("where pattern_id = @pattern_id and ryoukin_kbn_id = 11; ");

				using (MySqlCommand command = new MySqlCommand(query.ToString()))
				{
					command.Parameters.AddWithValue("@pattern_id", patternId);

					using (MySqlFacade db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
						value = (decimal?)db.ExecuteScalar(command);
				}

				// A null scalar, as when no row matches, becomes zero.
				if (!value.HasValue) value = decimal.Zero;
			}
			catch (Exception)
			{
				// Any exception, whether from connecting, the query or the cast, is reported in a
				// message box shown with DefaultDesktopOnly, and the method then returns zero
				// instead of throwing.
				MessageBox.Show("既定のキャンセル料金が取得できませんでした。", "配車", MessageBoxButton.OK, MessageBoxImage.Exclamation, MessageBoxResult.OK, MessageBoxOptions.DefaultDesktopOnly);
			}

			return value.GetValueOrDefault();
		}

		/// <summary>
		/// 待機の依頼を終了させます。
		/// </summary>
		/// <param name="info">操作者情報</param>
		/// <returns>成功した場合に true、それ以外の場合は false</returns>
		public bool TerminateOrder(OperatorInfo info)
		{
			// 順番待ちを終了
			DeliverManager manager = new DeliverManager(info, this.OrderId, this.Status, this.DriverId, this.UpdateDate);
			// On success the row is unchecked, so it leaves any selection made through IsChecked;
			// on failure it stays checked.
			bool result = manager.TerminateOrder();
			if (result)
				this.IsChecked = false;

			return result;
		}

		/// <summary>
		/// 配車のステータスを更新します。
		/// </summary>
		/// <param name="info">操作者情報</param>
		/// <param name="status">ステータス</param>
		/// <returns>成功した場合に true、それ以外の場合は false</returns>
		public bool UpdateOrderStatus(OperatorInfo info, SlipStatus status)
		{
			// Unlike the other operations, this passes the requested status rather than
			// this.Status to DeliverManager; this object's Status property is not changed here.
			DeliverManager manager = new DeliverManager(info, this.OrderId, status, this.DriverId, this.UpdateDate);
			// The cancel charge is reset only when the update succeeded, IsCanceld is set, and the
			// new status's numeric value is below SlipStatus.Delivered. The reset's own outcome
			// does not affect the returned value.
			bool result = manager.UpdateOrderStatus();

			// 配車のステータスを配達完了より前に変更する場合
			if (result && this.IsCanceld && (int)status < (int)SlipStatus.Delivered)
				manager.ResetCancelCharge();

			return result;
		}
	}
}
