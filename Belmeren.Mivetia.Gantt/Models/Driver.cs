/*
 * Keeps one driver's figures and seven delivery lists: the Preview list, today's list
 * (Deliveries), and the lists for each of the next five days. Assigning a list computes its
 * totals, attaches a collection-changed handler and, per item, a weak listener that copies the
 * item's IsModified into the driver. Only today's list feeds Sales, Contract and the two vehicle
 * numbers. Every list feeds its own load weight, and each weight setter raises or clears the
 * matching over-weight flag by comparing against MaxWeight. Collection changes rerun the weights
 * and an aggregate IsModified over all seven lists, while SetInfo rebuilds the display text only
 * when AreaNames is assigned.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Collections.ObjectModel;
using System.Collections.Specialized;

using Livet;
using Livet.Commands;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;

using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Gantt.Models {
	/// <summary>
	/// Inherits NotificationObject so RaisePropertyChanged reaches bound views; the notifying
	/// setters return early on an equal value, so assigning the current value raises no event.
	/// </summary>
	public sealed class Driver : NotificationObject {

		//-------------------------------------------------------------------------------------------------------------
		// プロパティ取得・設定
		//-------------------------------------------------------------------------------------------------------------

		private LivetCompositeDisposable _compositeDisposable;
		/// <summary>
		/// AreaNames is compared by reference, so editing the same list in place makes the setter
		/// return early and Info is not rebuilt.
		/// </summary>
		private List<string> _AreaNames;												// 配送エリア名情報
		private string _CellularMail;												// 携帯電話メールアドレス
		private decimal _Contract;													// 契約単価
		private Common.DriverType _DriverType;											// ドライバー区分
		private int _GroupId;														// グループ ID
		private string _Info;														// ドライバー情報
		private bool _IsAttend;														// 在籍状態
		private bool _IsExclusive;													// 専属区分
		private bool _IsModified;													// 変更状態
		private decimal _OperatingTime;												// 稼働時間
		private decimal _Rate;														// 売上歩合率
		private System.TimeSpan _RestraintTime;										// 拘束時間
		/// <summary>
		/// Sales and Contract are totals over today's list only, written by the Deliveries setter
		/// and OnCollectionChanged.
		/// </summary>
		private decimal _Sales;														// 売上金額
		private string _SortNumber;													// 配送順 No.（本部入力用）
		/// <summary>
		/// Both vehicle numbers come from today's list through SetVehicle1 and SetVehicle2, never
		/// from the other days.
		/// </summary>
		private string _Vehicle1;													// 使用車両1
		private string _Vehicle2;													// 使用車両2

		/// <summary>
		/// Today's list is the only one routed to OnCollectionChanged and the only one feeding
		/// money totals and vehicles; the other six feed just their weights and the modified flag.
		/// </summary>
		private ObservableCollection<Delivery> _Deliveries = null;					// 配送情報（今日）
		private ObservableCollection<Delivery> _Next2Deliveries = null;				// 配送情報（後々日２）
		private ObservableCollection<Delivery> _Next3Deliveries = null;				// 配送情報（後々日３）
		private ObservableCollection<Delivery> _Next4Deliveries = null;				// 配送情報（後々日４）
		private ObservableCollection<Delivery> _Next5Deliveries = null;				// 配送情報（後々日５）
		private ObservableCollection<Delivery> _NextDeliveries = null;				// 配送情報（翌日）
		private ObservableCollection<Delivery> _PreviewDeliveries = null;			// 配送情報（前直）

		/// <summary>
		/// These flags are written only by the matching weight setters, never directly by the list
		/// code.
		/// </summary>
		private bool _IsOverNext2Weight;											// 貨物重量オーバーフラグ（後々日２）
		private bool _IsOverNext3Weight;											// 貨物重量オーバーフラグ（後々日３）
		private bool _IsOverNext4Weight;											// 貨物重量オーバーフラグ（後々日４）
		private bool _IsOverNext5Weight;											// 貨物重量オーバーフラグ（後々日５）
		private bool _IsOverNextWeight;												// 貨物重量オーバーフラグ（翌日）
		private bool _IsOverPreviewWeight;											// 貨物重量オーバーフラグ（前直）
		private bool _IsOverTodayWeight;											// 貨物重量オーバーフラグ（今日）

		/// <summary>
		/// MaxWeight is read only inside the weight setters, so changing it alone leaves all seven
		/// flags as they were until a weight next changes.
		/// </summary>
		private decimal _MaxWeight;													// 最大積車量（ドライバー用トレー表示で適用する）
		private decimal _Next2Weight;												// 積込貨物重量（後々日２）
		private decimal _Next3Weight;												// 積込貨物重量（後々日３）
		private decimal _Next4Weight;												// 積込貨物重量（後々日４）
		private decimal _Next5Weight;												// 積込貨物重量（後々日５）
		private decimal _NextWeight;												// 積込貨物重量（翌日）
		private decimal _PreviewWeight;												// 積込貨物重量（前直）
		private decimal _TotalWeight;												// 積込貨物重量（今日）

		#region AreaNames 配送エリア名情報
		/// <summary>
		/// 配送エリア名情報を取得・設定
		/// </summary>
		public List<string> AreaNames {
			get { return this._AreaNames; }
			set {
				if (this._AreaNames == value) return;
				this._AreaNames = value;
				this.RaisePropertyChanged("AreaNames");

				// SetInfo also reads Code, Name and IsAttend, but only this setter calls it, so
				// set those first for Info to include them.
				SetInfo();
			}
		}
		#endregion

		#region CellularMail 携帯電話メールアドレス
		/// <summary>
		/// 携帯電話メールアドレスを取得・設定
		/// </summary>
		public string CellularMail {
			get { return this._CellularMail; }
			set {
				if (this._CellularMail == value) return;
				this._CellularMail = value;
				this.RaisePropertyChanged("CellularMail");
			}
		}
		#endregion

		#region Code コード情報
		/// <summary>
		/// コード情報を取得・設定
		/// </summary>
		public string Code {
			// Auto-property with no change notification; its value reaches Info only on the next
			// AreaNames assignment.
			get;
			set;
		}
		#endregion

		#region Contract 契約単価
		/// <summary>
		/// 契約単価を取得・設定
		/// </summary>
		public decimal Contract {
			get { return this._Contract; }
			set {
				if (this._Contract == value) return;
				this._Contract = value;
				this.RaisePropertyChanged("Contract");
			}
		}
		#endregion

		#region DriverType ドライバー区分
		/// <summary>
		/// ドライバー区分を取得・設定
		/// </summary>
		public Common.DriverType DriverType {
			get { return _DriverType; }
			set {
				if (this._DriverType == value) return;
				this._DriverType = value;
				this.RaisePropertyChanged("DriverType");
			}
		}
		#endregion

		#region GroupId グループ ID
		/// <summary>
		/// グループ ID を取得・設定
		/// </summary>
		public int GroupId {
			get { return this._GroupId; }
			set {
				if (this._GroupId == value) return;
				this._GroupId = value;
				this.RaisePropertyChanged("GroupId");
			}
		}
		#endregion

		#region Id ドライバー ID
		/// <summary>
		/// ドライバー ID を取得・設定
		/// </summary>
		public int Id {
			get;
			set;
		}
		#endregion

		#region Info ドライバー情報
		/// <summary>
		/// ドライバー情報を取得・設定
		/// </summary>
		public string Info {
			get { return this._Info; }
			set {
				if (this._Info == value) return;
				this._Info = value;
				this.RaisePropertyChanged("Info");
			}
		}
		#endregion

		#region IsAttend 在籍状態
		/// <summary>
		/// 在籍状態を取得・設定
		/// </summary>
		public bool IsAttend {
			get { return this._IsAttend; }
			set {
				if (this._IsAttend == value) return;
				// Info is not rebuilt here, so the 退勤中 marker in Info reflects IsAttend as of the
				// last AreaNames assignment.
				this._IsAttend = value;
				this.RaisePropertyChanged("IsAttend");
			}
		}
		#endregion

		#region IsExclusive 専属区分
		/// <summary>
		/// 専属区分を取得・設定
		/// </summary>
		public bool IsExclusive {
			get { return this._IsExclusive; }
			set {
				if (this._IsExclusive == value) return;
				this._IsExclusive = value;
				this.RaisePropertyChanged("IsExclusive");
			}
		}
		#endregion

		#region IsModified 変更状態
		/// <summary>
		/// 変更状態を取得・設定
		/// </summary>
		public bool IsModified {
			get { return this._IsModified; }
			set {
				// Written by the per-item listeners, by SetIsModified after collection changes,
				// and by callers; the last writer wins, so one item turning false clears the flag
				// even while another item is still modified, until a collection change recomputes
				// it.
				if (this._IsModified == value) return;
				this._IsModified = value;
				this.RaisePropertyChanged("IsModified");
			}
		}
		#endregion

		#region Kana フリガナ
		/// <summary>
		/// フリガナを取得・設定
		/// </summary>
		public string Kana {
			get;
			set;
		}
		#endregion

		#region Name 名前（姓名）
		/// <summary>
		/// 名前（姓名）を取得・設定
		/// </summary>
		public string Name {
			// No notification; used as the second line of Info.
			get;
			set;
		}
		#endregion

		#region OperatingTime 稼働時間
		/// <summary>
		/// 稼働時間を取得・設定
		/// </summary>
		public decimal OperatingTime {
			get { return this._OperatingTime; }
			set {
				if (this._OperatingTime == value) return;
				this._OperatingTime = value;
				this.RaisePropertyChanged("OperatingTime");
			}
		}
		#endregion

		#region Rate 売上歩合率
		/// <summary>
		/// 売上歩合率を取得・設定
		/// </summary>
		public decimal Rate {
			get { return this._Rate; }
			set {
				if (this._Rate == value) return;
				// Rate is applied to item Contracts only inside OnCollectionChanged; changing it
				// here recomputes nothing.
				this._Rate = value;
				this.RaisePropertyChanged("Rate");
			}
		}
		#endregion

		#region RestraintTime 拘束時間
		/// <summary>
		/// 拘束時間を取得・設定
		/// </summary>
		public TimeSpan RestraintTime {
			get { return this._RestraintTime; }
			set {
				if (this._RestraintTime == value) return;
				this._RestraintTime = value;
				this.RaisePropertyChanged("RestraintTime");
			}
		}
		#endregion

		#region Sales 売上金額
		/// <summary>
		///  売上金額を取得・設定
		/// </summary>
		public decimal Sales {
			get { return this._Sales; }
			set {
				if (this._Sales == value) return;
				this._Sales = value;
				this.RaisePropertyChanged("Sales");
			}
		}
		#endregion

		#region SortNumber 配送順 No.（本部入力用）
		/// <summary>
		/// 配送順 No.（本部入力用）を取得・設定
		/// </summary>
		public string SortNumber {
			get { return this._SortNumber; }
			set {
				if (this._SortNumber == value) return;
				this._SortNumber = value;
				this.RaisePropertyChanged("SortNumber");
			}
		}
		#endregion

		#region Vehicle1 使用車両1
		/// <summary>
		/// 使用車両1を取得・設定
		/// </summary>
		public string Vehicle1 {
			get { return this._Vehicle1; }
			set {
				if (this._Vehicle1 == value) return;
				this._Vehicle1 = value;
				this.RaisePropertyChanged("Vehicle1");
			}
		}
		#endregion

		#region Vehicle2 車両2
		/// <summary>
		/// 車両2を取得・設定
		/// </summary>
		public string Vehicle2 {
			get { return this._Vehicle2; }
			set {
				if (this._Vehicle2 == value) return;
				this._Vehicle2 = value;
				this.RaisePropertyChanged("Vehicle2");
			}
		}
		#endregion

		#region Deliveries 配送情報（今日）
		/// <summary>
		/// 配送情報（今日）を取得・設定
		/// </summary>
		public ObservableCollection<Delivery> Deliveries {
			get { return this._Deliveries; }
			set {
				// Reassigning the same collection skips all setup below, so its handler and
				// listeners are not attached twice.
				if (this._Deliveries == value) return;
				this._Deliveries = value;
				// Unlike the other day lists, the notification comes before the totals, and the
				// items keep their IsModified state and Parrent references as they are.
				this.RaisePropertyChanged("Deliveries");
				if (this._Deliveries!=null) {
					// Sales and Contract sum every item, closed ones included, whereas the weight
					// below skips closed items.
					this.Sales = this._Deliveries.Sum(d => d.Sales);
					this.Contract = this._Deliveries.Sum(d => d.Contract);
					// E.g. open items weighing 1200 and 900 plus a closed 500 give 2100; with
					// MaxWeight 2000 the TotalWeight setter sets IsOverTodayWeight to true.
					this.TotalWeight = this._Deliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
					this.SetVehicle1(this._Deliveries);
					this.SetVehicle2(this._Deliveries);
					// Additions and removals go to OnCollectionChanged, which reruns per-item
					// Contract, the totals, the vehicles, the modified flag and all weights.
					this._Deliveries.CollectionChanged += OnCollectionChanged;
					// Listeners are attached only to items present now; OnCollectionChanged
					// attaches none to items added later.
					foreach (var delivery in this._Deliveries) {
						PropertyChangedWeakEventListener l
							= new PropertyChangedWeakEventListener(delivery, (sender, e) => {
								if (delivery!=null) {
									if (e.PropertyName=="IsModified") {
										// Copies this single item's flag, so the driver flag
										// follows whichever item changed last rather than all
										// items.
										this.IsModified = delivery.IsModified;
									}
								}
							});
						// The delivery holds the listener only weakly, so keeping it in
						// _compositeDisposable is what keeps this forwarding alive; without it the
						// listener can be collected and stop firing.
						this._compositeDisposable.Add(l);
					}
				}
			}
		}
		#endregion

		#region Next2Deliveries 配送情報（後々日２）
		/// <summary>
		/// 配送情報（後々日２）を取得・設定
		/// </summary>
		public ObservableCollection<Delivery> Next2Deliveries {
			get { return this._Next2Deliveries; }
			set {
				if (this._Next2Deliveries == value) return;
				this._Next2Deliveries = value;
				if (this._Next2Deliveries!=null) {
					// Additions and removals go to OnOtherCollectionChanged, which refreshes only
					// the modified flag and weights.
					this._Next2Deliveries.CollectionChanged += OnOtherCollectionChanged;
					// Computed before the items are reset, from the list as assigned; an empty
					// list gives 0.
					this.Next2Weight = this._Next2Deliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
					foreach (var delivery in this._Next2Deliveries) {
						// Both OriginParrent and Parrent are set to this list for every item
						// present at assignment, replacing whatever they held.
						delivery.OriginParrent = this._Next2Deliveries;
						delivery.Parrent = this._Next2Deliveries;
						// The reset runs before the listener is attached, so it does not reach the
						// driver's IsModified; the driver flag itself keeps its previous value.
						delivery.IsModified = false;
						// This listener is kept in _compositeDisposable.
						var l = new PropertyChangedWeakEventListener(delivery, (sender, e) => {
							if (delivery!=null) {
								if (e.PropertyName=="IsModified") {
									this.IsModified = delivery.IsModified;
								}
							}
						});
						this._compositeDisposable.Add(l);
					}
				}
				// Raised after setup so bound views see the new weight and flag already in place;
				// a null assignment skips setup but still notifies.
				this.RaisePropertyChanged("Next2Deliveries");
			}
		}
		#endregion

		#region Next3Deliveries 配送情報（後々日３）
		/// <summary>
		/// 配送情報（後々日３）を取得・設定
		/// </summary>
		public ObservableCollection<Delivery> Next3Deliveries {
			get { return this._Next3Deliveries; }
			set {
				if (this._Next3Deliveries == value) return;
				this._Next3Deliveries = value;
				if (this._Next3Deliveries!=null) {
					// Same steps as Next2Deliveries, with the weight landing in Next3Weight and
					// IsOverNext3Weight.
					this._Next3Deliveries.CollectionChanged += OnOtherCollectionChanged;
					this.Next3Weight = this._Next3Deliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
					foreach (var delivery in this._Next3Deliveries) {
						delivery.OriginParrent = this._Next3Deliveries;
						delivery.Parrent = this._Next3Deliveries;
						delivery.IsModified = false;
						var l = new PropertyChangedWeakEventListener(delivery, (sender, e) => {
							if (delivery!=null) {
								if (e.PropertyName=="IsModified") {
									this.IsModified = delivery.IsModified;
								}
							}
						});
						this._compositeDisposable.Add(l);
					}
				}
				this.RaisePropertyChanged("Next3Deliveries");
			}
		}
		#endregion

		#region Next4Deliveries 配送情報（後々日４）
		/// <summary>
		/// 配送情報（後々日４）を取得・設定
		/// </summary>
		public ObservableCollection<Delivery> Next4Deliveries {
			get { return this._Next4Deliveries; }
			set {
				if (this._Next4Deliveries == value) return;
				this._Next4Deliveries = value;
				if (this._Next4Deliveries!=null) {
					this._Next4Deliveries.CollectionChanged += OnOtherCollectionChanged;
					// Closed items are excluded; if every item is closed the weight is 0 and the
					// flag is cleared unless MaxWeight is negative.
					this.Next4Weight = this._Next4Deliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
					foreach (var delivery in this._Next4Deliveries) {
						delivery.OriginParrent = this._Next4Deliveries;
						delivery.Parrent = this._Next4Deliveries;
						delivery.IsModified = false;
						var l = new PropertyChangedWeakEventListener(delivery, (sender, e) => {
							if (delivery!=null) {
								if (e.PropertyName=="IsModified") {
									this.IsModified = delivery.IsModified;
								}
							}
						});
						this._compositeDisposable.Add(l);
					}
				}
				this.RaisePropertyChanged("Next4Deliveries");
			}
		}
		#endregion

		#region Next5Deliveries 配送情報（後々日５）
		/// <summary>
		/// 配送情報（後々日５）を取得・設定
		/// </summary>
		public ObservableCollection<Delivery> Next5Deliveries {
			get { return this._Next5Deliveries; }
			set {
				if (this._Next5Deliveries == value) return;
				this._Next5Deliveries = value;
				if (this._Next5Deliveries!=null) {
					this._Next5Deliveries.CollectionChanged += OnOtherCollectionChanged;
					this.Next5Weight = this._Next5Deliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
					foreach (var delivery in this._Next5Deliveries) {
						delivery.OriginParrent = this._Next5Deliveries;
						delivery.Parrent = this._Next5Deliveries;
						// Items arrive here marked unmodified whatever state they carried, so
						// edits made before assignment no longer count toward the driver flag.
						delivery.IsModified = false;
						var l = new PropertyChangedWeakEventListener(delivery, (sender, e) => {
							if (delivery!=null) {
								if (e.PropertyName=="IsModified") {
									this.IsModified = delivery.IsModified;
								}
							}
						});
						this._compositeDisposable.Add(l);
					}
				}
				this.RaisePropertyChanged("Next5Deliveries");
			}
		}
		#endregion

		#region NextDeliveries 配送情報（翌日）
		/// <summary>
		/// 配送情報（翌日）を取得・設定
		/// </summary>
		public ObservableCollection<Delivery> NextDeliveries {
			get { return this._NextDeliveries; }
			set {
				if (this._NextDeliveries == value) return;
				this._NextDeliveries = value;
				if (this._NextDeliveries!=null) {
					this._NextDeliveries.CollectionChanged += OnOtherCollectionChanged;
					// Same setup as the day 2 to 5 lists, with the listeners kept in
					// _compositeDisposable as for today.
					this.NextWeight = this._NextDeliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
					foreach (var delivery in this._NextDeliveries) {
						delivery.OriginParrent = this._NextDeliveries;
						delivery.Parrent = this._NextDeliveries;
						delivery.IsModified = false;
						PropertyChangedWeakEventListener l
							= new PropertyChangedWeakEventListener(delivery, (sender, e) => {
								if (delivery!=null) {
									if (e.PropertyName=="IsModified") {
										this.IsModified = delivery.IsModified;
									}
								}
							});
						this._compositeDisposable.Add(l);
					}
				}
				this.RaisePropertyChanged("NextDeliveries");
			}
		}
		#endregion

		#region PreviewDeliveries 配送情報（前直）
		/// <summary>
		/// 配送情報（前直）を取得・設定
		/// </summary>
		public ObservableCollection<Delivery> PreviewDeliveries {
			get { return this._PreviewDeliveries; }
			set {
				if (this._PreviewDeliveries == value) return;
				this._PreviewDeliveries = value;
				if (this._PreviewDeliveries!=null) {
					this._PreviewDeliveries.CollectionChanged += OnOtherCollectionChanged;
					// The Preview list's weight feeds PreviewWeight and IsOverPreviewWeight, and
					// its items count toward the driver flag like any other list.
					this.PreviewWeight = this._PreviewDeliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
					foreach (var delivery in this._PreviewDeliveries) {
						delivery.OriginParrent = this._PreviewDeliveries;
						delivery.Parrent = this._PreviewDeliveries;
						delivery.IsModified = false;
						var l = new PropertyChangedWeakEventListener(delivery, (sender, e) => {
							if (delivery!=null) {
								if (e.PropertyName=="IsModified") {
									this.IsModified = delivery.IsModified;
								}
							}
						});
						this._compositeDisposable.Add(l);
					}
				}
				this.RaisePropertyChanged("PreviewDeliveries");
			}
		}
		#endregion

		#region IsOverNext2Weight 貨物重量オーバーフラグ（後々日２）
		/// <summary>
		/// 貨物重量オーバーフラグ（後々日２）を取得・設定
		/// </summary>
		public bool IsOverNext2Weight {
			get { return this._IsOverNext2Weight; }
			set {
				if (this._IsOverNext2Weight == value) return;
				this._IsOverNext2Weight = value;
				this.RaisePropertyChanged("IsOverNext2Weight");
			}
		}
		#endregion

		#region IsOverNext3Weight 貨物重量オーバーフラグ（後々日３）
		/// <summary>
		/// 貨物重量オーバーフラグ（後々日３）を取得・設定
		/// </summary>
		public bool IsOverNext3Weight {
			get { return this._IsOverNext3Weight; }
			set {
				if (this._IsOverNext3Weight == value) return;
				this._IsOverNext3Weight = value;
				this.RaisePropertyChanged("IsOverNext3Weight");
			}
		}
		#endregion

		#region IsOverNext4Weight 貨物重量オーバーフラグ（後々日４）
		/// <summary>
		/// 貨物重量オーバーフラグ（後々日４）を取得・設定
		/// </summary>
		public bool IsOverNext4Weight {
			get { return this._IsOverNext4Weight; }
			set {
				if (this._IsOverNext4Weight == value) return;
				this._IsOverNext4Weight = value;
				this.RaisePropertyChanged("IsOverNext4Weight");
			}
		}
		#endregion

		#region IsOverNext5Weight 貨物重量オーバーフラグ（後々日５）
		/// <summary>
		/// 貨物重量オーバーフラグ（後々日５）を取得・設定
		/// </summary>
		public bool IsOverNext5Weight {
			get { return this._IsOverNext5Weight; }
			set {
				if (this._IsOverNext5Weight == value) return;
				this._IsOverNext5Weight = value;
				this.RaisePropertyChanged("IsOverNext5Weight");
			}
		}
		#endregion

		#region IsOverNextWeight 貨物重量オーバーフラグ（翌日）
		/// <summary>
		/// 貨物重量オーバーフラグ（翌日）を取得・設定
		/// </summary>
		public bool IsOverNextWeight {
			get { return this._IsOverNextWeight; }
			set {
				if (this._IsOverNextWeight == value) return;
				this._IsOverNextWeight = value;
				this.RaisePropertyChanged("IsOverNextWeight");
			}
		}
		#endregion

		#region IsOverPreviewWeight 貨物重量オーバーフラグ（前直）
		/// <summary>
		/// 貨物重量オーバーフラグ（前直）を取得・設定
		/// </summary>
		public bool IsOverPreviewWeight {
			get { return this._IsOverPreviewWeight; }
			set {
				if (this._IsOverPreviewWeight == value) return;
				this._IsOverPreviewWeight = value;
				this.RaisePropertyChanged("IsOverPreviewWeight");
			}
		}
		#endregion

		#region IsOverTodayWeight 貨物重量オーバーフラグ（今日）
		/// <summary>
		/// 貨物重量オーバーフラグ（今日）を取得・設定
		/// </summary>
		public bool IsOverTodayWeight {
			get { return this._IsOverTodayWeight; }
			set {
				if (this._IsOverTodayWeight == value) return;
				this._IsOverTodayWeight = value;
				this.RaisePropertyChanged("IsOverTodayWeight");
			}
		}
		#endregion

		#region MaxWeight 最大積車量（ドライバー用トレー表示で適用する）
		/// <summary>
		/// 最大積車量（ドライバー用トレー表示で適用する）を取得・設定
		/// </summary>
		public decimal MaxWeight {
			get { return this._MaxWeight; }
			set {
				if (this._MaxWeight == value) return;
				this._MaxWeight = value;
				this.RaisePropertyChanged("MaxWeight");
			}
		}
		#endregion

		#region Next2Weight 積込貨物重量（後々日２）
		/// <summary>
		/// 積込貨物重量（後々日２）を取得・設定
		/// </summary>
		public decimal Next2Weight {
			get { return this._Next2Weight; }
			set {
				// An unchanged weight returns here, so the flag is not re-checked against a
				// MaxWeight that changed meanwhile.
				if (this._Next2Weight == value) return;
				this._Next2Weight = value;
				// Strict comparison: a load exactly equal to MaxWeight is not over; with MaxWeight
				// left at its default 0, any positive load is over.
				this.IsOverNext2Weight 
					= (this._Next2Weight>this.MaxWeight);
				this.RaisePropertyChanged("Next2Weight");
			}
		}
		#endregion

		#region Next3Weight 積込貨物重量（後々日３）
		/// <summary>
		/// 積込貨物重量（後々日３）を取得・設定
		/// </summary>
		public decimal Next3Weight {
			get { return this._Next3Weight; }
			set {
				if (this._Next3Weight == value) return;
				this._Next3Weight = value;
				this.IsOverNext3Weight 
					= (this._Next3Weight>this.MaxWeight);
				this.RaisePropertyChanged("Next3Weight");
			}
		}
		#endregion

		#region Next4Weight 積込貨物重量（後々日４）
		/// <summary>
		/// 積込貨物重量（後々日４）を取得・設定
		/// </summary>
		public decimal Next4Weight {
			get { return this._Next4Weight; }
			set {
				if (this._Next4Weight == value) return;
				this._Next4Weight = value;
				this.IsOverNext4Weight 
					= (this._Next4Weight>this.MaxWeight);
				this.RaisePropertyChanged("Next4Weight");
			}
		}
		#endregion

		#region Next5Weight 積込貨物重量（後々日５）
		/// <summary>
		/// 積込貨物重量（後々日５）を取得・設定
		/// </summary>
		public decimal Next5Weight {
			get { return this._Next5Weight; }
			set {
				if (this._Next5Weight == value) return;
				this._Next5Weight = value;
				this.IsOverNext5Weight
					= (this._Next5Weight>this.MaxWeight);
				this.RaisePropertyChanged("Next5Weight");
			}
		}
		#endregion

		#region NextWeight 積込貨物重量（翌日）
		/// <summary>
		/// 積込貨物重量（翌日）を取得・設定
		/// </summary>
		public decimal NextWeight {
			get { return this._NextWeight; }
			set {
				if (this._NextWeight == value) return;
				this._NextWeight = value;
				this.IsOverNextWeight 
					= (this._NextWeight>this.MaxWeight);
				this.RaisePropertyChanged("NextWeight");
			}
		}
		#endregion

		#region PreviewWeight 積込貨物重量（前直）
		/// <summary>
		/// 積込貨物重量（前直）を取得・設定
		/// </summary>
		public decimal PreviewWeight {
			get { return this._PreviewWeight; }
			set {
				if (this._PreviewWeight == value) return;
				this._PreviewWeight = value;
				this.IsOverPreviewWeight 
					= (this._PreviewWeight>this.MaxWeight);
				this.RaisePropertyChanged("PreviewWeight");
			}
		}
		#endregion

		#region TotalWeight 積込貨物重量（今日）
		/// <summary>
		/// 積込貨物重量（今日）を取得・設定
		/// </summary>
		public decimal TotalWeight {
			get { return this._TotalWeight; }
			set {
				if (this._TotalWeight == value) return;
				this._TotalWeight = value;
				// The flag is updated before the weight notification, so a handler reacting to
				// TotalWeight already sees the matching IsOverTodayWeight.
				this.IsOverTodayWeight 
					= (this._TotalWeight>this.MaxWeight);
				this.RaisePropertyChanged("TotalWeight");
			}
		}
		#endregion

		//-------------------------------------------------------------------------------------------------------------
		// コンストラクタ／コンストラクタ補助
		//-------------------------------------------------------------------------------------------------------------

		public Driver() {
			// Runs the Deliveries setter with an empty list, so its loop attaches no listener
			// before _compositeDisposable is created on the next line; any non-empty list must
			// wait until that exists.
			this.Deliveries = new ObservableCollection<Delivery>();
			this._compositeDisposable = new LivetCompositeDisposable();
		}

		//-------------------------------------------------------------------------------------------------------------
		// イベントハンドラ
		//-------------------------------------------------------------------------------------------------------------

		void OnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e) {
			// Guard for today's list having been set to null.
			if (this._Deliveries==null) return;
			// Only modified items of type Delivery get Contract recalculated from their own Sales
			// and the driver's Rate; other types and unmodified items keep their Contract.
			var deliveries = this._Deliveries.Where(d =>
				d.DeliverType==DeliverType.Delivery&&d.IsModified);
			foreach (var delivery in deliveries) {
				delivery.Contract
					= CommonModule.GetNumericFloor(delivery.Sales, this.Rate);
			}
			// Summed after the per-item step so the driver Contract includes the recalculated
			// values.
			this.Contract = this._Deliveries.Sum(d => d.Contract);
			this.Sales = this._Deliveries.Sum(d => d.Sales);
			this.SetVehicle1(this._Deliveries);
			this.SetVehicle2(this._Deliveries);
			this.SetIsModified();
			// Recomputes the weights of all seven lists, but unchanged values return early in
			// their setters, so only changed weights notify.
			this.SetWeight();
		}

		/// <summary>
		/// Sales, Contract and vehicles depend only on today's list, so changes to the other lists
		/// refresh only the modified flag and weights.
		/// </summary>
		void OnOtherCollectionChanged(object sender, NotifyCollectionChangedEventArgs e) {
			this.SetIsModified();
			this.SetWeight();
		}


		//-------------------------------------------------------------------------------------------------------------
		// プライベート関数（内部で使用される関数群）
		//-------------------------------------------------------------------------------------------------------------

		private void SetInfo() {
			// With Code "001", IsAttend false and AreaNames ["北","南"], Info becomes three lines:
			// "001  *退勤中", the Name, and "配送エリア： 北・南"; a null or empty list ends with "配送エリア：
			// 指定なし".
			var sb = new StringBuilder();
			sb.Append(this.Code);
			if (!this.IsAttend) {
				sb.Append("  *退勤中");
			}
			sb.AppendLine();
			sb.Append(this.Name);
			sb.AppendLine();
			if (this.AreaNames!=null&&this.AreaNames.Any()) {
				sb.AppendFormat("配送エリア： {0}"
					, string.Join("・", this.AreaNames));
			}
			else {
				sb.Append("配送エリア： 指定なし");
			}
			this.Info = sb.ToString();
		}

		/// <summary>
		/// 編集区分 更新処理
		/// </summary>
		private void SetIsModified() {
			// ORs Any(IsModified) over all seven lists, skipping null ones: true if any item in
			// any list is modified, false when every list is null, empty or clean.
			this.IsModified
				= (
				(this._PreviewDeliveries!=null&&this._PreviewDeliveries.Any(d => d.IsModified))
				||
				(this._Deliveries!=null&&this._Deliveries.Any(d => d.IsModified))
				||
				(this._NextDeliveries!=null&&this._NextDeliveries.Any(d => d.IsModified))
				||
				(this._Next2Deliveries!=null&&this._Next2Deliveries.Any(d => d.IsModified))
				||
				(this._Next3Deliveries!=null&&this._Next3Deliveries.Any(d => d.IsModified))
				||
				(this._Next4Deliveries!=null&&this._Next4Deliveries.Any(d => d.IsModified))
				||
				(this._Next5Deliveries!=null&&this._Next5Deliveries.Any(d => d.IsModified))
				);
		}

		/// <summary>
		/// 総積車量 更新処理
		/// </summary>
		private void SetWeight() {
			// Each weight is the sum of Weight over items whose IsClosed is false; a null list
			// keeps its last weight and flag.
			if (this._PreviewDeliveries!=null) {
				this.PreviewWeight
					= this._PreviewDeliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
			}
			if (this._Deliveries!=null) {
				this.TotalWeight
					= this._Deliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
			}
			if (this._NextDeliveries!=null) {
				this.NextWeight
					= this._NextDeliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
			}
			if (this._Next2Deliveries!=null) {
				this.Next2Weight
					= this._Next2Deliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
			}
			if (this._Next3Deliveries!=null) {
				this.Next3Weight
					= this._Next3Deliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
			}
			if (this._Next4Deliveries!=null) {
				this.Next4Weight
					= this._Next4Deliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
			}
			if (this._Next5Deliveries!=null) {
				this.Next5Weight
					= this._Next5Deliveries.Where(d => !d.IsClosed).Sum(d => d.Weight);
			}
		}

		/// <summary>
		/// 使用車両1 更新処理
		/// </summary>
		private void SetVehicle1(IEnumerable<Delivery> deliveries) {
			// A null or empty list returns here with Vehicle1 unchanged.
			if (deliveries==null||!deliveries.Any()) return;
			// Takes the first item in list order that is open and neither Charter nor Client;
			// later items are not searched even if this one has no CarNumber.
			var delivery
				= deliveries
				.FirstOrDefault(d
					=> !d.IsClosed
					&&d.DeliverType!=DeliverType.Charter
					&&d.DeliverType!=DeliverType.Client);
			// No match or an empty CarNumber leaves the previous Vehicle1 in place, so removing
			// the matching item does not clear it.
			if (delivery!=null&&!string.IsNullOrEmpty(delivery.CarNumber)) {
				if (this.Vehicle1!=delivery.CarNumber) {
					this.Vehicle1 = delivery.CarNumber;
				}
			}
		}

		/// <summary>
		/// 使用車両2 更新処理
		/// </summary>
		private void SetVehicle2(IEnumerable<Delivery> deliveries) {
			if (deliveries==null||!deliveries.Any()) return;
			// Same selection as SetVehicle1, but an empty CarNumber2 keeps the old Vehicle2, so
			// the two vehicles can end up taken from different items over time.
			var delivery
				= deliveries
				.FirstOrDefault(d
					=> !d.IsClosed
					&&d.DeliverType!=DeliverType.Charter
					&&d.DeliverType!=DeliverType.Client);
			if (delivery!=null&&!string.IsNullOrEmpty(delivery.CarNumber2)) {
				if (this.Vehicle2!=delivery.CarNumber2) {
					this.Vehicle2 = delivery.CarNumber2;
				}
			}
		}
	}
}
