using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Livet;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Gantt.Models {
	/// <summary>
	/// 配達情報モデルクラスです。
	/// </summary>
	public sealed class Delivery : NotificationObject {
		/// <summary>
		/// 元配置情報を表現します。
		/// </summary>
		object _OriginParrent;

		/// <summary>
		/// 元配達日を表現します。
		/// </summary>
		readonly DateTime _OriginSchedule;

		/// <summary>
		/// 先方担当者を表現します。
		/// </summary>
		private string _AccountNote;

		/// <summary>
		/// 住所を表現します。
		/// </summary>
		private string _Address;

		/// <summary>
		/// 兄弟情報を表現します。
		/// </summary>
		IEnumerable<DeliveryInfo> _Brothers;

		/// <summary>
		/// 車輌番号を表現します。
		/// </summary>
		string _CarNumber;

		/// <summary>
		/// 車輌番号２を表現します。
		/// </summary>
		string _CarNumber2;

		/// <summary>
		/// 得意先コードを表現します。
		/// </summary>
		string _Client;

		/// <summary>
		/// 契約金を表現します。
		/// </summary>
		decimal _Contract;

		/// <summary>
		/// 得意先様備考を表現します。
		/// </summary>
		string _CustomerNote;

		/// <summary>
		/// 得意先様備考を表現します。
		/// </summary>
		string _CustomerNote2;

		/// <summary>
		/// ツールチップ用文字列を表現します。
		/// </summary>
		string _DeliverInfo;

		/// <summary>
		/// 配達先都道府県IDを表現します。
		/// </summary>
		private int _DeliverPrefId;

		/// <summary>
		/// 配送形態を表現します。
		/// </summary>
		DeliverType _DeliverType;

		/// <summary>
		/// ドライバーIDを表現します。
		/// </summary>
		int _DriverId;

		/// <summary>
		/// 詳細住所を表現します。
		/// </summary>
		string _FullAddress;

		/// <summary>
		/// 予約状態かどうかを表現します。
		/// </summary>
		bool _IsActive;

		/// <summary>
		/// 依頼明細の出荷完了かどうかを表現します。
		/// </summary>
		bool _IsClosed;

		/// <summary>
		/// 非表示かどうかを表現します。
		/// </summary>
		bool _IsHidPattern;

		/// <summary>
		/// 修正行データかどうかを表現します。
		/// </summary>
		bool _IsModified;

		/// <summary>
		/// 移動したかどうかを表現します。
		/// </summary>
		bool _IsMoved;

		/// <summary>
		/// オーバーかどうかを表現します。
		/// </summary>
		bool _IsOver;

		/// <summary>
		/// 簡易的な顧客名を表現します。
		/// </summary>
		string _Name;

		/// <summary>
		/// オーダーコードを表現します。
		/// </summary>
		string _OrderCode;

		/// <summary>
		/// 依頼IDを表現します。
		/// </summary>
		int _OrderId;

		/// <summary>
		/// 依頼Noを表現します。
		/// </summary>
		int _OrderNo;

		/// <summary>
		/// オーダー備考を表現します。
		/// </summary>
		string _OrderNote;

		/// <summary>
		/// 梱包情報を表現します。
		/// </summary>
		string _Packing;

		/// <summary>
		/// 配達日時を表現します。
		/// </summary>
		DateTime _Schedule;

		/// <summary>
		/// パターンIDを表現します。
		/// </summary>
		int _PatternId;

        /// <summary>
        /// 配達先都道府県IDを表現します。
        /// </summary>
        int _PrefictureId;

		/// <summary>
		/// 引取先を表現します。
		/// </summary>
		private string _ReceiptAddress;

		/// <summary>
		/// 売上を表現します。
		/// </summary>
		decimal _Sales;

		/// <summary>
		/// 更新日を表現します。
		/// </summary>
		DateTime _UpdateDate;

		/// <summary>
		/// 重量を表現します。
		/// </summary>
		decimal _Weight;

		/// <summary>
		/// 初期化処理を行います。
		/// </summary>
		public Delivery() {
		}

		/// <summary>
		/// Writing this field directly skips the Parrent setter, so IsModified and the tooltip text
		/// are not updated.
		/// </summary>
		internal object _Parrent;

		/// <summary>
		/// 通常のコンストラクタです。
		/// </summary>
		/// <param name="parrent"></param>
		/// <param name="schedule"></param>
		public Delivery(object parrent, DateTime schedule)
			: this() {
			// The origin values are captured once here and are the baseline for IsModified.
			// _OriginSchedule is readonly, so only this constructor sets it. With the
			// parameterless constructor it stays DateTime.MinValue and the origin parent stays
			// null.
			this._OriginParrent = parrent;
			this._OriginSchedule = schedule;
			this._Parrent = parrent;
			this._Schedule = schedule;
		}

		/// <summary>
		/// 先方担当者を取得または設定します。
		/// </summary>
		public string AccountNote {
			get { return this._AccountNote; }
			set {
				if (Equals(this._AccountNote, value)) return;
				this._AccountNote = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 住所を取得または設定します。
		/// </summary>
		public string Address {
			get {
				if (string.IsNullOrEmpty(this._Address))
					return "";
				else {
					// In QuaveTo mode only the first 7 characters are returned, while the stored
					// value stays complete. For example, a 10-character address comes back as its
					// first 7 characters. A null or empty value always reads as "".
					if (SystemInfo.IsQuaveto) {
						if (this._Address.Length > 7) {
							return this._Address.Substring(0, 7);
						} else {
							return this._Address;
						}
					} else {
						return _Address;
					}
				}
			}

			set {
				if (this._Address == value) return;
				this._Address = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 兄弟情報を取得または設定します。
		/// </summary>
		public IEnumerable<DeliveryInfo> Brothers {
			// The brother list raises no notification and does not rebuild the tooltip. SetInfo
			// must run after it changes for the text to reflect it.
			get { return this._Brothers; }
			set {
				if (Equals(this._Brothers, value)) return;
				this._Brothers = value;
			}
		}

		/// <summary>
		/// 車輌番号を取得または設定します。
		/// </summary>
		public string CarNumber {
			get { return this._CarNumber; }
			set {
				if (this._CarNumber == value) return;
				this._CarNumber = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 車輌番号２を取得または設定します。
		/// </summary>
		public string CarNumber2 {
			get { return _CarNumber2; }
			set {
				if (_CarNumber2 == value) return;
				_CarNumber2 = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 得意先コードを取得または設定します。
		/// </summary>
		public string Client {
			get { return this._Client; }
			set {
				if (this._Client == value) return;
				this._Client = value;
				//残りの部分は捨てます。
				if (_Client != null && _Client.Length > 7) {
					_Client = _Client.Substring(0, 7);
				}
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 契約金を取得または設定します。
		/// </summary>
		public decimal Contract {
			get { return this._Contract; }
			set {
				if (this._Contract == value) return;
				this._Contract = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 得意先様備考を取得または設定します。
		/// </summary>
		public string CustomerNote {
			get { return this._CustomerNote; }
			set {
				if (Equals(this._CustomerNote, value)) return;
				this._CustomerNote = value;
				// Every CustomerNote assignment also updates the shortened copy, which keeps the
				// two in step. CustomerNote2 has a private setter, so this is its only writer.
				this.CustomerNote2 = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 得意先様備考を取得または設定します。元データの文字を制限したものです。
		/// </summary>
		public string CustomerNote2 {
			get { return this._CustomerNote2; }
			private set {
				if (Equals(this._CustomerNote2, value)) return;
				this._CustomerNote2 = value;
				//残りの部分は捨てます。
				if (_CustomerNote2 != null && _CustomerNote2.Length > 6) {
					_CustomerNote2 = _CustomerNote2.Substring(0, 6);
				}
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// ツールチップ用文字列を取得または設定します。
		/// </summary>
		public string DeliverInfo {
			get { return this._DeliverInfo; }
			set {
				if (this._DeliverInfo == value) return;
				this._DeliverInfo = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 配達先都道府県IDを取得または設定します。
		/// </summary>
		public int DeliverPrefId {
			get { return this._DeliverPrefId; }
			set {
				if (this._DeliverPrefId == value) return;
				this._DeliverPrefId = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 配送形態を取得または設定します。
		/// </summary>
		public DeliverType DeliverType {
			get { return this._DeliverType; }
			set {
				if (this._DeliverType == value) return;
				this._DeliverType = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// ドライバーIDを取得または設定します。
		/// </summary>
		public int DriverId {
			get { return this._DriverId; }
			set {
				if (_DriverId == value) return;
				_DriverId = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 詳細住所を取得または設定します。
		/// </summary>
		public string FullAddress {
			get { return this._FullAddress; }
			set {
				if (this._FullAddress == value) return;
				this._FullAddress = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 予約状態かどうかを取得または設定します。
		/// </summary>
		public bool IsActive {
			get { return this._IsActive; }
			set {
				if (this._IsActive == value) return;
				this._IsActive = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 依頼明細の出荷完了かどうかを取得または設定します。
		/// </summary>
		public bool IsClosed {
			get { return _IsClosed; }
			set {
				if (_IsClosed == value) return;
				_IsClosed = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 非表示かどうかを取得または設定します。
		/// </summary>
		public bool IsHidPattern {
			get { return this._IsHidPattern; }
			set {
				if (this._IsHidPattern == value) return;
				this._IsHidPattern = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 修正行データかどうかを取得または設定します。
		/// </summary>
		public bool IsModified {
			get { return this._IsModified; }
			set {
				if (this._IsModified == value) return;
				this._IsModified = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 移動したかどうかを取得または設定します。
		/// </summary>
		public bool IsMoved {
			get { return this._IsMoved; }
			set {
				if (this._IsMoved == value) return;
				this._IsMoved = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// オーバーかどうかを取得または設定します。
		/// </summary>
		public bool IsOver {
			get { return this._IsOver; }
			set {
				if (this._IsOver == value) return;
				this._IsOver = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 得意先名を取得または設定します。
		/// </summary>
		public String Name {
			get { return this._Name; }
			set {
				if (this._Name == value) return;
				this._Name = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// オーダーコードを取得または設定します。
		/// </summary>
		public string OrderCode {
			get { return this._OrderCode; }
			set {
				if (this._OrderCode == value) return;
				this._OrderCode = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 依頼IDを取得または設定します。
		/// </summary>
		public int OrderId {
			get { return this._OrderId; }
			set {
				if (this._OrderId == value) return;
				this._OrderId = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 依頼Noを取得または設定します。
		/// </summary>
		public int OrderNo {
			get { return this._OrderNo; }
			set {
				if (this._OrderNo == value) return;
				this._OrderNo = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// オーダー備考を取得または設定します。
		/// </summary>
		public string OrderNote {
			get { return this._OrderNote; }
			set {
				if (Equals(this._OrderNote, value)) return;
				this._OrderNote = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 元配置情報を取得または設定します。
		/// </summary>
		public object OriginParrent {
			get { return this._OriginParrent; }
			set {
				if (this._OriginParrent == value) return;
				this._OriginParrent = value;
			}
		}

		/// <summary>
		/// 梱包情報を取得または設定します。
		/// </summary>
		public string Packing {
			get { return this._Packing; }
			set {
				if (this._Packing == value) return;
				this._Packing = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 配置情報を取得または設定します。
		/// </summary>
		public object Parrent {
			get { return this._Parrent; }
			set {
				if (this._Parrent == value) return;
				this._Parrent = value;
				// IsModified is recalculated before SetInfo so the tooltip gets the "*変更あり"
				// marker. It compares by reference against the parent captured at construction, so
				// moving back to the original slot clears the flag when the schedule is also original.
				this.IsModified = this._OriginParrent != value || this._OriginSchedule != this._Schedule;

				this.SetInfo();
			}
		}

		/// <summary>
		/// パターンIDを取得または設定します。
		/// </summary>
		public int PatternId {
			get { return this._PatternId; }
			set {
				if (this._PatternId == value) return;
				this._PatternId = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 配達先都道府県IDを取得または設定します。
		/// </summary>
		public int PrefictureId {
			get { return this._PrefictureId; }
			set {
				if (this._PrefictureId == value) return;
				this._PrefictureId = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 引取先を取得または設定します。
		/// </summary>
		public string ReceiptAddress {
			get {
				if (string.IsNullOrEmpty(this._ReceiptAddress))
					return "";
				else {
					if (SystemInfo.IsQuaveto) {
						if (this._ReceiptAddress.Length > 7) {
							return this._ReceiptAddress.Substring(0, 7);
						} else {
							return this._ReceiptAddress;
						}
					} else {
						return _ReceiptAddress;
					}
				}
			}
			set {
				if (this._ReceiptAddress == value) return;
				this._ReceiptAddress = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 仕分けの場合、引取りからの配達を表します。
		/// </summary>
		public string ReceiptToDeliver {
			get { return _ReceiptToDeliver; }
			set {
				if (_ReceiptToDeliver == value) return;
				_ReceiptToDeliver = value;
				this.RaisePropertyChanged();
			}
		}
		string _ReceiptToDeliver;

		/// <summary>
		/// 売上を取得または設定します。
		/// </summary>
		public decimal Sales {
			get { return this._Sales; }
			set {
				if (this._Sales == value) return;
				this._Sales = value;
				this.RaisePropertyChanged();

				// A sales change rebuilds the tooltip as well, just as parent and schedule changes
				// do.
				this.SetInfo();
			}
		}

		/// <summary>
		/// 配達日時を取得または設定します。
		/// </summary>
		public DateTime Schedule {
			get { return this._Schedule; }
			set {
				if (this._Schedule == value) return;
				this._Schedule = value;
				this.RaisePropertyChanged();

				// IsModified stays set while either the schedule or the parent differs from the
				// original.
				this.IsModified = this._OriginSchedule != value || this._OriginParrent != this._Parrent;

				this.SetInfo();
			}
		}

		/// <summary>
		/// 更新日を取得または設定します。
		/// </summary>
		public DateTime UpdateDate {
			get { return this._UpdateDate; }
			set {
				if (this._UpdateDate == value) return;
				this._UpdateDate = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// 重量を取得または設定します。
		/// </summary>
		public decimal Weight {
			get { return this._Weight; }
			set {
				if (this._Weight == value) return;
				this._Weight = value;
				this.RaisePropertyChanged();
			}
		}

		/// <summary>
		/// Builds the stop list from Brothers, one block per entry with its time, type label, name,
		/// address and packing. A charter job ignores Brothers and shows only its own schedule,
		/// name and address.
		/// </summary>
		private void SetAllCutomerInfo( StringBuilder bulder ) {
			if (this._DeliverType == DeliverType.Charter) {
				bulder.AppendLine((_Schedule.ToString("M月d日 HH:mm") + " 常駐"));
				bulder.AppendLine(_Name);
				bulder.Append(_Address);
			} else {
				if (this.Brothers != null) {
					// Count() and ElementAt() enumerate Brothers again on each call. A lazily
					// evaluated sequence is therefore re-evaluated on every iteration.
					for (int i = 0; i < Brothers.Count(); i++) {
						var dlr = Brothers.ElementAt( i );

						// A brother without a schedule shows this placeholder instead of a date
						// and time.
						string scheduleText = "--:--(日時未設定)";
						if (dlr.Schedule.HasValue) {
							scheduleText = dlr.Schedule.Value.ToString( "M月d日 HH:mm" );
						}
						switch (dlr.DeliverType) {
						case DeliverType.Receipt:
							//文字列バッファに、配達情報ファイルの引取時間に文字列を付加した情報を追加します。
							bulder.AppendLine( scheduleText + " 引取" );

							//引取（＝スタート地点）住所を法人名部分のみに置き換え、
							//文字数が長い場合は省略して取得します。
							if (SystemInfo.IsQuaveto) {
								// Building the tooltip also updates ReceiptAddress and
								// ReceiptToDeliver, so these properties change as a side effect of
								// SetInfo. Address is read through its getter, so it is already
								// cut to 7 characters here.
								ReceiptAddress = dlr.CustomerAddress;
								ReceiptToDeliver = ReceiptAddress + "　⇔　" + Address;
							} else {
								// Outside QuaveTo mode the pickup address is shortened by
								// SystemInfo.GetOmitPrefectureName and ReceiptToDeliver is left
								// untouched.
								ReceiptAddress = SystemInfo.GetOmitPrefectureName( dlr.CustomerAddress );
							}

							break;

						case DeliverType.Deliver:
							//文字列バッファに、配達情報ファイルの配達時間に文字列を付加した情報を追加します。
							bulder.AppendLine( scheduleText + " 配達" );

							// This tests this job's own DeliverType, not the brother's, and only
							// the enum's default value enters the route text.
							if (DeliverType == default(DeliverType)) {
								if (SystemInfo.IsQuaveto) {
									// Address never returns null, so strStart is at least "".
									string strStart = Address;
									if (strStart.Length > 7) {
										strStart = strStart.Substring(0, 7);
									}

									string strGoal = dlr.CustomerAddress;
									if (strGoal.Length > 7) {
										strGoal = strGoal.Substring(0, 7);
									}

									// Both ends are cut to 7 characters. Two 10-character
									// addresses give 7 characters, the arrow, then 7 characters.
									ReceiptToDeliver = strStart + "　⇔　" + strGoal;
									DeliverPrefId = dlr.PrefectureId;
								}
							}
							break;

						// A shipper entry prints only this label in place of a time. Its packing
						// line is skipped further down.
						case DeliverType.Client:
							bulder.AppendLine( "【荷主】" );
							break;

						// Any other type is labelled as a pickup.
						default:
							bulder.AppendLine( scheduleText + " 引取" );
							break;
						}

						//文字列バッファに、配達情報ファイルの名前の情報を追加します。
						bulder.AppendLine( dlr.CustomerName );

						//文字列バッファに、配達情報ファイルの住所の情報を追加します。
						bulder.AppendLine( dlr.CustomerAddress );

						//文字列バッファに、配達情報ファイルの荷物数の情報が存在し、かつ配達先が顧客
						//出ない場合荷物数の情報を追加します。
						if (!string.IsNullOrEmpty( dlr.Packing ) && dlr.DeliverType != DeliverType.Client) {
							bulder.AppendLine( dlr.Packing );
						}

						//兄弟数が存在し、かつ兄弟数が存在数より小さいならば、フォーマットに用いる罫線を追加します。
						if (i < this.Brothers.Count() - 1) {
							bulder.AppendLine( "----------------------------" );
						}
					}
				}
			}
		}

		/// <summary>
		/// Used when the all-customer popup setting is off: one header line for this job's own
		/// type, then name and address. A type with no case gets no header line.
		/// </summary>
		private void SetDefaultCustomerInfo( StringBuilder bulder ) {
			//配達形態が引取なら
			switch (_DeliverType) {
				case DeliverType.Receipt:
					//文字列バッファに、配達情報ファイルの引取時間に文字列を付加した情報を追加します。
					bulder.AppendLine((_Schedule.ToString("M月d日 HH:mm") + " 引取"));
					break;

					//配達形態が配達なら
				case DeliverType.Deliver:
					//文字列バッファに、配達情報ファイルの配達時間に文字列を付加した情報を追加します。
					bulder.AppendLine((_Schedule.ToString("M月d日 HH:mm") + " 配達"));
					break;

					//配達形態が常駐なら
				case DeliverType.Charter:
					//文字列バッファに、配達情報ファイルの配達時間に文字列を付加した情報を追加します。
					bulder.AppendLine((_Schedule.ToString("M月d日 HH:mm") + " 常駐"));
					break;
			}

			//文字列バッファに、配達情報ファイルの名前の情報を追加します。
			bulder.AppendLine(_Name);

			//文字列バッファに、配達情報ファイルの住所の情報を追加します。
			bulder.Append(_Address);
		}

		/// <summary>
		/// 内部情報を格納するメソッドです。
		/// </summary>
		public void SetInfo() {
			//文字列バッファを初期化します。
			var bulder = new StringBuilder();

			//「修正行データかどうか」に真が格納されているなら、
			if (this.IsModified) {
				//文字列バッファに、修正があったことを示す情報を追加します。
				bulder.AppendLine( "*変更あり" );
			}

			//文字列バッファに、配達情報ファイルのオーダーコードの情報を追加します。
			bulder.AppendLine( this._OrderCode );

			//車輌番号があるとき導入
			string lblCarNo = "";
			// Each label is added only when its number is present. If both are absent, no vehicle
			// line is written at all.
			if (!string.IsNullOrEmpty(_CarNumber)) {
				lblCarNo += "車両： [" + _CarNumber + "]   ";
			}
			if (!string.IsNullOrEmpty(_CarNumber2)) {
				lblCarNo += "荷台： [" + _CarNumber2 + "]  ";
			}
			if (!string.IsNullOrEmpty(lblCarNo)) {
				bulder.AppendLine(lblCarNo);
			}

			//文字列バッファに、フォーマットに用いる罫線を追加します。
			bulder.AppendLine( "----------------------------" );

			//依頼先情報をすべて取得します。
			if (SystemInfo.PopupDeliverysAllCutomerInfo) {
				//文字列バッファに店舗情報をセットします。
				SetAllCutomerInfo( bulder );
			} else {
				//文字列バッファに店舗情報をセットします。
				SetDefaultCustomerInfo( bulder );
			}


			//文字列バッファを文字列に変換し、その文字列を配達情報ファイルのツールチップ用文字列の情報にセットします。
			this.DeliverInfo = bulder.ToString();
		}
	}
}
