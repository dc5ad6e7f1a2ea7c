/*
 * Backs one customer block of a WPF order screen: it holds a working Customer instance and exposes
 * its fields as bindable properties that raise change notifications through the Livet base.
 * Assigning Customer or calling SetCustomer swaps the held instance, recomputes the lock, the
 * identification text and the order-linked model, and then rebroadcasts every field. Edits to the
 * address and name fields call SetIsPropertyChanged, which reloads the stored record by id and
 * compares text fields. Setting CustomerType picks how data is copied from the client block and
 * repaints the field brushes from CustomerType, EditType and EditState. Commands clear the block,
 * copy from the client view model, copy the note, open the edit form and search; whether they can
 * run follows IsReadOnly or CustomerId.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Linq;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Windows.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

using Livet;
using Livet.Commands;

using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Order;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Order2
{
	/// <summary>
	/// SearchCommand, the packing list and the input settings are set up only when SystemInfo has
	/// an instance; otherwise they stay at their defaults.
	/// </summary>
	public sealed class CustomerViewModel2 : Mivetia.Windows.BaseViewModel
	{
		#region 編集状態

			// 変更が加えられているか
			private bool _IsPropertyChanged;

			// 編集状態
			private EditState _EditState = EditState.Started;

			// 入力種別
			private EditType _EditType;

			// 入力・編集可否
			private bool _IsReadOnly;

			/// <summary>
			/// Assigning this raises no notification and repaints nothing. The colour methods read
			/// _EditState only when SetControlColor runs from the CustomerType setter, so set this
			/// before CustomerType for it to take effect.
			/// </summary>
			public EditState EditState
			{
				[DebuggerNonUserCode]
				get
				{
					return _EditState;
				}
				set
				{
					_EditState = value;
				}
			}

			/// <summary>
			/// Like EditState, this is read by the colour methods only when CustomerType changes.
			/// ValidateInput also passes it to the validator. Assigning it on its own repaints
			/// nothing.
			/// </summary>
			public EditType EditType
			{
				[DebuggerNonUserCode]
				get
				{
					return _EditType;
				}
				set
				{
					_EditType = value;
				}
			}

			public bool IsReadOnly
			{
				[DebuggerNonUserCode]
				get
				{
					return _IsReadOnly;
				}
				set
				{
					if (_IsReadOnly == value)
					{
						return;
					}
					_IsReadOnly = value;
					RaisePropertyChanged(nameof(IsReadOnly));

					// Re-queries the commands because CanExecute returns the inverse of this flag.
					// UpdateCommands does nothing while SystemInfo has no instance.
					UpdateCommands();
				}
			}

			// 選択状態
			private bool _IsSelected;

			public bool IsSelected
			{
				get
				{
					return _IsSelected;
				}
				set
				{
					if (_IsSelected == value)
					{
						return;
					}
					_IsSelected = value;
					RaisePropertyChanged(nameof(IsSelected));

					// Triggers the same command refresh as IsReadOnly, including the rebuilt
					// SearchCommand.
					UpdateCommands();
				}
			}

			// 顧客コードを表示するか
			private bool _IsShowCustomerCode;

			public bool IsShowCustomerCode
			{
				[DebuggerNonUserCode]
				get
				{
					return _IsShowCustomerCode;
				}
				set
				{
					if (_IsShowCustomerCode == value) return;
					_IsShowCustomerCode = value;
					RaisePropertyChanged(nameof(IsShowCustomerCode));
				}
			}

			// 注文備考への複写を使うか
			private bool _IsUseCopyToOrderNote;

			public bool IsUseCopyToOrderNote
			{
				[DebuggerNonUserCode]
				get
				{
					return _IsUseCopyToOrderNote;
				}
				set
				{
					if (_IsUseCopyToOrderNote == value) return;
					_IsUseCopyToOrderNote = value;
					RaisePropertyChanged(nameof(IsUseCopyToOrderNote));
				}
			}

		#endregion 編集状態

		#region 顧客

			// 住所
			public string PrefectureName
			{
				get
				{
					if (_Customer == null) return "";
					return _Customer.PrefectureName;
				}
			}

			public string Address
			{
				[DebuggerNonUserCode]
				get
				{
					if (_Customer == null) return "";
					return _Customer.Address;
				}
				// Like the other customer-field setters that call SetIsPropertyChanged, this
				// writes straight into the held customer and assumes one is held. An unchanged
				// value returns before any notification.
				set
				{
					// 変更なし
					if (object.Equals(_Customer.Address, value)) return;

					_Customer.Address = value;
					RaisePropertyChanged(nameof(Address));

					SetIsPropertyChanged();
				}
			}

			// 住所2
			public string SubAddress
			{
				get
				{
					if (_Customer == null) return "";
					return _Customer.SubAddress;
				}
				set
				{
					// 変更なし
					if (object.Equals(_Customer.SubAddress, value)) return;

					_Customer.SubAddress = value;
					RaisePropertyChanged(nameof(SubAddress));

					SetIsPropertyChanged();
				}
			}

			// 支店等
			public string Branch
			{
				[DebuggerNonUserCode]
				get
				{
					if (_Customer == null) return "";
					return _Customer.Branch;
				}
				set
				{
					// 変更なし
					if (object.Equals(_Customer.Branch, value)) return;

					_Customer.Branch = value;
					RaisePropertyChanged(nameof(Branch));

					SetIsPropertyChanged();
				}
			}

			// 依頼者の画面表示情報
			private CustomerViewModel _ClientViewModel;

			public CustomerViewModel ClientViewModel
			{
				get
				{
					return _ClientViewModel;
				}
				set
				{
					_ClientViewModel = value;
				}
			}

			// 抽出された顧客
			private Customer _Customer;

			public Customer Customer
			{
				get
				{
					// Each read stamps the current CustomerType and order number onto the held
					// instance, so callers see this block's type whatever type the instance
					// carried before.
					if (_Customer == null) return null;

					// 設定タイプ
					_Customer.CustomerType = CustomerType;

					// 注文個別の form No
					_Customer.SetOrderNo(CustomerType);

					return _Customer;
				}
				// An empty value replacing an empty customer is not stored: the old instance stays
				// and only notifications fire, so the screen re-reads its current values. A null
				// value, or an empty one over a non-empty or null customer, is stored.
				set
				{
					// 変更なし
					if (object.Equals(_Customer, value)) return;

					if (value?.IsEmpty == true)
					{
						if (_Customer?.IsEmpty == true)
						{
							// 単にブロードキャストする
							RaisePropertyChanged(nameof(Customer));
							RaisePropertyChanged(nameof(PrefectureId));
							RaisePropertyChanged(nameof(Address));
							RaisePropertyChanged(nameof(SubAddress));
							RaisePropertyChanged(nameof(CustomerKana));
							RaisePropertyChanged(nameof(CustomerName));
							RaisePropertyChanged(nameof(Telephone));
							RaisePropertyChanged(nameof(Post));
							RaisePropertyChanged(nameof(Branch));
							RaisePropertyChanged(nameof(Person));
							RaisePropertyChanged(nameof(Note));
							return;
						}
					}

					// 複製して保持する
					if (value != null)
					{
						value = new Customer(value);
					}

					// SetCustomer does the swap and the broadcast. The change flag is then
					// recomputed against the stored record, and EditCommand is re-queried because
					// CanEdit depends on CustomerId.
					SetCustomer(value);

					SetIsPropertyChanged();

					EditCommand.RaiseCanExecuteChanged();
				}
			}

			public void SetCustomer(Customer value)
			{
				_Customer = value;

				if (_Customer == null)
				{
					// With no customer the lock is released. Otherwise only a stored customer (Id
					// other than 0) is locked, and only when SystemInfo enables customer locking.
					IsLocked = false;
				}
				else
				{
					// 既存か
					IsLocked = _Customer.Id != 0 && Belmeren.dss.Forms2.SystemInfo.IsCustomerLocked;

					// 担当者と電話番号を退避する
					var save_Person = _Customer.Person;
					var save_Telephone = _Customer.Telephone;

					// Person and Telephone are captured before CustomerOrder is replaced and
					// written back after it, so the held customer ends with the values it had on
					// entry.
					CustomerOrder = new CustomerOrderModel() { CustomerId = _Customer.Id, };

					// 設定しなおす
					_Customer.Person = save_Person;
					_Customer.Telephone = save_Telephone;

					// 設定タイプ
					_Customer.CustomerType = CustomerType;

					// 注文個別の form No
					_Customer.SetOrderNo(CustomerType);

					// 番号
					if (string.IsNullOrEmpty(_Customer.Code)) Identifications = null;
					else Identifications = _Customer.Code + "\n" + _Customer.CompanyCode;
				}

				// 単にブロードキャストする
				RaisePropertyChanged(nameof(Customer));
				// These are announced after the swap so bindings re-read from the new instance;
				// with a null customer the getters return "" or 0. IsPropertyChanged and the
				// colour brushes are not touched here.
				RaisePropertyChanged(nameof(PrefectureId));
				RaisePropertyChanged(nameof(Address));
				RaisePropertyChanged(nameof(SubAddress));
				RaisePropertyChanged(nameof(CustomerKana));
				RaisePropertyChanged(nameof(CustomerName));
				RaisePropertyChanged(nameof(Telephone));
				RaisePropertyChanged(nameof(Post));
				RaisePropertyChanged(nameof(Branch));
				RaisePropertyChanged(nameof(Person));
				RaisePropertyChanged(nameof(Note));
			}

			// 抽出された顧客の CustomerId、新規なら 0が入る
			public int CustomerId
			{
				get
				{
					// Returns 0 both with no customer and with an unsaved one. CanEdit,
					// SetIsPropertyChanged and the lock rule use this to tell a stored record
					// apart.
					if (_Customer == null) return 0;
					return _Customer.Id;
				}
			}

			// 抽出元の顧客コード
			private string _CustomerCode;

			public string CustomerCode
			{
				[DebuggerNonUserCode]
				get
				{
					return _CustomerCode;
				}
				set
				{
					if (object.Equals(_CustomerCode, value)) return;
					_CustomerCode = value;
					RaisePropertyChanged(nameof(CustomerCode));
				}
			}

			// 顧客 フリガナ
			public string CustomerKana
			{
				[DebuggerNonUserCode]
				get
				{
					if (_Customer == null) return "";
					return _Customer.Kana;
				}
				set
				{
					// 変更なし
					if (object.Equals(_Customer.Kana, value)) return;

					_Customer.Kana = value;
					RaisePropertyChanged(nameof(CustomerKana));

					SetIsPropertyChanged();
				}
			}

			// 顧客名
			public string CustomerName
			{
				get
				{
					if (_Customer == null) return "";
					return _Customer.Name;
				}
				set
				{
					// 変更なし
					if (object.Equals(_Customer.Name, value)) return;

					_Customer.Name = value;
					RaisePropertyChanged(nameof(CustomerName));

					SetIsPropertyChanged();
				}
			}

			private CustomerOrderModel _CustomerOrder;

			// 注文に紐付く顧客情報
			public CustomerOrderModel CustomerOrder
			{
				[DebuggerNonUserCode]
				get
				{
					return _CustomerOrder;
				}
				set
				{
					// 変更なし
					if (CommonModule.SerializedEqual(value, _CustomerOrder)) return;
					_CustomerOrder = value;
					RaisePropertyChanged(nameof(CustomerOrder));
				}
			}

			// 依頼者からの複写方法
			private CustomerRelayMode _CustomerRelayMode;

			public CustomerRelayMode CustomerRelayMode
			{
				[DebuggerNonUserCode]
				get
				{
					return _CustomerRelayMode;
				}
				set
				{
					// There is no equality check, so every assignment notifies. IsEqualClient is
					// announced as well because it is derived from this field.
					_CustomerRelayMode = value;
					RaisePropertyChanged(nameof(CustomerRelayMode));
					RaisePropertyChanged(nameof(IsEqualClient));
				}
			}

			// 依頼者と同じか
			public bool IsEqualClient
			{
				get
				{
					return _CustomerRelayMode == CustomerRelayMode.IsClient;
				}
				set
				{
					// Writes the field directly, so only IsEqualClient is announced, not
					// CustomerRelayMode. Clearing it also falls back to None from any mode; for
					// example, an Account block in IsClientAccount becomes None.
					if (value)
					{
						_CustomerRelayMode = CustomerRelayMode.IsClient;
					}
					else
					{
						_CustomerRelayMode = CustomerRelayMode.None;
					}
					RaisePropertyChanged(nameof(IsEqualClient));
				}
			}

			// 画面位置による種別
			private CustomerType _CustomerType;

			public CustomerType CustomerType
			{
				[DebuggerNonUserCode]
				get
				{
					return _CustomerType;
				}
				set
				{
					if (value == _CustomerType) return;

					_CustomerType = value;
					RaisePropertyChanged(nameof(CustomerType));

					// Only Receipt and Account choose a relay mode; every other type keeps the
					// mode it had.
					switch (value)
					{
						case CustomerType.Receipt:
							if (SystemInfo.DontCopyClientToRecipt)
							{
								CustomerRelayMode = CustomerRelayMode.None;
							}
							else
							{
								CustomerRelayMode = CustomerRelayMode.IsClient;
							}
							break;
						case CustomerType.Account:
							CustomerRelayMode = CustomerRelayMode.IsClientAccount;
							break;
					}

					// This is the only call to SetControlColor, so the brushes are recomputed only
					// when CustomerType actually changes.
					SetControlColor();
				}
			}

			// ValidateInput で検証した場合にセットされるメッセージ
			private string _ErrorMessage;

			public string ErrorMessage
			{
				[DebuggerNonUserCode]
				get
				{
					return _ErrorMessage;
				}
				set
				{
					if (object.Equals(_ErrorMessage, value)) return;
					_ErrorMessage = value;
					RaisePropertyChanged(nameof(ErrorMessage));
				}
			}

			// グループコード
			private string _GroupCode;

			public string GroupCode
			{
				[DebuggerNonUserCode]
				get
				{
					return _GroupCode;
				}
				set
				{
					if (object.Equals(_GroupCode, value)) return;
					_GroupCode = value;
					RaisePropertyChanged(nameof(GroupCode));
				}
			}

			// 顧客コードと顧客グループコード、保持中の顧客より作成する内容
			private string _Identifications;

			public string Identifications
			{
				[DebuggerNonUserCode]
				get
				{
					return _Identifications;
				}
				set
				{
					if (object.Equals(_Identifications, value)) return;
					_Identifications = value;
					RaisePropertyChanged(nameof(Identifications));

					// 未設定
					if (string.IsNullOrEmpty(_Identifications))
					{
						IdentificationsInfo = null;
					}
					else
					{
						// The text is built from the held customer's Code and CompanyCode, not
						// from the value, so a customer must be held whenever a non-empty value is
						// assigned. SetCustomer keeps this order by setting _Customer first. An
						// unchanged value does not rebuild the info text.
						IdentificationsInfo = "顧客ｺｰﾄﾞ：" + _Customer.Code + "\r\n顧客ｸﾞﾙｰﾌﾟｺｰﾄﾞ：" + _Customer.CompanyCode;
					}
				}
			}

			// 顧客コードと顧客グループコードの表示用文字列
			private string _IdentificationsInfo;

			public string IdentificationsInfo
			{
				[DebuggerNonUserCode]
				get
				{
					return _IdentificationsInfo;
				}
				set
				{
					if (object.Equals(_IdentificationsInfo, value)) return;
					_IdentificationsInfo = value;
					RaisePropertyChanged(nameof(IdentificationsInfo));
				}
			}

			// 画面の背景色を保持する
			public SolidColorBrush AddressBackground
			{
				[DebuggerNonUserCode]
				get
				{
					return _AddressBackground;
				}
				set
				{
					_AddressBackground = value;
					RaisePropertyChanged(nameof(AddressBackground));
				}
			}

			private SolidColorBrush _AddressBackground;

			// 画面の前景色を保持する
			public SolidColorBrush AddressForeground
			{
				[DebuggerNonUserCode]
				get
				{
					return _AddressForeground;
				}
				set
				{
					_AddressForeground = value;
					RaisePropertyChanged(nameof(AddressForeground));
				}
			}

			/// <summary>
			/// Firebrick is the foreground for required or validated fields; the PeachPuff brush
			/// below is the matching highlight background.
			/// </summary>
			private readonly SolidColorBrush _firebrick = new SolidColorBrush(Colors.Firebrick);
			private SolidColorBrush _AddressForeground = SystemColors.WindowTextBrush;

			// 受入か
			private bool _IsAccept;

			public bool IsAccept
			{
				[DebuggerNonUserCode]
				get
				{
					return _IsAccept;
				}
				set
				{
					if (_IsAccept == value) return;

					_IsAccept = value;
					RaisePropertyChanged(nameof(IsAccept));
				}
			}

			// 保持された内容が登録内容から変更されているか
			public bool IsPropertyChanged
			{
				[DebuggerNonUserCode]
				get
				{
					return _IsPropertyChanged;
				}
				set
				{
					// Notifies on every assignment. SetIsPropertyChanged writes false and may then
					// write true, so a bound control can see two notifications per check.
					_IsPropertyChanged = value;
					RaisePropertyChanged(nameof(IsPropertyChanged));
				}
			}

			// 品目
			private Packing _SelectedPacking;

			public Packing SelectedPacking
			{
				get
				{
					return _SelectedPacking;
				}
				set
				{
					if (object.Equals(_SelectedPacking, value)) return;

					_SelectedPacking = value;
					// A null packing resets PackingId to 0 when a customer is held. A non-null
					// packing requires a held customer and copies its Id onto it.
					if (_SelectedPacking == null)
					{
						if (_Customer != null)
						{
							_Customer.PackingId = 0;
						}
					}
					else
					{
						_Customer.PackingId = _SelectedPacking.Id;
					}

					RaisePropertyChanged(nameof(SelectedPacking));
				}
			}

			// 備考
			public string Note
			{
				get
				{
					if (_Customer == null) return "";
					return _Customer.Note;
				}
				set
				{
					// 変更なし
					if (object.Equals(_Customer.Note, value)) return;

					// Note, Person and Telephone do not refresh the change flag, unlike the
					// address and name fields. This matches the fields that SetIsPropertyChanged
					// compares.
					_Customer.Note = value;

					RaisePropertyChanged(nameof(Note));
				}
			}

			// 注文備考へ複写する内容
			private string _ToOrderNote;

			public string ToOrderNote
			{
				[DebuggerNonUserCode]
				get
				{
					return _ToOrderNote;
				}
				set
				{
					if (object.Equals(_ToOrderNote, value)) return;
					_ToOrderNote = value;
					RaisePropertyChanged(nameof(ToOrderNote));
				}
			}

			// 項目
			private ObservableCollection<Packing> _Packings;

			public ObservableCollection<Packing> Packings
			{
				get
				{
					return _Packings;
				}
				set
				{
					if (object.Equals(_Packings, value)) return;

					_Packings = value;
					RaisePropertyChanged(nameof(Packings));
				}
			}

			// 荷姿と重量を使うか
			private bool _UsePackingAndWeight;

			public bool UsePackingAndWeight
			{
				get
				{
					return _UsePackingAndWeight;
				}
				set
				{
					if (_UsePackingAndWeight == value) return;

					_UsePackingAndWeight = value;
					RaisePropertyChanged(nameof(UsePackingAndWeight));
				}
			}

			// 担当者
			public string Person
			{
				get
				{
					if (_Customer == null) return "";
					return _Customer.Person;
				}
				set
				{
					// 変更なし
					if (object.Equals(_Customer.Person, value)) return;

					_Customer.Person = value;
					RaisePropertyChanged(nameof(Person));
				}
			}

			// 郵便番号
			public string Post
			{
				get
				{
					if (_Customer == null) return "";
					return _Customer.Post;
				}
				set
				{
					// 変更なし
					if (object.Equals(_Customer.Post, value)) return;

					_Customer.Post = value;
					RaisePropertyChanged(nameof(Post));

					SetIsPropertyChanged();
				}
			}

			// 電話番号
			public string Telephone
			{
				get
				{
					if (_Customer == null) return "";
					return _Customer.Telephone;
				}
				set
				{
					// This is the only customer-field setter that tolerates a missing customer; it
					// returns silently instead.
					if (_Customer == null) return;

					// 変更なし
					if (object.Equals(_Customer.Telephone, value)) return;

					_Customer.Telephone = value;
					RaisePropertyChanged(nameof(Telephone));
				}
			}
			/// <summary>
			/// Used for reference-only fields and, through GetBackgroundBrush, as the default
			/// background for every position other than Account.
			/// </summary>
			private readonly SolidColorBrush _inactiveCaptionText = new SolidColorBrush(Color.FromRgb(216, 228, 248));

			// 都道府県コード
			public int PrefectureId
			{
				get
				{
					if (_Customer == null) return 0;
					return _Customer.PrefectureId;
				}
				set
				{
					// 変更なし
					if (_Customer.PrefectureId == value) return;

					_Customer.PrefectureId = value;

					RaisePropertyChanged(nameof(PrefectureId));

					SetIsPropertyChanged();
				}
			}

			// 都道府県リスト
			private Collection<Prefecture> _Prefectures;

			public Collection<Prefecture> Prefectures
			{
				[DebuggerNonUserCode]
				get
				{
					return _Prefectures;
				}
				set
				{
					// 変更なし
					if (object.Equals(_Prefectures, value)) return;

					_Prefectures = value;
					RaisePropertyChanged(nameof(Prefectures));
				}
			}

			// 既存顧客の内容を変更できなくする
			private bool _IsLocked;

			public bool IsLocked
			{
				get
				{
					return _IsLocked;
				}
				set
				{
					// There is no equality check, so the constructor's recalculation and every
					// swap notify.
					_IsLocked = value;
					RaisePropertyChanged(nameof(IsLocked));
				}
			}

			// 入力エラー時のフォーカス
			private bool _IsFocusAddress;
			private bool _IsFocusName;
			private bool _IsFocusKana;
			private bool _IsFocusTelephone;

			public bool IsFocusAddress
			{
				[DebuggerNonUserCode]
				get
				{
					return _IsFocusAddress;
				}
				set
				{
					// On failure ValidateInput writes all four focus flags. A flag that is already
					// true does not notify again when the same error repeats.
					if (object.Equals(_IsFocusAddress, value)) return;
					_IsFocusAddress = value;
					RaisePropertyChanged(nameof(IsFocusAddress));
				}
			}

			public bool IsFocusName
			{
				[DebuggerNonUserCode]
				get
				{
					return _IsFocusName;
				}
				set
				{
					if (object.Equals(_IsFocusName, value)) return;
					_IsFocusName = value;
					RaisePropertyChanged(nameof(IsFocusName));
				}
			}

			public bool IsFocusKana
			{
				[DebuggerNonUserCode]
				get
				{
					return _IsFocusKana;
				}
				set
				{
					if (object.Equals(_IsFocusKana, value)) return;
					_IsFocusKana = value;
					RaisePropertyChanged(nameof(IsFocusKana));
				}
			}

			public bool IsFocusTelephone
			{
				[DebuggerNonUserCode]
				get
				{
					return _IsFocusTelephone;
				}
				set
				{
					if (object.Equals(_IsFocusTelephone, value)) return;
					_IsFocusTelephone = value;
					RaisePropertyChanged(nameof(IsFocusTelephone));
				}
			}

		#endregion 顧客

		#region 電話番号

			// 画面の背景色を保持する
			public SolidColorBrush TelBackground
			{
				[DebuggerNonUserCode]
				get
				{
					return _TelBackground;
				}
				set
				{
					_TelBackground = value;
					RaisePropertyChanged(nameof(TelBackground));
				}
			}

			// 画面の前景色を保持する
			public SolidColorBrush TelForeground
			{
				[DebuggerNonUserCode]
				get
				{
					return _TelForeground;
				}
				set
				{
					_TelForeground = value;
					RaisePropertyChanged(nameof(TelForeground));
				}
			}

			private SolidColorBrush _TelBackground;
			private SolidColorBrush _TelForeground = SystemColors.WindowTextBrush;

		#endregion 電話番号

		#region 入力欄

			// 画面の背景色を保持する
			public SolidColorBrush KanaBackground
			{
				[DebuggerNonUserCode]
				get
				{
					return _KanaBackground;
				}
				set
				{
					_KanaBackground = value;
					RaisePropertyChanged(nameof(KanaBackground));
				}
			}

			// 画面の前景色を保持する
			public SolidColorBrush KanaForeground
			{
				[DebuggerNonUserCode]
				get
				{
					return _KanaForeground;
				}
				set
				{
					_KanaForeground = value;
					RaisePropertyChanged(nameof(KanaForeground));
				}
			}

			// 名称の背景色を保持する
			public SolidColorBrush NameBackground
			{
				[DebuggerNonUserCode]
				get
				{
					return _NameBackground;
				}
				set
				{
					_NameBackground = value;
					RaisePropertyChanged(nameof(NameBackground));
				}
			}

			// 名称の前景色を保持する
			public SolidColorBrush NameForeground
			{
				[DebuggerNonUserCode]
				get
				{
					return _NameForeground;
				}
				set
				{
					_NameForeground = value;
					RaisePropertyChanged(nameof(NameForeground));
				}
			}

			// 背景色
			public SolidColorBrush OtherBackground
			{
				[DebuggerNonUserCode]
				get
				{
					return _OtherBackground;
				}
				set
				{
					_OtherBackground = value;
					RaisePropertyChanged(nameof(OtherBackground));
				}
			}

			private readonly SolidColorBrush _peachPuff = new SolidColorBrush(Colors.PeachPuff);
			private SolidColorBrush _KanaBackground;
			private SolidColorBrush _KanaForeground = SystemColors.WindowTextBrush;
			private SolidColorBrush _NameBackground;
			private SolidColorBrush _NameForeground = SystemColors.WindowTextBrush;
			private SolidColorBrush _OtherBackground;

			// カタカナ
			private string _KanaFormat;

			/// <summary>
			/// The setter is private, and the only assignment is in the constructor, which reads
			/// the value from SystemInfo.
			/// </summary>
			public string KanaFormat
			{
				[DebuggerNonUserCode]
				get
				{
					return _KanaFormat;
				}
				private set
				{
					// 変更なし
					if (object.Equals(_KanaFormat, value)) return;

					// 代入
					_KanaFormat = value;
					RaisePropertyChanged(nameof(KanaFormat));
				}
			}

			// 入力チェックフラグ
			private bool _RequiredCustomerKana;

			public bool RequiredCustomerKana
			{
				[DebuggerNonUserCode]
				get
				{
					return _RequiredCustomerKana;
				}
				set
				{
					// 変更なし
					if (object.Equals(_RequiredCustomerKana, value)) return;

					_RequiredCustomerKana = value;
					RaisePropertyChanged(nameof(RequiredCustomerKana));
				}
			}

			// 入力チェックフラグ
			private bool _RequiredCustomerName;

			public bool RequiredCustomerName
			{
				[DebuggerNonUserCode]
				get
				{
					return _RequiredCustomerName;
				}
				set
				{
					// 変更なし
					if (_RequiredCustomerName == value) return;

					_RequiredCustomerName = value;
					RaisePropertyChanged(nameof(RequiredCustomerName));
				}
			}

		#endregion 入力欄

		/// <summary>
		/// Kana and Name always get the highlight background, with the Firebrick foreground only
		/// when that field is required. Address and Telephone foregrounds turn Firebrick only when
		/// SystemInfo enables customer-info validation; their backgrounds keep the Account base set
		/// by SetControlColor.
		/// </summary>
		private void SetColorAccount()
		{
			if (SystemInfo.HasInstance && SystemInfo.IsValidateUpdateCustomerInfo)
			{
				AddressForeground = _firebrick;
				TelForeground = _firebrick;
			}

			KanaBackground = _peachPuff;
			if (RequiredCustomerKana)
			{
				KanaForeground = _firebrick;
			}
			else
			{
				KanaForeground = SystemColors.WindowTextBrush;
			}

			NameBackground = _peachPuff;
			if (RequiredCustomerName)
			{
				NameForeground = _firebrick;
			}
			else
			{
				NameForeground = SystemColors.WindowTextBrush;
			}
		}

		private void SetColorClient()
		{
			// In reference mode only Telephone, Kana and Name are dimmed; Address keeps the base
			// brushes from SetControlColor.
			if (_EditState == EditState.Reference)
			{
				// 参照のみ
				TelBackground = _inactiveCaptionText;
				TelForeground = SystemColors.WindowTextBrush;

				KanaBackground = _inactiveCaptionText;
				KanaForeground = SystemColors.WindowTextBrush;

				NameBackground = _inactiveCaptionText;
				NameForeground = SystemColors.WindowTextBrush;
			}
			else
			{
				SetColorCustomerName();

				if (SystemInfo.HasInstance && SystemInfo.IsValidateUpdateCustomerInfo)
				{
					AddressBackground = _peachPuff;
					AddressForeground = _firebrick;

					TelBackground = _peachPuff;
					TelForeground = _firebrick;
				}
			}
		}

		/// <summary>
		/// Shared by Client, Receipt, StopAt and the Modify path. Example: on a Receipt block with
		/// Kana not required and Name required, Kana gets the dimmed brush with normal text and
		/// Name gets PeachPuff with Firebrick. Under Modify, Name is highlighted whatever the
		/// setting.
		/// </summary>
		private void SetColorCustomerName()
		{
			if (RequiredCustomerKana)
			{
				KanaBackground = _peachPuff;
				KanaForeground = _firebrick;
			}
			else
			{
				KanaBackground = GetBackgroundBrush();
				KanaForeground = SystemColors.WindowTextBrush;
			}

			if (RequiredCustomerName || _EditType == EditType.Modify)
			{
				NameBackground = _peachPuff;
				NameForeground = _firebrick;
			}
			else
			{
				NameBackground = GetBackgroundBrush();
				NameForeground = SystemColors.WindowTextBrush;
			}
		}

		/// <summary>
		/// Deliver ignores EditState and the required flags, so Kana and Name are always dimmed.
		/// </summary>
		private void SetColorDeliver()
		{
			TelForeground = SystemColors.WindowTextBrush;

			KanaBackground = _inactiveCaptionText;
			KanaForeground = SystemColors.WindowTextBrush;

			NameBackground = _inactiveCaptionText;
			NameForeground = SystemColors.WindowTextBrush;
		}

		private void SetColorReceipt()
		{
			// Kana and Name are treated as in Client, but Address and Telephone are never
			// highlighted here.
			if (_EditState == EditState.Reference)
			{
				// 参照のみ
				KanaBackground = _inactiveCaptionText;
				KanaForeground = SystemColors.WindowTextBrush;

				NameBackground = _inactiveCaptionText;
				NameForeground = SystemColors.WindowTextBrush;
			}
			else
			{
				SetColorCustomerName();
			}

			TelForeground = SystemColors.WindowTextBrush;
		}

		private void SetColorStopAt()
		{
			// Outside reference mode the address is highlighted regardless of the validation
			// setting.
			if (_EditState == EditState.Reference)
			{
				// 参照のみ
				AddressBackground = _inactiveCaptionText;
				AddressForeground = SystemColors.WindowTextBrush;

				KanaBackground = _inactiveCaptionText;
				KanaForeground = SystemColors.WindowTextBrush;

				NameBackground = _inactiveCaptionText;
				NameForeground = SystemColors.WindowTextBrush;
			}
			else
			{
				AddressBackground = _peachPuff;
				AddressForeground = _firebrick;

				SetColorCustomerName();
			}

			TelForeground = SystemColors.WindowTextBrush;
		}

		/// <summary>
		/// Account blocks default to the highlight brush; all other positions default to the dimmed
		/// one.
		/// </summary>
		private SolidColorBrush GetBackgroundBrush()
		{
			if (CustomerType == CustomerType.Account) return _peachPuff;
			return _inactiveCaptionText;
		}

		/// <summary>
		/// Resets the three base backgrounds, then either applies the Modify highlighting and
		/// stops, or dispatches by position. Example: Modify on a Deliver block paints Address and
		/// Telephone PeachPuff with Firebrick and never reaches SetColorDeliver. Any foreground the
		/// chosen path does not set keeps its previous brush.
		/// </summary>
		private void SetControlColor()
		{
			AddressBackground = GetBackgroundBrush();
			TelBackground = GetBackgroundBrush();

			OtherBackground = GetBackgroundBrush();

			if (_EditType == EditType.Modify)
			{
				SetColorCustomerName();

				AddressBackground = _peachPuff;
				AddressForeground = _firebrick;

				TelBackground = _peachPuff;
				TelForeground = _firebrick;

				return;
			}

			switch (CustomerType)
			{
				case CustomerType.Client:
					SetColorClient();
					break;
				case CustomerType.Receipt:
					SetColorReceipt();
					break;
				case CustomerType.Deliver:
					SetColorDeliver();
					break;
				case CustomerType.StopAt:
					SetColorStopAt();
					break;
				case CustomerType.Account:
					SetColorAccount();
					break;
			}
		}

		public CustomerViewModel2(OperatorInfo operatorInfo)
		{
			this.OperatorInfo = operatorInfo;

			// 抽出の用意
			Customer = new Customer();

			// 入力可能
			IsReadOnly = false;

			// 包装方法
			UsePackingAndWeight = true;

			// Customer is assigned a fresh instance first so that SetPackings and the lock rule
			// below have a customer to read. Everything that needs SystemInfo is skipped when it
			// has no instance, which leaves SearchCommand null.
			if (SystemInfo.HasInstance)
			{
				// 入力初期値
				KanaFormat = SystemInfo.GcTextKanaFormat;
				Prefectures = SystemInfo.PrefectureCollection;
				IsShowCustomerCode = SystemInfo.IsShowCustomerCode;
				// These flags pick the Firebrick foregrounds for Kana and Name. They are read once
				// here, and nothing is repainted until CustomerType changes.
				RequiredCustomerKana = Convert.ToBoolean(SystemInfo.Value("RequiredCustomerKana"));
				RequiredCustomerName = Convert.ToBoolean(SystemInfo.Value("RequiredCustomerName"));

				// Overrides the true assigned above; SetPackings builds the list only when this is
				// true.
				UsePackingAndWeight = SystemInfo.UsePackingAndWeight;

				// 項目を設定する
				SetPackings();

				// Uses the same rule as SetCustomer: the block is locked only for a stored
				// customer when locking is enabled.
				IsLocked = SystemInfo.IsCustomerLocked && CustomerId != 0;

				// SearchCommand is created only here, and UpdateCommands relies on it being
				// non-null; both are guarded by SystemInfo.HasInstance.
				InitializeCommands();
			}
		}

		protected override void Dispose( bool disposing )
		{
			// Base disposal runs first. Then the order model's person and telephone lists and the
			// prefecture collection are emptied, and the references are dropped.
			base.Dispose( disposing );

			if ( _CustomerOrder != null ) {
				_CustomerOrder.PersonList?.Clear();
				_CustomerOrder.TelephoneList?.Clear();
				_CustomerOrder = null;
			}

			if ( _Customer != null ) {
				_Customer = null;
			}

			if ( _OperatorInfo != null ) {
				_OperatorInfo = null;
			}

			if ( _Prefectures != null ) {
				_Prefectures.Clear();
				_Prefectures = null;
			}
		}

		#region コマンド

			// 入力可能か
			private bool CanExecute()
			{
				// Shared by Clear, CopyClient, CopyToOrderNote and SearchCommand; EditCommand uses
				// CanEdit instead.
				return !IsReadOnly;
			}

			public ViewModelCommand ClearCommand
			{
				get
				{
					if (_ClearCommand == null)
						_ClearCommand = new ViewModelCommand(Clear, CanExecute);
					return _ClearCommand;
				}
			}
			private ViewModelCommand _ClearCommand;

			public void Clear()
			{
				// The wait cursor is reset in finally, so it is restored even if loading or a
				// notification throws.
				Mouse.OverrideCursor = Cursors.Wait;
				try
				{
					// The Customer setter keeps the held customer only when it is already empty.
					Customer = new Customer();

					// Goes through the SelectedPacking setter, which resets PackingId to 0 on the
					// held customer.
					SelectedPacking = null;

					// Reads the held customer through the getter, which also restamps its
					// CustomerType and order number.
					Customer.PackingCount = 0;
					Customer.Weight = 0;

					// Setting IsEqualClient to false leaves the relay mode at None. For Account,
					// the explicit assignment below also announces CustomerRelayMode, which the
					// IsEqualClient setter does not.
					IsEqualClient = false;

					if (CustomerType == CustomerType.Account)
					{
						CustomerRelayMode = CustomerRelayMode.None;
					}
				}
				finally
				{
					Mouse.OverrideCursor = null;
				}
			}

			public ViewModelCommand CopyClientCommand
			{
				get
				{
					if (_CopyClientCommand == null)
						_CopyClientCommand = new ViewModelCommand(CopyClient, CanExecute);
					return _CopyClientCommand;
				}
			}
			private ViewModelCommand _CopyClientCommand;

			// CustomerRelayMode に従って依頼者の内容を取り込む
			private void CopyClient()
			{
				// Without a linked client view model nothing happens, and the cursor is left
				// unchanged.
				if (ClientViewModel == null) return;

				Mouse.OverrideCursor = Cursors.Wait;
				try
				{
					// Only IsClient and IsClientAccount copy anything; with None or any other mode
					// the command has no effect.
					switch (CustomerRelayMode)
					{
						case CustomerRelayMode.IsClient:
							// 依頼者が空なら何もしない
							if (ClientViewModel.Customer.IsEmpty) break;

							// Assigns through the Customer setter, so SetCustomer, the change
							// check and the EditCommand refresh all run for this block.
							Customer = ClientViewModel.Customer;
							break;
						case CustomerRelayMode.IsClientAccount:
							// 依頼者の請求先を取得する
							var c = Customer.Create(ClientViewModel.Customer.AccountId);

							// 取得できたら
							if (!c.IsEmpty)
							{
								// The customer loaded by the client's AccountId is taken only when
								// it is non-empty; otherwise the current customer stays.
								Customer = c;
							}
							break;
					}
				}
				finally
				{
					Mouse.OverrideCursor = null;
				}
			}

			public ViewModelCommand CopyToOrderNoteCommand
			{
				get
				{
					if (_CopyToOrderNoteCommand == null)
						_CopyToOrderNoteCommand = new ViewModelCommand(CopyToOrderNote, CanExecute);
					return _CopyToOrderNoteCommand;
				}
			}
			private ViewModelCommand _CopyToOrderNoteCommand;

			// 備考を注文備考へ貼り付ける
			private void CopyToOrderNote()
			{
				// Copies the current note, or "" when no customer is held.
				ToOrderNote = Note;
			}

			public ViewModelCommand EditCommand
			{
				get
				{
					if (_EditCommand == null)
						_EditCommand = new ViewModelCommand(Edit, CanEdit);
					return _EditCommand;
				}
			}
			private ViewModelCommand _EditCommand;

			// 編集可能か
			private bool CanEdit()
			{
				// Edit is offered only for a stored customer. The Customer setter re-queries this
				// after each swap.
				return CustomerId != 0;
			}

			// 編集
			private void Edit()
			{
				// メッセージ
				NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(),
					"この機能を使って顧客を編集した場合、表示中の同じ顧客に変更が反映されます。\n\n" +
					"たとえば荷受先・請求先で同じ顧客が設定されている場合、\n" +
					"荷受先を変更すると、ただちに請求先の内容が変わります。\n" +
					"請求先が独自に編集されている場合、更新内容で上書きされます。",
					"顧客編集", 0, 0, "Belmeren.Mivetia.Order.CustomerViewModel.Edit");

				// The shell message box above is keyed by the given value name, which lets the
				// user turn it off. It warns that editing changes every displayed block that holds
				// the same customer. A CustomerId of 0 copies the held customer into a new
				// instance instead of loading one; CanEdit keeps the command disabled in that
				// case.
				Customer c;
				if (CustomerId == 0)
				{
					c = new Customer();
					Customer.CopyTo(c);
				}
				else
				{
					c = Customer.Create(CustomerId);
				}

				// The form closes itself after a successful update and cannot delete. Only an OK
				// result reloads the customer by c.Id through the Customer setter and sets
				// IsAfterEdit, which this class never resets.
				using (var form = new CustomerEditForm(c)
				{
					// 更新できたら閉じる
					IsCloseAfterUpdate = true,
					// 削除禁止
					IsDisableDelete = true,
				})
				{
					form.OperatorInfo = OperatorInfo;

					// OK 判定
					if (form.ShowDialog() == System.Windows.Forms.DialogResult.OK)
					{
						// 顧客を再取得する
						Customer = Customer.Create(c.Id);

						// 編集
						IsAfterEdit = true;
					}
				}
			}

			// 編集後設定
			private bool _IsAfterEdit;

			public bool IsAfterEdit
			{
				[DebuggerNonUserCode]
				get
				{
					return _IsAfterEdit;
				}
				set
				{
					if (_IsAfterEdit == value) return;
					_IsAfterEdit = value;
					RaisePropertyChanged(nameof(IsAfterEdit));
				}
			}

			/// <summary>
			/// Assigning this raises no change notification.
			/// </summary>
			public RelayCommand SearchCommand
			{
				get
				{
					return _SearchCommand;
				}
				set
				{
					_SearchCommand = value;
				}
			}

			private RelayCommand _SearchCommand;

			#endregion コマンド
		
		// 設定タイプを反映した顧客の複製を取得する
		public Customer GetCustomer()
		{
			// The held customer is read through the getter, which stamps the type and order number
			// on it, and the result is stamped again. A held customer is required.
			var c = new Customer(Customer);
			c.CustomerType = CustomerType;

			c.SetOrderNo(CustomerType);

			return c;
		}

		private void InitializeCommands()
		{
			// Starts with no action; the public setter lets the owner supply one. UpdateCommands
			// keeps that ExecuteAction when it rebuilds the command.
			SearchCommand = new RelayCommand(null, CanExecute);
		}

		private void UpdateCommands()
		{
			// Without SystemInfo the commands were not initialized, so nothing is refreshed.
			if (!SystemInfo.HasInstance) return;

			ClearCommand.RaiseCanExecuteChanged();
			CopyClientCommand.RaiseCanExecuteChanged();
			CopyToOrderNoteCommand.RaiseCanExecuteChanged();
			EditCommand.RaiseCanExecuteChanged();
			// SearchCommand is replaced rather than re-queried; the new command carries over the
			// execute action and uses CanExecute.
			SearchCommand = new RelayCommand(SearchCommand.ExecuteAction, CanExecute);
		}

		// 変更フラグを設定する
		private void SetIsPropertyChanged()
		{
			// 未抽出
			if (Customer == null) return;
			// 新規
			if (CustomerId == 0) return;

			// An unheld or unsaved customer never counts as changed. For a stored one the flag is
			// cleared, the record is reloaded by id on each call, and seven text fields are
			// compared with null treated as "". Example: a held Address of null against a stored
			// "" compares equal, while a held Post "100-0001" against a stored "100-0002" sets the
			// flag.
			IsPropertyChanged = false;

			var c = Customer.Create(CustomerId);

			// Person, Telephone and Note are not compared, which matches the setters that do not
			// call this method.
			if (
				(Customer.PrefectureName ?? "") != (c.PrefectureName ?? "") ||
				(Customer.Address ?? "") != (c.Address ?? "") ||
				(Customer.SubAddress ?? "") != (c.SubAddress ?? "") ||
				(Customer.Name ?? "") != (c.Name ?? "") ||
				(Customer.Kana ?? "") != (c.Kana ?? "") ||
				(Customer.Branch ?? "") != (c.Branch ?? "") ||
				(Customer.Post ?? "") != (c.Post ?? "")
				)
			{
				IsPropertyChanged = true;
			}
		}

		// 荷姿の一覧を設定する
		private void SetPackings()
		{
			// 有効なら
			if (UsePackingAndWeight)
			{
				// A blank Packing is inserted first, so the list is never empty and the default
				// PackingId becomes that blank entry's Id. SelectedPacking itself is not set here.
				var list = Common.Packings.Create();
				list.Insert(0, new Packing());
				Packings = list;

				if (Customer != null && Packings.Any())
				{
					Customer.PackingId = Packings.First().Id;
				}
			}
		}

		// 入力判定する
		//   false:エラーあり、true:エラーなし
		public bool ValidateInput()
		{
			// The validator receives the held customer and the current EditType.
			var c = new CustomerValidator(Customer);
			c.EditType = EditType;

			var result = c.Validate();
			// On failure the focus flags copy the validator's empty-field flags; on success they
			// keep their previous values.
			if (!result)
			{
				// フォーカス
				IsFocusKana = c.EmptyKana;
				IsFocusName = c.EmptyName;
				IsFocusAddress = c.EmptyAddress;
				IsFocusTelephone = c.EmptyTelephon;
			}
			// Written on both outcomes, so a passing check replaces any earlier message with the
			// validator's.
			ErrorMessage = c.ErrorMessage;

			return result;
		}
	}
}
