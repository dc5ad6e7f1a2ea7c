/*
 * Holds one delivery driver's master record as change-notifying properties and moves it to and
 * from MySQL. Create reads m_rider in one query, with the group, standby place, attendance, payee
 * and current salary rows joined in. Regist writes the m_rider row and then rewrites the
 * allowance, salary and payee rows on the same facade, with a single commit or rollback. Delete
 * and UpdateAttend change status rows. The static checks and the overloads that take no facade
 * open their own connection for each call. Validation steps report their outcome to the operator
 * through message boxes.
 */
namespace Belmeren.dss.Business
{
	using System;
	using System.Collections.Generic;
	using System.Collections.ObjectModel;
	using System.Data;
	using System.Diagnostics;
	using System.Linq;
	using System.Reflection;
	using System.Text;
	using System.Windows;
	using Livet;
	using MySql.Data.MySqlClient;
	using Belmeren.Database;
	using Belmeren.dss.Forms2;
	using Belmeren.Mivetia.Common;
	using Belmeren.Tools.Utilities;
	using Belmeren.Tools.Win32;

	/// <summary>
	/// Derives from Livet's NotificationObject, and most setters call its RaisePropertyChanged
	/// after storing a new value. Setters return early when the value is equal to the stored one,
	/// so a repeated assignment raises no change event.
	/// </summary>
	public sealed class Driver : NotificationObject
	{
		#region Fields

		/// <summary>
		/// Only some string fields start as string.Empty. The others start as null and stay null
		/// until a setter or Create assigns them.
		/// </summary>
		private string _cellularMail = string.Empty;

		private string _AccountGroup;

		private string _Address;

		/// <summary>
		/// Stays null unless a caller assigns a list, because Create never loads allowances. Regist
		/// rewrites m_rider_allowance only when this is non-null.
		/// </summary>
		private ObservableCollection<DriverAllowance> _Allowances;

		private string _CellularTel = string.Empty;

		private DateTime? _ContractDate;

		private string _DeliverGroup;

		private string _DriverCode = string.Empty;

		private int _DriverId;

		private DriverType _DriverType;

		private string _Email;

		private string _Fax;

		private string _Kana = string.Empty;

		private string _InvoiceNumber;

		/// <summary>
		/// UpdateAttend writes this field directly when the operator cancels going off duty,
		/// bypassing the setter.
		/// </summary>
		private bool _IsAttend;

		private bool _IsChecked;

		private bool _IsDeleted;

		private bool _IsExclusive;

		/// <summary>
		/// While true, the setters of VehicleName, VehicleName2, VehicleNo and VehicleNo2 discard
		/// every assignment.
		/// </summary>
		private bool _IsLock;

		private bool _IsRetired;

		private string _LineId = string.Empty;

		private decimal _MaxDailyWages;

		private string _Name = string.Empty;

		private string _Note;

		private int _PrefectureId;

		private DateTime _RegistDate;

		private string _RegisterName = string.Empty;

		private string _StandbyPlace;

		private string _SubAddress;

		private bool _TaxIncluded;

		private string _Telephone;

		private DateTime _UpdateDate;

		private string _UpdateName;

		private bool _UseLineId;

		private bool _UseMail;

		private string _Zipcode;

		private DateTime? _SafetyCheckDate;

		private string _VehicleName;

		private string _VehicleName2;

		/// <summary>
		/// Backing field of VehicleNo.
		/// </summary>
		private string _VecleNo;

		private string _VehicleNo2;

		private decimal _ContractBase;

		private decimal _Deduction;

		/// <summary>
		/// Derived state. SetHasSalary writes it whenever either salary date changes, and no other
		/// code does.
		/// </summary>
		private bool _HasSalary;

		/// <summary>
		/// Null unless assigned, because Create does not load salary rows. For such a driver,
		/// Regist leaves m_rider_salary untouched.
		/// </summary>
		private ObservableCollection<Paiment> _Paiments;

		/// <summary>
		/// Assigned in the constructor so that UpdatePayee, which reads the payee's members, has an
		/// object on a freshly built driver.
		/// </summary>
		private Payee _Payee;

		private decimal _Rate;

		private DateTime? _SalaryBeginDate;

		private DateTime? _SalaryEndDate;

		#endregion Fields

		#region Constructors

		/// <summary>
		/// A new instance is not stored yet: DriverId is 0, so Regist inserts it rather than
		/// updating a row.
		/// </summary>
		public Driver()
		{
			this.Payee = new Payee();

			// 二輪にしておく
			this.DriverType = DriverType.TwoWheengDelivery;
		}

		#endregion Constructors

		#region Properties

		/// <summary>
		/// 請求グループを取得、または設定します。
		/// </summary>
		public string AccountGroup
		{
			get => _AccountGroup;
			set
			{
				// The static Equals compares strings by value and treats two nulls as equal, so
				// assigning the same text again raises no event.
				if (Equals(_AccountGroup, value))
				{
					return;
				}

				_AccountGroup = value;
				this.RaisePropertyChanged(nameof(AccountGroup));
			}
		}

		/// <summary>
		/// 住所を取得、または設定します。
		/// </summary>
		public string Address
		{
			get => _Address;
			set
			{
				if (Equals(_Address, value))
				{
					return;
				}

				_Address = value;
				this.RaisePropertyChanged(nameof(Address));
			}
		}

		/// <summary>
		/// 手当ての一覧を取得、または設定します。
		/// </summary>
		public ObservableCollection<DriverAllowance> Allowances
		{
			get => _Allowances;
			set
			{
				if (Equals(_Allowances, value))
				{
					return;
				}

				_Allowances = value;
				this.RaisePropertyChanged(nameof(Allowances));
			}
		}

		/// <summary>
		/// 携帯メールアドレスを取得、または設定します。
		/// </summary>
		public string CellularMail
		{
			get => _cellularMail;
			set
			{
				if (Equals(_cellularMail,value))
				{
					return;
				}

				_cellularMail = value;
				this.RaisePropertyChanged(nameof(CellularMail));
			}
		}

		/// <summary>
		/// 携帯電話番号を取得、または設定します。
		/// </summary>
		public string CellularTel
		{
			get => _CellularTel;
			set
			{
				if (Equals(_CellularTel, value))
				{
					return;
				}

				_CellularTel = value;
			}
		}

		/// <summary>
		/// 入社日を取得、または設定します。
		/// </summary>
		public DateTime? ContractDate
		{
			get => _ContractDate;
			set
			{
				// Lifted comparison on DateTime?: null equals null, and null never equals a value,
				// so clearing a set date raises a change.
				if (_ContractDate == value)
				{
					return;
				}

				_ContractDate = value;
				this.RaisePropertyChanged(nameof(ContractDate));
			}
		}

		/// <summary>
		/// 配達グループを取得、または設定します。
		/// </summary>
		public string DeliverGroup
		{
			get => _DeliverGroup;
			set
			{
				if (Equals(_DeliverGroup, value))
				{
					return;
				}

				_DeliverGroup = value;
				this.RaisePropertyChanged(nameof(DeliverGroup));
			}
		}

		/// <summary>
		/// ドライバーコードを取得、または設定します。
		/// </summary>
		public string DriverCode
		{
			get => _DriverCode;
			set
			{
				if (Equals(_DriverCode, value))
				{
					return;
				}

				_DriverCode = value;
				this.RaisePropertyChanged(nameof(DriverCode));
			}
		}

		/// <summary>
		/// ドライバー識別コードを取得、または設定します。
		/// </summary>
		public int DriverId
		{
			get => _DriverId;
			set
			{
				if (_DriverId == value)
				{
					return;
				}

				_DriverId = value;
				this.RaisePropertyChanged(nameof(DriverId));
			}
		}

		/// <summary>
		/// 業種を取得、または設定します。
		/// </summary>
		public DriverType DriverType
		{
			get => _DriverType;
			set
			{
				if (_DriverType == value)
				{
					return;
				}

				_DriverType = value;
				this.RaisePropertyChanged(nameof(DriverType));
			}
		}

		/// <summary>
		/// メールアドレスを取得、または設定します。
		/// </summary>
		[DebuggerNonUserCode]
		public string Email
		{
			get => _Email;
			set
			{
				if (Equals(_Email, value))
				{
					return;
				}

				_Email = value;
				this.RaisePropertyChanged(nameof(Email));
			}
		}

		/// <summary>
		/// FAXを取得、または設定します。
		/// </summary>
		public string Fax
		{
			get => _Fax;
			set
			{
				if (Equals(_Fax, value))
				{
					return;
				}

				_Fax = value;
				this.RaisePropertyChanged(nameof(Fax));
			}
		}

		/// <summary>
		/// 氏名（フリガナ）を取得、または設定します。
		/// </summary>
		public string Kana
		{
			get => _Kana;
			set
			{
				if (Equals(_Kana, value))
				{
					return;
				}

				_Kana = value;
				this.RaisePropertyChanged(nameof(Kana));
			}
		}

		/// <summary>
		/// 適格請求書発行事業者の発行番号を取得、または設定します
		/// </summary>
		public string InvoiceNumber
		{
			get => _InvoiceNumber;
			set
			{
				// The string == operator also compares by value, so this behaves like the Equals
				// check in the other string setters.
				if (_InvoiceNumber == value)
				{
					return;
				}

				_InvoiceNumber = value;
				this.RaisePropertyChanged(nameof(InvoiceNumber));
			}
		}

		/// <summary>
		/// 出勤中かどうかを示す値を取得、または設定します。
		/// </summary>
		[DebuggerNonUserCode]
		public bool IsAttend
		{
			get => _IsAttend;
			set
			{
				if (_IsAttend == value)
				{
					return;
				}

				_IsAttend = value;
				this.RaisePropertyChanged(nameof(IsAttend));
			}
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
				this.RaisePropertyChanged(nameof(IsChecked));
			}
		}

		/// <summary>
		/// 削除されたドライバーかどうかを示す値を取得します。
		/// </summary>
		public bool IsDeleted
		{
			get => _IsDeleted;
			// Only Delete sets this, and only after its update has been committed.
			private set
			{
				if (_IsDeleted == value)
				{
					return;
				}

				_IsDeleted = value;
				this.RaisePropertyChanged(nameof(IsDeleted));
			}
		}

		/// <summary>
		/// 専属かどうかを示す値を取得、または設定します。
		/// </summary>
		public bool IsExclusive
		{
			get => _IsExclusive;
			set
			{
				if (_IsExclusive == value)
				{
					return;
				}

				_IsExclusive = value;
				this.RaisePropertyChanged(nameof(IsExclusive));
			}
		}

		/// <summary>
		/// 保有車情報がロックされているかどうかを示す値を取得、または設定します。
		/// </summary>
		public bool IsLock
		{
			get => _IsLock;
			set
			{
				if (_IsLock == value)
				{
					return;
				}

				_IsLock = value;
			}
		}

		/// <summary>
		/// 退職フラグを取得、または設定します。
		/// </summary>
		public bool IsRetired
		{
			get => _IsRetired;
			set
			{
				if (_IsRetired == value)
				{
					return;
				}

				_IsRetired = value;
				this.RaisePropertyChanged(nameof(IsRetired));
			}
		}

		/// <summary>
		/// LINEIDを取得、または設定します。
		/// </summary>
		public string LineId
		{
			get => _LineId;
			set
			{
				if (Equals(_LineId, value))
				{
					return;
				}

				_LineId = value;
				this.RaisePropertyChanged(nameof(LineId));
			}
		}

		/// <summary>
		/// 最大日給を取得、または設定します。
		/// </summary>
		public decimal MaxDailyWages
		{
			get => _MaxDailyWages;
			set
			{
				if (_MaxDailyWages == value)
				{
					return;
				}

				_MaxDailyWages = value;
				this.RaisePropertyChanged(nameof(MaxDailyWages));
			}
		}

		/// <summary>
		/// 氏名を取得、または設定します。
		/// </summary>
		public string Name
		{
			get => _Name;
			set
			{
				if (Equals(_Name, value))
				{
					return;
				}

				_Name = value;
				this.RaisePropertyChanged(nameof(Name));
			}
		}

		/// <summary>
		/// メモを取得、または設定します。
		/// </summary>
		public string Note
		{
			get => _Note;
			set
			{
				if (Equals(_Note, value))
				{
					return;
				}

				_Note = value;
				this.RaisePropertyChanged(nameof(Note));
			}
		}

		/// <summary>
		/// 都道府県を取得、または設定します。
		/// </summary>
		public int PrefectureId
		{
			get => _PrefectureId;
			set
			{
				if (_PrefectureId == value)
				{
					return;
				}

				_PrefectureId = value;
				this.RaisePropertyChanged(nameof(PrefectureId));
			}
		}

		/// <summary>
		/// 登録日を取得、または設定します。
		/// </summary>
		[DebuggerNonUserCode]
		public DateTime RegistDate
		{
			get => _RegistDate;
			set
			{
				if (_RegistDate == value)
				{
					return;
				}

				_RegistDate = value;
				this.RaisePropertyChanged(nameof(RegistDate));
			}
		}

		/// <summary>
		/// 登録者名を取得、または設定します。
		/// </summary>
		public string RegisterName
		{
			get => _RegisterName;
			set
			{
				if (Equals(_RegisterName, value))
				{
					return;
				}

				_RegisterName = value;
				this.RaisePropertyChanged(nameof(RegisterName));
			}
		}

		/// <summary>
		/// オフ地点名を取得、または設定します。
		/// </summary>
		public string StandbyPlace
		{
			get => _StandbyPlace;
			set
			{
				if (Equals(_StandbyPlace, value))
				{
					return;
				}

				_StandbyPlace = value;
				this.RaisePropertyChanged(nameof(StandbyPlace));
			}
		}

		/// <summary>
		/// 市区町村以降を取得、または設定します。
		/// </summary>
		public string SubAddress
		{
			get => _SubAddress;
			set
			{
				if (Equals(_SubAddress, value))
				{
					return;
				}

				_SubAddress = value;
				this.RaisePropertyChanged(nameof(SubAddress));
			}
		}

		/// <summary>
		/// 請求対象かどうかを示す値を取得、または設定します。
		/// </summary>
		public bool TaxIncluded
		{
			get => _TaxIncluded;
			set
			{
				if (_TaxIncluded == value)
				{
					return;
				}

				_TaxIncluded = value;
				this.RaisePropertyChanged(nameof(TaxIncluded));
			}
		}

		/// <summary>
		/// 固定電話を取得、または設定します。
		/// </summary>
		public string Telephone
		{
			get => _Telephone;
			set
			{
				if (Equals(_Telephone, value))
				{
					return;
				}

				_Telephone = value;
				this.RaisePropertyChanged(nameof(Telephone));
			}
		}

		/// <summary>
		/// 更新日を取得、または設定します。
		/// </summary>
		public DateTime UpdateDate
		{
			get => _UpdateDate;
			set
			{
				if (_UpdateDate == value)
				{
					return;
				}

				_UpdateDate = value;
				this.RaisePropertyChanged(nameof(UpdateDate));
			}
		}

		/// <summary>
		/// 更新者を取得、または設定します。
		/// </summary>
		public string UpdateName
		{
			get => _UpdateName;
			set
			{
				if (Equals(_UpdateName, value))
				{
					return;
				}

				_UpdateName = value;
				this.RaisePropertyChanged(nameof(UpdateName));
			}
		}

		/// <summary>
		/// LINE ID を使用するかどうかを示す値を取得、または設定します。
		/// </summary>
		public bool UseLineId
		{
			get => _UseLineId;
			set
			{
				if (_UseLineId == value)
				{
					return;
				}

				_UseLineId = value;
				this.RaisePropertyChanged(nameof(UseLineId));
			}
		}

		/// <summary>
		/// メールを使用するかどうかを示す値を取得、または設定します。
		/// </summary>
		public bool UseMail
		{
			get => _UseMail;
			set
			{
				if (_UseMail == value)
				{
					return;
				}

				_UseMail = value;
				this.RaisePropertyChanged(nameof(UseMail));
			}
		}

		/// <summary>
		/// 郵便番号を取得、または設定します。
		/// </summary>
		public string Zipcode
		{
			get => _Zipcode;
			set
			{
				if (Equals(_Zipcode, value))
				{
					return;
				}

				_Zipcode = value;
				this.RaisePropertyChanged(nameof(Zipcode));
			}
		}

		/// <summary>
		/// 安全点検日を取得、または設定します。
		/// </summary>
		public DateTime? SafetyCheckDate
		{
			get => _SafetyCheckDate;
			set
			{
				if (_SafetyCheckDate == value)
				{
					return;
				}

				_SafetyCheckDate = value;
				this.RaisePropertyChanged(nameof(SafetyCheckDate));
			}
		}

		/// <summary>
		/// 車種名を取得、または設定します。
		/// </summary>
		public string VehicleName
		{
			get => _VehicleName;
			set
			{
				// The lock is checked before equality, so while IsLock is true even a differing
				// value is dropped silently with no event. A driver built by Create starts with
				// IsLock false, so loading fills these fields.
				if (this.IsLock)
				{
					return;
				}

				if (Equals(_VehicleName, value))
				{
					return;
				}

				_VehicleName = value;
				this.RaisePropertyChanged(nameof(VehicleName));
			}
		}

		/// <summary>
		/// 車種名を取得、または設定します。
		/// </summary>
		public string VehicleName2
		{
			get => _VehicleName2;
			set
			{
				if (this.IsLock)
				{
					return;
				}

				if (_VehicleName2 == value)
				{
					return;
				}

				_VehicleName2 = value;
				this.RaisePropertyChanged(nameof(VehicleName2));
			}
		}

		/// <summary>
		/// ナンバーを取得、または設定します。
		/// </summary>
		public string VehicleNo
		{
			get => _VecleNo;
			set
			{
				if (this.IsLock)
				{
					return;
				}

				if (Equals(_VecleNo, value))
				{
					return;
				}

				_VecleNo = value;
				this.RaisePropertyChanged(nameof(VehicleNo));
			}
		}

		/// <summary>
		/// ナンバーを取得、または設定します。
		/// </summary>
		public string VehicleNo2
		{
			get => _VehicleNo2;
			set
			{
				if (this.IsLock)
				{
					return;
				}

				if (_VehicleNo2 == value)
				{
					return;
				}

				_VehicleNo2 = value;
				this.RaisePropertyChanged(nameof(VehicleNo2));
			}
		}

		/// <summary>
		/// 契約単価を取得、または設定します。
		/// </summary>
		[DebuggerNonUserCode]
		public decimal ContractBase
		{
			get => _ContractBase;
			set
			{
				if (_ContractBase == value)
				{
					return;
				}

				_ContractBase = value;
				this.RaisePropertyChanged(nameof(ContractBase));
			}
		}

		/// <summary>
		/// 控除を取得、または設定します。
		/// </summary>
		[DebuggerNonUserCode]
		public decimal Deduction
		{
			get => _Deduction;
			set
			{
				if (_Deduction == value)
				{
					return;
				}

				_Deduction = value;
				this.RaisePropertyChanged(nameof(Deduction));
			}
		}

		/// <summary>
		/// 給与情報が設定があるかどうかを示す値を取得します。
		/// </summary>
		[DebuggerNonUserCode]
		public bool HasSalary
		{
			get => _HasSalary;
			private set
			{
				if (_HasSalary == value)
				{
					return;
				}

				_HasSalary = value;
				this.RaisePropertyChanged(nameof(HasSalary));
			}
		}

		/// <summary>
		/// 支払い一覧を取得、または設定します。
		/// </summary>
		[DebuggerNonUserCode]
		public ObservableCollection<Paiment> Paiments
		{
			get => _Paiments;
			set
			{
				if (Equals(_Paiments, value))
				{
					return;
				}

				_Paiments = value;
				this.RaisePropertyChanged(nameof(Paiments));
			}
		}

		/// <summary>
		/// 期間を取得します。
		/// </summary>
		public string Period
		{
			get
			{
				// HasSalary is true only when both salary dates are set, so the date branch below
				// always has two real dates. The GetValueOrDefault calls only satisfy the nullable
				// type.
				if (!HasSalary)
				{
					return "期間設定なし";
				}

				// In a custom DateTime format, "/" stands for the current culture's date
				// separator. The output is the begin date and the end date in year, month, day
				// order, joined by a full-width tilde.
				return
					"" +
					$"{SalaryBeginDate.GetValueOrDefault():yyyy/MM/dd} ～ {SalaryEndDate.GetValueOrDefault():yyyy/MM/dd}"
					;
			}
		}

		/// <summary>
		/// ドライバー個人にに支払っているかどうかを示す値と口座情報を取得、または設定します。
		/// </summary>
		public Payee Payee
		{
			// Unlike the other setters, this raises its event even when the same object is
			// assigned again. It also accepts null, but Regist then fails in UpdatePayee, which
			// reads the payee's members.
			get => _Payee;
			set
			{
				_Payee = value;
				this.RaisePropertyChanged(nameof(Payee));
			}
		}

		/// <summary>
		/// 率を取得、または設定します。
		/// </summary>
		public decimal Rate
		{
			get => _Rate;
			set
			{
				if (_Rate == value)
				{
					return;
				}

				_Rate = value;
				this.RaisePropertyChanged(nameof(Rate));
			}
		}

		/// <summary>
		/// 給与期間の開始日を取得、または設定します。
		/// </summary>
		public DateTime? SalaryBeginDate
		{
			get => _SalaryBeginDate;
			set
			{
				if (_SalaryBeginDate == value)
				{
					return;
				}

				_SalaryBeginDate = value;
				// The date's own event is raised first. SetHasSalary then recomputes HasSalary and
				// raises Period, so bindings on all three see consistent values.
				RaisePropertyChanged(nameof(SalaryBeginDate));
				SetHasSalary();
			}
		}

		/// <summary>
		/// 給与期間の終了日を取得、または設定します。
		/// </summary>
		public DateTime? SalaryEndDate
		{
			get => _SalaryEndDate;
			set
			{
				if (_SalaryEndDate == value)
				{
					return;
				}

				_SalaryEndDate = value;
				// Same order as SalaryBeginDate. For example, clearing only the end date makes
				// HasSalary false and makes Period show its no-period text.
				RaisePropertyChanged(nameof(SalaryEndDate));
				SetHasSalary();
			}
		}
		#endregion Properties

		#region Methods

		/// <summary>
		/// 常駐便稼働中かどうかをチェックします。
		/// </summary>
		/// <param name="driverId">ドライバー ID。</param>
		public static bool CheckConsistency(int driverId)
		{
			// 常駐便稼働中かどうかを判定
			if (GetIsUsedCharter(driverId))
			{
				// The charter check runs first. A driver who is both on an active charter and on
				// duty only sees this message, and the duty check never runs.
				MessageBox.Show(
					"ドライバーは現在常駐便で稼動中のため退職／削除できません。",
					"ドライバー更新",
					MessageBoxButton.OK,
					MessageBoxImage.None,
					MessageBoxResult.OK,
					MessageBoxOptions.DefaultDesktopOnly);
				return false;
			}

			// 勤務状態だったら、退職／削除できない仕様
			if (GetIsWorking(driverId)){

				// Each Get method opens its own connection, so this check and the charter check
				// are two separate queries rather than one snapshot.
				MessageBox.Show(
					"ドライバーは稼動中のため退職／削除できません。" + Environment.NewLine + "退勤状態に変更してから退職／削除してください",
					"ドライバー更新",
					MessageBoxButton.OK,
					MessageBoxImage.None,
					MessageBoxResult.OK,
					MessageBoxOptions.DefaultDesktopOnly);
				return false;

			}

			// True means neither query found an active charter or an on-duty attendance row, so
			// the caller may retire or delete the driver.
			return true;
		}

		/// <summary>
		/// ドライバーが重複しているかどうかを確認します。
		/// </summary>
		public bool CheckDuplex()
		{
			// Retired drivers pass without a query. The query below counts only non-retired,
			// non-deleted rows, so a retired driver's code never blocks anyone.
			if (IsRetired)
			{
				return true;
			}

			// True means no other active driver holds this code. The method returns false as soon
			// as the count is nonzero.
			var result = true;
			var builder = new StringBuilder();
			builder.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			builder.AppendLine("select ");
			builder.AppendLine("	count(id) ");
			builder.AppendLine("from ");
			builder.AppendLine("	m_rider ");
			builder.AppendLine("where ");
			builder.AppendLine("	rider_code = @driver_code and sakujo_flg = 0 and taishoku_flg = 0 ");
			// A stored driver excludes its own row. For example, if code "0012" belongs only to id
			// 5, editing id 5 counts 0 and passes. A new driver (id 0) with "0012" counts 1 and
			// fails.
			if (this.DriverId != 0)
			{
				builder.AppendLine("	and id != @driver_id ");
			}

			builder.Append(";");

			var count = 0;
			using (var command = new MySqlCommand(builder.ToString()))
			{
				command.Parameters.AddWithValue("@driver_code", this.DriverCode);
				// The parameter is added only when the matching condition was appended, so the
				// statement text and the parameter list stay in step.
				if (this.DriverId != 0)
				{
					command.Parameters.AddWithValue("@driver_id", this.DriverId);
				}

				using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					// MySQL's count returns a 64-bit integer, which Convert.ToInt32 narrows here.
					count = Convert.ToInt32(db.ExecuteScalar(command));
				}
			}

			if (count != 0)
			{
				result = false;
			}

			return result;
		}

		/// <summary>
		/// ドライバーを複製して新規作成します。
		/// </summary>
		public Driver Clone()
		{
			// The copy keeps every other value DeepCopy produced. Only the code, the invoice
			// number and the registration and update stamps are blanked below.
			var driver = CommonModule.DeepCopy(this);
			driver.DriverCode = "";
			driver.InvoiceNumber = "";
			driver.RegistDate = default;
			driver.RegisterName = "";
			driver.UpdateDate = default;
			driver.UpdateName = "";

			// The payment list is refilled with copies of this driver's payments, so setting Id to 0
			// below leaves this driver's own payments as they are.
			driver.Paiments?.Clear();

			// When the source has a payment list, the copy's list is expected to be non-null as
			// well, since Add is called on it without a check.
			if (this.Paiments != null)
			{
				foreach (var paiment in CommonModule.DeepCopy(this.Paiments))
				{
					// Each copied payment loses its Id, while the amounts and dates are kept.
					paiment.Id = 0;
					driver.Paiments.Add(paiment);
				}
			}

			return driver;
		}

		/// <summary>
		/// LINE の配信確認メッセージを送信します。
		/// </summary>
		/// <param name="info">ユーザー情報。</param>
		public void ConfirmLINE(OperatorInfo info)
		{
			// A failed check shows the error box and returns before the confirmation question is
			// asked.
			if (!CommonModule.IsValidEmail(CellularMail))
			{
				MessageBox.Show(
				     "不正な LINE ID です。確認してください。",
				     "LINE ID 確認",
				     MessageBoxButton.OK,
				     MessageBoxImage.None,
				     MessageBoxResult.OK,
				     MessageBoxOptions.DefaultDesktopOnly);
				return;
			}

			// No is passed as the default result of the question box.
			var result = MessageBox.Show(
				     "ドライバーに LINE ID 確認用のメッセージを送りますが、よろしいですか?",
				     "LINE ID 確認",
				     MessageBoxButton.YesNo,
				     MessageBoxImage.None,
				     MessageBoxResult.No,
				     MessageBoxOptions.DefaultDesktopOnly);

			// Only an explicit No stops here. Any other result continues to build the message.
			if (result is MessageBoxResult.No)
			{
				return;
			}

			// The text names the application and the cellular mail value, followed by the
			// configured login value and the operator's prefix.
			var builder = new StringBuilder();
			builder.AppendFormat("※このメールは、「{0}」のシステムから ", SystemInfo.ApplicationName);
			builder.Append(CellularMail);
			builder.AppendLine(" 様のLINE ID 確認のために配信されました。");
			builder.AppendLine();

			builder.Append(SystemInfo.Value("DriverLoginUrl"));
			builder.AppendLine(info.PrefixName);

			MessageBox.Show(
				     "メッセージを送信しました。確認してください。",
				     "LINE ID 確認",
				     MessageBoxButton.OK,
				     MessageBoxImage.None,
				     MessageBoxResult.OK,
				     MessageBoxOptions.DefaultDesktopOnly);
		}

		/// <summary>
		/// ドライバーの確認メールを送信します。
		/// </summary>
		/// <param name="info">ユーザー情報。</param>
		public void ConfirmCellularMail(OperatorInfo info)
		{
            // Read once, so the address that is validated is the same one that is sent to.
            var to_adrs = this.CellularMail;
            if (!CommonModule.IsValidEmail(to_adrs))
            {
                MessageBox.Show(
                     "不正なメールアドレスです。確認してください。",
                     "メールアドレス確認",
                     MessageBoxButton.OK,
                     MessageBoxImage.None,
                     MessageBoxResult.OK,
                     MessageBoxOptions.DefaultDesktopOnly);
                return;
            }

            // No is the default result, so the mail goes out only when the operator picks Yes.
            var result = MessageBox.Show(
                     "ドライバーに確認メールを送りますが、よろしいですか?",
                     "メールアドレス確認",
                     MessageBoxButton.YesNo,
                     MessageBoxImage.None,
                     MessageBoxResult.No,
                     MessageBoxOptions.DefaultDesktopOnly);

            if (result is MessageBoxResult.No)
            {
                return;
            }

            // The operator's DivisionId is the first argument to Mailer.SendMail.
            var factory = info.DivisionId;
            var subject = String.Format("【{0}】メールアドレスの確認", SystemInfo.ApplicationName);
            var builder = new StringBuilder();
            builder.AppendFormat("※このメールは、「{0}」のシステムから ", SystemInfo.ApplicationName);
            builder.Append(this.CellularMail);
            builder.AppendLine(" 様のメールアドレス確認のために配信されました。");
            builder.AppendLine();

            // The prefix is appended directly after the configured DriverLoginUrl value with no
            // separator, so the configured value must be written to be completed by the prefix.
            builder.Append(SystemInfo.Value("DriverLoginUrl"));
            builder.AppendLine(info.PrefixName);

            // The choice between the success and failure boxes rests only on the bool returned by
            // SendMail. The address was already validated above.
            var succeeded = Mailer.SendMail(factory, to_adrs, subject, builder.ToString());
            if (succeeded)
            {
                MessageBox.Show(
                     "メールを送信しました。確認してください。",
                     "メールアドレス確認",
                     MessageBoxButton.OK,
                     MessageBoxImage.None,
                     MessageBoxResult.OK,
                     MessageBoxOptions.DefaultDesktopOnly);
            }
            else
            {
                MessageBox.Show(
                     "メールの送信に失敗しました。アドレスを確認してください。",
                     "メールアドレス確認",
                     MessageBoxButton.OK,
                     MessageBoxImage.None,
                     MessageBoxResult.OK,
                     MessageBoxOptions.DefaultDesktopOnly);
            }
        }

        /// <summary>
        /// ドライバーを生成します。
        /// </summary>
        /// <param name="driverId">ドライバー ID。</param>
        public static Driver Create(int driverId)
		{
			// Stays null when no non-deleted row has this id. The connection is disposed before
			// the driver is returned.
			Driver driver = null;
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				driver = Create(driverId, db);
			}

			return driver;
		}

		/// <summary>
		/// ドライバーを生成します。
		/// </summary>
		/// <param name="driverId">ドライバー ID。</param>
		/// <param name="db">ファサード。</param>
		public static Driver Create(int driverId, MySqlFacade db)
		{
			// Turns a column value into a nullable date. NULL and DBNull give null. Anything else
			// is formatted as text and parsed with TryParse, and text that cannot be parsed also
			// gives null instead of throwing.
			DateTime? ParseDate(object value)
			{
				if (value == null || value == DBNull.Value)
				{
					return null;
				}

				if (DateTime.TryParse(value.ToString(), out var result))
				{
					return result;
				}

				return null;
			}

			Driver driver = null;
			var builder = new StringBuilder();
			builder.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			builder.AppendLine("select ");
			// The aliases here are the names the row mapping below reads. Renaming an alias means
			// renaming the matching row[...] or row.ToXxx key too.
			builder.AppendLine("	mr.id as driver_id, ");
			builder.AppendLine("	mr.rider_code as driver_code, ");
			builder.AppendLine("	mr.rider_mei as driver_name, ");
			builder.AppendLine("	mr.rider_mei_kana as driver_kana, ");
			builder.AppendLine("	coalesce(mr.invoice_number, '') as invoice_number, ");
			builder.AppendLine("	coalesce(mr.yuubin_bangou, '') as yuubin_bangou, ");
			builder.AppendLine("	mr.juusho1_id, ");
			builder.AppendLine("   coalesce((select value from item where sub_id = mr.juusho1_id and id = 24), '') as juusho1, ");
			builder.AppendLine("	coalesce(mr.juusho2, '') as juusho2, ");
			builder.AppendLine("	coalesce(mr.juusho3, '') as juusho3, ");
			builder.AppendLine("	mr.tel, ");
			builder.AppendLine("	mr.fax, ");
			builder.AppendLine("	mr.cellular_tel, ");
			builder.AppendLine("	mr.cellular_mail, ");
			builder.AppendLine("	mr.line_id, ");
			builder.AppendLine("	mr.use_line_id, ");
			builder.AppendLine("	mr.use_mail, ");
			builder.AppendLine("	MDG.group_mei as group_name, ");
			builder.AppendLine("	mr.charge_group, ");
			builder.AppendLine("	mr.rider_standby_id, ");
			builder.AppendLine("	coalesce( MRS.standby_locate, '' ) as standby_place, ");
			// is_attend is 1 only when the joined d_rider row has rider_kintai_id 1. It is 0 for
			// any other value and when the driver has no d_rider row at all.
			builder.AppendLine("	case when DR.rider_kintai_id = 1 THEN 1 else 0 END as is_attend, ");
			builder.AppendLine("	mr.vehicle_mei, ");
			builder.AppendLine("	mr.vehicle_no, ");
			builder.AppendLine("	mr.vehicle_mei2, ");
			builder.AppendLine("	mr.vehicle_no2, ");
			builder.AppendLine("	mr.safety_check_date, ");
			builder.AppendLine("	mr.contract_date, ");
			builder.AppendLine("	coalesce(mr.note, '') as note, ");
			builder.AppendLine("	coalesce(mp.account_holder, '') as account_holder, ");
			builder.AppendLine("	coalesce(mp.account_number, '') as account_number, ");
			builder.AppendLine("	coalesce(mp.bank_code, '') as bank_code, ");
			builder.AppendLine("	coalesce(mp.bank_name, '') as bank_name, ");
			builder.AppendLine("	coalesce(mp.branch_code, '') as branch_code, ");
			builder.AppendLine("	coalesce(mp.branch_name, '') as branch_name, ");
			builder.AppendLine("	coalesce(mp.deposit_type, 0) as deposit_type, ");
			builder.AppendLine("	mr.note, ");
			builder.AppendLine("	mr.taishoku_flg, ");
			builder.AppendLine("	mr.tax_included, ");
			builder.AppendLine("	mr.driver_type, ");
			builder.AppendLine("	coalesce( s.contract_base, 0 ) as contract_base, ");
			builder.AppendLine("	coalesce( s.rate, 0 ) as rate, ");
			builder.AppendLine("	coalesce( s.deduction, 0 ) as deduction, ");
			builder.AppendLine("	s.begin_date as salary_begin_date, ");
			builder.AppendLine("	s.end_date as salary_end_date, ");
			builder.AppendLine("	coalesce( s.max_daily_wages, 0 ) as max_daily_wages ");
			builder.AppendLine("from ");
			// The derived table keeps only a non-deleted row with this id. A deleted or unknown id
			// yields no rows, so the method returns null.
			builder.AppendLine("	(select * from m_rider where id = @driver_id and sakujo_flg = 0) as mr ");
			builder.AppendLine("	left join m_driver_group MDG ");
			builder.AppendLine("		on mr.group_id = MDG.id ");
			builder.AppendLine("	left join m_rider_standby MRS ");
			builder.AppendLine("		on mr.rider_standby_id = MRS.id ");
			builder.AppendLine("	left join d_rider DR ");
			builder.AppendLine("		on DR.rider_id = mr.id ");
			builder.AppendLine("	left join m_rider_payee mp ");
			builder.AppendLine("		on mp.rider_id = mr.id ");
			builder.AppendLine("	left join ");
			builder.AppendLine("	    -- 期間内の最新の給与レコード ");
			// For each rider, the inner select takes the latest begin_date among non-deleted
			// salary rows whose period contains now(), and the join fetches that row. A driver
			// with no current period gets NULL dates and zero amounts through coalesce, so
			// HasSalary is false.
			builder.AppendLine("       (select s.* from m_rider_salary s  ");
			builder.AppendLine("	        inner join ");
			builder.AppendLine("	        (select rider_id, max(begin_date) as begin_date ");
			builder.AppendLine("			    from m_rider_salary ");
			builder.AppendLine("				where now() between begin_date and end_date and sakujo_flg = 0 ");
			builder.AppendLine("				group by rider_id order by null) a ");
			builder.AppendLine("		    on s.rider_id = a.rider_id and s.begin_date = a.begin_date and s.sakujo_flg = 0) as s ");
			builder.AppendLine("       on s.rider_id = mr.id ");

			using (var command = new MySqlCommand(builder.ToString()))
			{
				command.Parameters.AddWithValue("@driver_id", driverId);
				using (var table = db.GetDataTable(command))
				{
					// Only the first row is read. If any left-joined table has several rows for
					// the driver, the remaining rows are ignored.
					if (table.Rows.Count > 0)
					{
						var row = table.Rows[0];

						// These columns can be NULL, so they are kept as raw objects and passed
						// through ParseDate instead of a typed reader.
						var beginDate = row["salary_begin_date"];
						var endDate = row["salary_end_date"];
						var safetyCheckDate = row["safety_check_date"];
						var contractDate = row["contract_date"];

						// The properties are set through their setters, so SalaryBeginDate and
						// SalaryEndDate trigger SetHasSalary. The vehicle setters store their
						// values because a new instance starts with IsLock false.
						driver =
							new Driver()
							{
								AccountGroup = row["charge_group"].ToString(),
								Address = row["juusho2"].ToString(),
								CellularMail = row["cellular_mail"].ToString(),
								CellularTel = row["cellular_tel"].ToString(),
								ContractBase = row.ToDecimal("contract_base"),
								ContractDate = ParseDate(contractDate),
								Deduction = row.ToDecimal("deduction"),
								DeliverGroup = row["group_name"].ToString(),
								DriverCode = row["driver_code"].ToString(),
								DriverId = row.ToInt32("driver_id"),
								DriverType = (DriverType)row.ToInt32("driver_type"),
								Fax = row["fax"].ToString(),
								InvoiceNumber = row["invoice_number"].ToString(),
								IsAttend = row.ToBool("is_attend"),
								IsRetired = row.ToBool("taishoku_flg"),
								Kana = row["driver_kana"].ToString(),
								LineId = row["line_id"].ToString(),
								MaxDailyWages = row.ToDecimal("max_daily_wages"),
								Name = row["driver_name"].ToString(),
								Note = row["note"].ToString(),
								PrefectureId = row.ToInt32("juusho1_id"),
								Rate = row.ToDecimal("rate"),
								SafetyCheckDate = ParseDate(safetyCheckDate),
								SalaryBeginDate = ParseDate(beginDate),
								SalaryEndDate = ParseDate(endDate),
								StandbyPlace = row["standby_place"].ToString(),
								SubAddress = row["juusho3"].ToString(),
								TaxIncluded = row.ToBool("tax_included"),
								Telephone = row["tel"].ToString(),
								UseLineId = row.ToBool("use_line_id"),
								UseMail = row.ToBool("use_mail"),
								VehicleName = row["vehicle_mei"].ToString(),
								VehicleNo = row["vehicle_no"].ToString(),
								VehicleName2 = row["vehicle_mei2"].ToString(),
								VehicleNo2 = row["vehicle_no2"].ToString(),
								Zipcode = row["yuubin_bangou"].ToString(),
								Payee =
									new Payee()
									{
										AccountHolder = row["account_holder"].ToString(),
										AccountNumber = row["account_number"].ToString(),
										BankCode = row["bank_code"].ToString(),
										BankName = row["bank_name"].ToString(),
										BranchCode = row["branch_code"].ToString(),
										BranchName = row["branch_name"].ToString(),
										DepositType = (DepositType)row.ToInt32("deposit_type")
									}
							};
					}

					// The driver already holds copies of every value it needs, so the table is
					// cleared before it is disposed.
					table.Reset();
				}
			}

			return driver;
		}

		/// <summary>
		/// 削除します
		/// </summary>
		public void Delete(OperatorInfo info)
		{
			// The connection is disposed after the update and commit finish, or after a rollback.
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				this.Delete(info, db);
			}
		}

		/// <summary>
		/// 削除します
		/// </summary>
		public void Delete(OperatorInfo info, MySqlFacade db)
		{
			// A soft delete: the row is kept and only its deleted flag and update stamps change.
			// Create and CheckDuplex both filter on that flag.
			var builder = new StringBuilder();
			builder.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			builder.AppendLine("update m_rider ");
			builder.AppendLine("	set ");
			builder.AppendLine("		sakujo_flg = 1, ");
			builder.AppendLine("		update_operator_id = @update_operator_id, ");
			builder.AppendLine("		update_date = now() ");
			builder.AppendLine("where id = @id ");

			try
			{
				var command = new MySqlCommand(builder.ToString());
				command.Parameters.AddWithValue("@update_operator_id", info.OperatorId);
				command.Parameters.AddWithValue("@id", this.DriverId);

				// Commit follows immediately, and IsDeleted is set only after the commit returns.
				db.ExecuteNonQuery(command);
				db.Commit();

				this.IsDeleted = true;
			}
			catch (Exception)
			{
				// On any failure the work is rolled back and the exception is rethrown, and
				// IsDeleted keeps its old value.
				db.Rollback();
				throw;
			}
		}

		/// <summary>
		/// 常駐便稼働中かどうかを取得します。
		/// </summary>
		/// <param name="driverId">ドライバー ID。</param>
		public static bool GetIsUsedCharter(int driverId)
		{
			// Counts non-deleted charter contracts of the driver whose contract period contains
			// the current server time. Any nonzero count gives true.
			var result = false;
			var builder = new StringBuilder();
			builder.AppendLine("select ");
			builder.AppendLine("	count(*) as count ");
			builder.AppendLine("from ");
			builder.AppendLine("	b_teikibin bt ");
			builder.AppendLine("where ");
			builder.AppendLine("	bt.rider_id = @rider_id and ");
			builder.AppendLine("	now() between bt.contract_begin_date and bt.contract_end_date and ");
			builder.AppendLine("	bt.sakujo_flg = 0 ");
			using (var command = new MySqlCommand(builder.ToString()))
			{
				command.Parameters.AddWithValue("@rider_id", driverId);
				using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					result = Convert.ToInt32(db.ExecuteScalar(command)) != 0;
				}
			}

			return result;
		}

		/// <summary>
		/// 勤務中かどうかを取得します。
		/// </summary>
		/// <param name="driverId">ドライバー ID。</param>
		public static bool GetIsWorking(int driverId)
		{
			// True when at least one d_rider row of the driver has the Working attendance value.
			var result = false;
			var builder = new StringBuilder();

			builder.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			builder.AppendLine("select COUNT(*) ");
			builder.AppendLine("from d_rider ");
			builder.AppendLine("where ");
			builder.AppendLine("	rider_id = @id ");
			builder.AppendLine("	and rider_kintai_id = @rider_kintai_id ");
			using (var command = new MySqlCommand(builder.ToString()))
			{
				command.Parameters.AddWithValue("@id", driverId);
				// The enum value is bound as a parameter rather than written into the text, so the
				// comparison follows RiderAttendState.Working.
				command.Parameters.AddWithValue("@rider_kintai_id", RiderAttendState.Working);
				using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					result = Convert.ToInt32(db.ExecuteScalar(command)) != 0;
				}
			}

			return result;
		}
		
		/// <summary>
		/// 未使用のドライバーコードの中から最小のものを取得します。
		/// </summary>
		public static string GetNonUsedMinDriverCode()
		{
			// Opens a connection only for this one query and disposes it before returning.
			string result;
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				result = GetNonUsedMinDriverCode(db);
			}

			return result;
		}

		/// <summary>
		/// 未使用のドライバーコードの中から最小のものを取得します。
		/// </summary>
		public static string GetNonUsedMinDriverCode(MySqlFacade db)
		{
			var builder = new StringBuilder();
			builder.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			builder.AppendLine("select ");
			builder.AppendLine("	min(coalesce(no,  0)) ");
			builder.AppendLine("from ");
			// Cross-joins four copies of m_digit and concatenates one value from each into a
			// candidate code. For example, if m_digit held the ten digits, the candidates would be
			// "0000" to "9999".
			builder.AppendLine("	(select concat(no1.value,no2.value,no3.value,no4.value) no from m_digit as no1 ");
			builder.AppendLine("		inner join m_digit as no2 ");
			builder.AppendLine("		inner join m_digit as no3 ");
			builder.AppendLine("		inner join m_digit as no4 ");
			builder.AppendLine("	) as MN ");
			builder.AppendLine("where ");
			// Keeps only candidates that no m_rider row uses as rider_code, including deleted or
			// retired drivers, and min picks the smallest one left. For example, with "0000" and
			// "0001" taken, the result is "0002".
			builder.AppendLine("	not exists ( ");
			builder.AppendLine("		select CAST( MR.rider_code as signed )  as code ");
			builder.AppendLine("		from m_rider MR where MR.rider_code = MN.no ");
			builder.AppendLine("	) ");

			// The 0000 format pads a numeric scalar to four digits, for example 7 becomes "0007".
			// A string scalar ignores the format and passes through unchanged.
			var result = $"{db.ExecuteScalar(builder.ToString()):0000}";
			return result;
		}

		/// <summary>
		/// 支払いテーブルを取得します。
		/// </summary>
		/// <param name="driverId">ドライバー ID。</param>
		public static DataTable GetSalaryTable(int driverId)
		{
			var builder = new StringBuilder();
			builder.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			builder.AppendLine("select ");
			builder.AppendLine("	begin_date,  ");
			builder.AppendLine("	end_date,  ");
			builder.AppendLine("	contract_base,  ");
			// The stored rate is divided by 100 here, so a stored 15 reads as 0.15. UpdatePaiments
			// writes Paiment.Rate without any scaling.
			builder.AppendLine("	(rate / 100) as rate,  ");
			builder.AppendLine("	deduction,  ");
			builder.AppendLine("	max_daily_wages ");
			builder.AppendLine("from m_rider_salary ");
			builder.AppendLine("where  ");
			// Deleted salary rows are left out, and rows come back in no stated order because
			// there is no order by.
			builder.AppendLine("	(rider_id = @rider_id) and (sakujo_flg = 0) ");
			using (var command = new MySqlCommand(builder.ToString()))
			{
				command.Parameters.AddWithValue("@rider_id", driverId);
				using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					// The table is returned from inside the using blocks. It is filled before the
					// connection is disposed, and the caller owns it afterwards.
					return db.GetDataTable(command);
				}
			}
		}

		/// <summary>
		/// 登録します。
		/// </summary>
		/// <param name="info">オペレーター情報。</param>
		/// <param name="groups">配達グループの一覧。</param>
		/// <param name="places">オフ地点名の一覧。</param>
		public void Regist(OperatorInfo info, IEnumerable<DriverGroup> groups, IEnumerable<StandbyPlace> places)
		{
			// Delegates to the overload that takes a facade. The commit or rollback happens inside
			// that overload, before this connection is disposed.
			using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
			{
				this.Regist(info, groups, places, db);
			}
		}

		/// <summary>
		/// 登録します。
		/// </summary>
		/// <param name="info">オペレーター情報。</param>
		/// <param name="groups">配達グループの一覧。</param>
		/// <param name="places">オフ地点名の一覧。</param>
		/// <param name="db">ファサード。</param>
		public void Regist(OperatorInfo info, IEnumerable<DriverGroup> groups, IEnumerable<StandbyPlace> places, MySqlFacade db)
		{
			try
			{
				// The group name is matched against the list. With no match, DefaultIfEmpty
				// supplies a new DriverGroup, so the stored id is whatever that object's GroupId
				// defaults to. With duplicate names, the first match wins.
				var groupId =
					groups.Where(g => g.Name == this.DeliverGroup)
						  .DefaultIfEmpty(new DriverGroup())
						  .First()
						  .GroupId;
				// The standby place is resolved the same way: an unknown place name falls back to
				// a new StandbyPlace's PlaceId.
				var placeId =
					places.Where(p => p.PlaceName == this.StandbyPlace)
						  .DefaultIfEmpty(new StandbyPlace())
						  .First()
						  .PlaceId;

				// Both four-wheel types force the exclusive and tax flags on. Other types keep
				// whatever values the flags already had. These properties change on the object
				// before anything is written, so they stay changed even if the write fails.
				if (this.DriverType is DriverType.FourWheelExclusive || this.DriverType is DriverType.FourWheelDelivery)
				{
					this.IsExclusive = true;
					this.TaxIncluded = true;
				}

				// Insert text for a new driver. The registration and update dates come from the
				// server's now(), and both operator columns take the same operator id.
				var sql0 = new StringBuilder();
				sql0.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
				sql0.AppendLine("insert into m_rider ( ");
				sql0.AppendLine("	rider_code, ");
				sql0.AppendLine("	taishoku_flg, ");
				sql0.AppendLine("	rider_mei, ");
				sql0.AppendLine("	rider_mei_kana, ");
				sql0.AppendLine("	cellular_tel, ");
				sql0.AppendLine("	cellular_mail, ");
				sql0.AppendLine("	line_id, ");
				sql0.AppendLine("	use_line_id, ");
				sql0.AppendLine("	use_mail, ");
				sql0.AppendLine("	group_id, ");
				sql0.AppendLine("	charge_group, ");
				sql0.AppendLine("	rider_standby_id, ");
				sql0.AppendLine("	vehicle_mei, ");
				sql0.AppendLine("	vehicle_no, ");
				sql0.AppendLine("	vehicle_mei2, ");
				sql0.AppendLine("	vehicle_no2, ");
				sql0.AppendLine("	safety_check_date, ");
				sql0.AppendLine("	contract_date, ");
				sql0.AppendLine("	tel, ");
				sql0.AppendLine("	fax, ");
				sql0.AppendLine("	yuubin_bangou, ");
				sql0.AppendLine("	juusho1_id, ");
				sql0.AppendLine("	juusho2, ");
				sql0.AppendLine("	juusho3, ");
				sql0.AppendLine("	note, ");
				sql0.AppendLine("	tax_included, ");
				sql0.AppendLine("	is_exclusive, ");
				sql0.AppendLine("	driver_type, ");
				sql0.AppendLine("	regist_date, ");
				sql0.AppendLine("	regist_operator_id, ");
				sql0.AppendLine("	update_date, ");
				sql0.AppendLine("	update_operator_id, ");
				sql0.AppendLine("	invoice_number ");
				sql0.AppendLine(") ");
				sql0.AppendLine("values (");
				sql0.AppendLine("	@driver_code, ");
				sql0.AppendLine("	@taishoku_flg, ");
				sql0.AppendLine("	@rider_mei, ");
				sql0.AppendLine("	@rider_mei_kana, ");
				sql0.AppendLine("	@cellular_tel, ");
				sql0.AppendLine("	@cellular_mail, ");
				sql0.AppendLine("	@line_id, ");
				sql0.AppendLine("	@use_line_id, ");
				sql0.AppendLine("	@use_mail, ");
				sql0.AppendLine("	@group_id, ");
				sql0.AppendLine("	@charge_group, ");
				sql0.AppendLine("	@rider_standby_id, ");
				sql0.AppendLine("	@vehicle_mei, ");
				sql0.AppendLine("	@vehicle_no, ");
				sql0.AppendLine("	@vehicle_mei2, ");
				sql0.AppendLine("	@vehicle_no2, ");
				sql0.AppendLine("	@safety_check_date, ");
				sql0.AppendLine("	@contract_date, ");
				sql0.AppendLine("	@tel, ");
				sql0.AppendLine("	@fax, ");
				sql0.AppendLine("	@yuubin_bangou, ");
				sql0.AppendLine("	@juusho1_id, ");
				sql0.AppendLine("	@juusho2, ");
				sql0.AppendLine("	@juusho3, ");
				sql0.AppendLine("	@note, ");
				sql0.AppendLine("	@tax_included, ");
				sql0.AppendLine("	@is_exclusive, ");
				sql0.AppendLine("	@driver_type, ");
				sql0.AppendLine("	now(), ");
				sql0.AppendLine("	@operator_id, ");
				sql0.AppendLine("	now(), ");
				sql0.AppendLine("	@operator_id, ");
				sql0.AppendLine("	@invoice_number ");
				sql0.AppendLine(") ");

				// A stored driver writes its own row, with the values the insert takes.
				if (this.DriverId != 0)
				{
					// Clear empties the builder, so the update text has to set the method and
					// database name again.
					sql0.Clear();
					sql0.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
					sql0.AppendLine("update m_rider set ");
					sql0.AppendLine("	rider_code = @driver_code, ");
					sql0.AppendLine("	taishoku_flg = @taishoku_flg, ");
					sql0.AppendLine("	rider_mei = @rider_mei, ");
					sql0.AppendLine("	rider_mei_kana = @rider_mei_kana, ");
					sql0.AppendLine("	cellular_tel = @cellular_tel, ");
					sql0.AppendLine("	cellular_mail = @cellular_mail, ");
					sql0.AppendLine("	line_id = @line_id, ");
					sql0.AppendLine("	use_line_id = @use_line_id, ");
					sql0.AppendLine("	use_mail = @use_mail, ");
					sql0.AppendLine("	group_id = @group_id, ");
					sql0.AppendLine("	charge_group = @charge_group, ");
					sql0.AppendLine("	rider_standby_id = @rider_standby_id, ");
					sql0.AppendLine("	vehicle_mei = @vehicle_mei, ");
					sql0.AppendLine("	vehicle_no = @vehicle_no, ");
					sql0.AppendLine("	vehicle_mei2 = @vehicle_mei2, ");
					sql0.AppendLine("	vehicle_no2 = @vehicle_no2, ");
					sql0.AppendLine("	safety_check_date = @safety_check_date, ");
					sql0.AppendLine("	contract_date = @contract_date, ");
					sql0.AppendLine("	tel = @tel, ");
					sql0.AppendLine("	fax = @fax, ");
					sql0.AppendLine("	yuubin_bangou = @yuubin_bangou, ");
					sql0.AppendLine("	juusho1_id = @juusho1_id, ");
					sql0.AppendLine("	juusho2 = @juusho2, ");
					sql0.AppendLine("	juusho3 = @juusho3, ");
					sql0.AppendLine("	note = @note, ");
					sql0.AppendLine("	tax_included = @tax_included, ");
					sql0.AppendLine("	is_exclusive = @is_exclusive, ");
					sql0.AppendLine("	driver_type = @driver_type, ");
					sql0.AppendLine("	update_date = now(), ");
					sql0.AppendLine("	update_operator_id = @operator_id, ");
					sql0.AppendLine("	invoice_number = @invoice_number ");
					sql0.AppendLine("where id = @driver_id ");
				}

				using (var command = new MySqlCommand(sql0.ToString()))
				{
					// One parameter set serves both statements. The update uses @driver_id and the
					// insert text does not reference it.
					command.Parameters.AddWithValue("@driver_code", this.DriverCode);
					command.Parameters.AddWithValue("@taishoku_flg", this.IsRetired);
					command.Parameters.AddWithValue("@rider_mei", this.Name);
					command.Parameters.AddWithValue("@rider_mei_kana", this.Kana);
					command.Parameters.AddWithValue("@cellular_tel", this.CellularTel);
					command.Parameters.AddWithValue("@cellular_mail", this.CellularMail);
					command.Parameters.AddWithValue("@line_id", this.LineId);
					command.Parameters.AddWithValue("@use_line_id", this.UseLineId);
					command.Parameters.AddWithValue("@use_mail", this.UseMail);
					command.Parameters.AddWithValue("@group_id", groupId);
					// A null or empty account group is stored as NULL instead of an empty string.
					command.Parameters.AddWithValue("@charge_group", string.IsNullOrEmpty(this.AccountGroup) ? (object)DBNull.Value : this.AccountGroup);
					command.Parameters.AddWithValue("@rider_standby_id", placeId);
					command.Parameters.AddWithValue("@vehicle_mei", this.VehicleName);
					command.Parameters.AddWithValue("@vehicle_no", this.VehicleNo);
					command.Parameters.AddWithValue("@vehicle_mei2", this.VehicleName2);
					command.Parameters.AddWithValue("@vehicle_no2", this.VehicleNo2);
					command.Parameters.AddWithValue("@safety_check_date", this.SafetyCheckDate);
					command.Parameters.AddWithValue("@contract_date", this.ContractDate);
					command.Parameters.AddWithValue("@tel", this.Telephone);
					command.Parameters.AddWithValue("@fax", this.Fax);
					command.Parameters.AddWithValue("@yuubin_bangou", this.Zipcode);
					command.Parameters.AddWithValue("@juusho1_id", this.PrefectureId);
					command.Parameters.AddWithValue("@juusho2", this.Address);
					command.Parameters.AddWithValue("@juusho3", this.SubAddress);
					command.Parameters.AddWithValue("@note", this.Note);
					command.Parameters.AddWithValue("@tax_included", this.TaxIncluded);
					command.Parameters.AddWithValue("@is_exclusive", this.IsExclusive);
					command.Parameters.AddWithValue("@driver_type", this.DriverType);
					command.Parameters.AddWithValue("@operator_id", info.OperatorId);
					command.Parameters.AddWithValue("@invoice_number", this.InvoiceNumber);
					command.Parameters.AddWithValue("@driver_id", this.DriverId);

					db.ExecuteNonQuery(command);
				}

				// last_insert_id is tracked per connection in MySQL. It has to be read through the
				// same facade right after the insert, before any other insert runs on it.
				if (this.DriverId == 0)
				{
					this.DriverId = Convert.ToInt32(db.ExecuteScalar("select last_insert_id(); "));
				}

				// Allowances, payments and payee are written only after DriverId is known, and all
				// share one transaction that is committed once below; a failure in any of them
				// rolls back the driver row as well. A stored driver loaded without its allowance or
				// salary lists keeps the rows it has.
				if (this.Allowances != null)
				{
					// Each Update helper uses the DriverId assigned above, so a new driver's child
					// rows point at the row just inserted.
					this.UpdateAllowances(db);
				}
				if (this.Paiments != null)
				{
					this.UpdatePaiments(info, db);
				}
				// Runs on every save, replacing the payee row with the current Payee values.
				this.UpdatePayee(db);

				// This commit covers the driver row and all the child rows written above.
				db.Commit();
			}
			catch (Exception)
			{
				// Any exception, including one from the group or place lookup, rolls back
				// everything written on this facade and is rethrown to the caller.
				db.Rollback();
				throw;
			}
		}
		/// <summary>
		/// 勤怠情報を登録、変更します。
		/// </summary>
		public bool UpdateAttend()
		{
			// The method reads IsAttend as the state just chosen: true writes the on-duty values,
			// false writes the off-duty values.
			var result = false;
		    try
            {
			   // The on-duty values are the defaults. The block below replaces them only when the
			   // driver is going off duty.
			   var attendValue = RiderAttendState.Working;
			   var stateValue = RiderState.StandBy;
			   var cofirmValue = StandByConfirm.Confirmed;
			   if (!this.IsAttend)
			   {
				  // ValidateLeaveDriver returns false when the driver still has pending slips, and
				  // only then is the operator asked to confirm.
				  if (!this.ValidateLeaveDriver())
				  {
					  // SHMessageBoxCheck shows a box with a "don't show again" check box, keyed
					  // by the string argument. Once the operator has suppressed it, the call
					  // returns the default 0 without showing anything, so going off duty
					  // proceeds.
					  var ret = NativeMethods.SHMessageBoxCheck(
							  IntPtr.Zero,
							  "ドライバーは稼働中です。" + Environment.NewLine + "退勤しますか？",
							  "勤怠情報",
							  (int)MessageBoxButton.YesNo,
							  0,
							  "Belmeren.dss.Business.DriverAttendWindowViewModel.UpdateAttend01");
					  
					  // いいえかキャンセルなら退勤処理中止、フィールドをもとに戻す。
					  if (ret == 7 || ret == 2)
					  {
						  // The backing field is written directly and the change is raised for all
						  // properties, so a view bound to IsAttend shows the flag checked again,
						  // while the attendance list, which registers each change of IsAttend,
						  // does not register the reverted value as a new attendance.
						  this._IsAttend = true;
						  this.RaisePropertyChanged(string.Empty);
						  return false;
					  }
				  }

				  // Off duty clears the driver state and marks the standby as unconfirmed.
				  attendValue = RiderAttendState.Off;
				  stateValue = RiderState.None;
				  cofirmValue = StandByConfirm.Unconfirmed;
			   }

               // Two statements run in one command. The first inserts or updates the driver's
               // d_rider row, and the second appends a history row to log_rider_attendance.
               var builder = new StringBuilder();
			   builder.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
               builder.AppendLine("insert into d_rider ");
               builder.AppendLine("	(rider_id, rider_kintai_id, ");
               builder.AppendLine("       rider_state_id, rider_standby_confirm_flg, ");
               builder.AppendLine("	    rider_state_begin_date, rider_state_begin_time, ");
               builder.AppendLine("	    rider_arrival_date, rider_arrival_time) ");
               builder.AppendLine("values "); 
               builder.AppendLine("	(@rider_id, @rider_kintai_id, ");
               builder.AppendLine("       @rider_state_id, @rider_standby_confirm_flg, ");
               builder.AppendLine("	    CURRENT_DATE(), CURRENT_TIME(), ");
               builder.AppendLine("	    NULL, NULL) ");
               // When the row already exists, the state and kintai values are overwritten. The
               // state start is reset to the current date and time, and the arrival date and time
               // are cleared.
               builder.AppendLine("on duplicate key update ");
               builder.AppendLine("	rider_id = @rider_id, ");
               builder.AppendLine("	rider_kintai_id = @rider_kintai_id, ");
               builder.AppendLine("   rider_state_id = @rider_state_id, ");
               builder.AppendLine("   rider_standby_confirm_flg = @rider_standby_confirm_flg, ");
               builder.AppendLine("	rider_state_begin_date =  CURRENT_DATE(), ");
               builder.AppendLine("	rider_state_begin_time = CURRENT_TIME(), ");
               builder.AppendLine("	rider_arrival_date =  NULL, ");
               builder.AppendLine("	rider_arrival_time = NULL;");
			   builder.AppendLine();
			   builder.AppendLine("/* ドライバー状態の変更をログに吐き出す */ ");
			   builder.AppendLine("insert into log_rider_attendance ");
			   builder.AppendLine("	(rider_id, rider_kintai_id, rider_state_begin_date, created) ");
               builder.AppendLine("values ");
               builder.AppendLine("	(@rider_id, @rider_kintai_id, now(), now()); ");

               using (var command = new MySqlCommand(builder.ToString()))
               {
                   command.Parameters.AddWithValue("@rider_id", this.DriverId);
                   command.Parameters.AddWithValue("@rider_kintai_id", attendValue);
                   command.Parameters.AddWithValue("@rider_state_id", stateValue);
                   command.Parameters.AddWithValue("@rider_standby_confirm_flg", cofirmValue);

                   using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                   {
                       // The result is true when ExecuteNonQuery reports a nonzero affected count
                       // for the combined statements.
                       result = db.ExecuteNonQuery(command) != 0;
                   }
               }
            }
            catch (MySqlException ex)
            {
                // Only these two error numbers show a warning box first. Every MySqlException is
                // rethrown, and exceptions of other types pass through without this handler.
                if (ex.Number == 1064 || ex.Number == 1149)
                {
                    MessageBox.Show(
                        "不正なクエリが検出されました。開発元に連絡してください。" + System.Environment.NewLine + System.Environment.NewLine + ex.Message,
                        "ドライバー更新",
                        MessageBoxButton.OK,
                        MessageBoxImage.Warning,
                        MessageBoxResult.OK,
                        MessageBoxOptions.DefaultDesktopOnly);
                }

                throw;
            }
            return result;
		}

		/// <summary>
		/// 手当テーブルを更新します。
		/// </summary>
		private void UpdateAllowances(MySqlFacade db)
		{
			// Every allowance row of the driver is deleted, then one row is inserted per list
			// item. An empty list therefore leaves the driver with no allowances.
			using (var command = new MySqlCommand("delete from m_rider_allowance where rider_id = @driver_id; "))
			{
				command.Parameters.AddWithValue("@driver_id", DriverId);
				db.ExecuteNonQuery(command);
			}

			var builder = new StringBuilder();
			builder.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			builder.AppendLine("insert into m_rider_allowance (  ");
			builder.AppendLine("	rider_id,  ");
			builder.AppendLine("	allowance_id,  ");
			builder.AppendLine("	subject_percent,  ");
			builder.AppendLine("	default_price)  ");
			builder.AppendLine("values ( ");
			builder.AppendLine("	@driver_id,  ");
			builder.AppendLine("	@allowance_id,  ");
			builder.AppendLine("	@subject_percent,  ");
			builder.AppendLine("	@default_price ); ");

			var sql0 = builder.ToString();

			// Regist calls this only with a non-null list. The empty fallback keeps a null list
			// from throwing here.
			foreach (var allowance in this.Allowances ?? Enumerable.Empty<DriverAllowance>())
			{
				using (var command = new MySqlCommand(sql0.ToString()))
				{
					command.Parameters.AddWithValue("@driver_id", this.DriverId);
					command.Parameters.AddWithValue("@allowance_id", allowance.AllowanceId);
					command.Parameters.AddWithValue("@subject_percent", allowance.SubjectPercent);
					command.Parameters.AddWithValue("@default_price", allowance.Price);

					db.ExecuteNonQuery(command);
				}
			}
		}

		/// <summary>
		/// 支払テーブルを更新します。
		/// </summary>
		private void UpdatePaiments(OperatorInfo info, MySqlFacade db)
		{
			// Deletes all of the driver's salary rows, including those already marked deleted. The
			// list's rows are then reinserted as not deleted, with new registration and update
			// stamps.
			using (var command = new MySqlCommand("delete from m_rider_salary where rider_id = @driver_id; "))
			{
				command.Parameters.AddWithValue("@driver_id", DriverId);
				db.ExecuteNonQuery(command);
			}

			var builder = new StringBuilder();
			builder.AppendLine("insert into m_rider_salary (  ");
			builder.AppendLine("	rider_id,  ");
			builder.AppendLine("	contract_base,  ");
			builder.AppendLine("	rate,  ");
			builder.AppendLine("	deduction,  ");
			builder.AppendLine("	max_daily_wages,  ");
			builder.AppendLine("	begin_date,  ");
			builder.AppendLine("	end_date,  ");
			builder.AppendLine("	sakujo_flg,  ");
			builder.AppendLine("	regist_date,  ");
			builder.AppendLine("	regist_operator_id,  ");
			builder.AppendLine("	update_date,  ");
			builder.AppendLine("	update_operator_id )  ");
			builder.AppendLine("values ( ");
			builder.AppendLine("	@driver_id,  ");
			builder.AppendLine("	@contract_base,  ");
			builder.AppendLine("	@rate,  ");
			builder.AppendLine("	@deduction,  ");
			builder.AppendLine("	@max_daily_wages,  ");
			builder.AppendLine("	@begin_date, ");
			builder.AppendLine("	@end_date, ");
			builder.AppendLine("	0,  ");
			builder.AppendLine("	now(),  ");
			builder.AppendLine("	@operator_id,  ");
			builder.AppendLine("	now(),  ");
			builder.AppendLine("	@operator_id ); ");
			
			var sql0 = builder.ToString();

			// Paiment.Id is not written, so ids previously held by the reinserted rows are not
			// preserved by this insert.
			foreach (var paiment in this.Paiments ?? Enumerable.Empty<Paiment>())
			{
				using (var command = new MySqlCommand(sql0))
				{
					// Each payment is written with its own begin and end dates. Nothing here
					// checks for overlapping periods, and Create picks the latest begin_date among
					// the periods that contain now().
					command.Parameters.AddWithValue("@begin_date", paiment.BeginDate);
					command.Parameters.AddWithValue("@contract_base", paiment.ContractBase);
					command.Parameters.AddWithValue("@deduction", paiment.Deduction);
					command.Parameters.AddWithValue("@driver_id", DriverId);
					command.Parameters.AddWithValue("@end_date", paiment.EndDate);
					command.Parameters.AddWithValue("@max_daily_wages", paiment.MaxDailyWages);
					command.Parameters.AddWithValue("@rate", paiment.Rate);
					command.Parameters.AddWithValue("@operator_id", info.OperatorId);

					db.ExecuteNonQuery(command);
				}
			}
		}

		/// <summary>
		/// 支払情報テーブルを更新します。
		/// </summary>
		/// <param name="db">ファサード。</param>
		private void UpdatePayee(MySqlFacade db)
		{
			var driverId = this.DriverId;

			// Delete followed by insert leaves exactly one payee row for the driver. This is what
			// keeps Create's payee join to a single row.
			using (var command = new MySqlCommand("delete from m_rider_payee where rider_id = @driver_id; "))
			{
				command.Parameters.AddWithValue("@driver_id", this.DriverId);
				db.ExecuteNonQuery(command);
			}

			var builder = new StringBuilder();
			builder.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			builder.AppendLine("insert into m_rider_payee ( ");
			builder.AppendLine("	rider_id, ");
			builder.AppendLine("	account_holder, ");
			builder.AppendLine("	account_number, ");
			builder.AppendLine("	bank_code, ");
			builder.AppendLine("	bank_name, ");
			builder.AppendLine("	branch_code, ");
			builder.AppendLine("	branch_name, ");
			builder.AppendLine("	deposit_type ");
			builder.AppendLine(") values ( ");
			builder.AppendLine("	@rider_id, ");
			builder.AppendLine("	@account_holder, ");
			builder.AppendLine("	@account_number, ");
			builder.AppendLine("	@bank_code, ");
			builder.AppendLine("	@bank_name, ");
			builder.AppendLine("	@branch_code, ");
			builder.AppendLine("	@branch_name, ");
			builder.AppendLine("	@deposit_type ");
			builder.AppendLine("); ");

			using (var command = new MySqlCommand(builder.ToString()))
			{
				// driverId was read at the start and equals the value used in the delete above.
				command.Parameters.AddWithValue("@rider_id", driverId);
				command.Parameters.AddWithValue("@account_holder", this.Payee.AccountHolder);
				command.Parameters.AddWithValue("@account_number", this.Payee.AccountNumber);
				command.Parameters.AddWithValue("@bank_code", this.Payee.BankCode);
				command.Parameters.AddWithValue("@bank_name", this.Payee.BankName);
				command.Parameters.AddWithValue("@branch_code", this.Payee.BranchCode);
				command.Parameters.AddWithValue("@branch_name", this.Payee.BranchName);
				command.Parameters.AddWithValue("@deposit_type", this.Payee.DepositType);

				db.ExecuteNonQuery(command);
			}
		}
		/// <summary>
		/// 退勤処理時バリデート
		/// </summary>
		/// <returns></returns>
		private bool ValidateLeaveDriver()
		{
			// True means the count is zero: the driver can go off duty without confirmation. A
			// driver with no d_rider row also counts zero, because of the inner join.
			bool result = false;
			StringBuilder builder = new StringBuilder();
			builder.SetMethodAndDatabaseName(MethodBase.GetCurrentMethod());
			builder.AppendLine("select  ");
			builder.AppendLine("	count(ddr.rider_id) ");
			builder.AppendLine("from d_rider dr ");
			builder.AppendLine("	inner join d_denpyou_rider ddr ");
			builder.AppendLine("		on dr.rider_id = ddr.rider_id ");
			builder.AppendLine("	inner join d_denpyou dd ");
			builder.AppendLine("		on dd.id = ddr.denpyou_id ");
			// Only slips that pass these fixed type, status, parent and deleted-flag conditions
			// are counted as pending.
			builder.AppendLine("		and dd.denpyou_shubetsu_id <= 121 ");
			builder.AppendLine("		and dd.denpyou_status < 50 ");
			builder.AppendLine("		and dd.parent_id >= 0 ");
			builder.AppendLine("		and dd.sakujo_flg = 0 ");
			builder.AppendLine("	inner join d_denpyou_kokyaku ddk ");
			builder.AppendLine("		on dd.id = ddk.denpyou_id ");
			builder.AppendLine("		and ddk.yotei_date <=  ");
			// Marks the end of today: the current date is moved forward one day and back one
			// second. For example, midnight today becomes midnight tomorrow, then 23:59:59 today.
			// Slips scheduled through the end of today count.
			builder.AppendLine("			subdate(adddate(current_date() , interval 1 day), interval 1 second) ");
			builder.AppendLine("where  ");
			builder.AppendLine("	dr.rider_id = @rider_id; ");

			using (MySqlCommand command = new MySqlCommand(builder.ToString()))
			{
				command.Parameters.AddWithValue("@rider_id", this.DriverId);
				using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
				{
					result = Convert.ToInt32(db.ExecuteScalar(command)) == 0;
				}
			}

			return result;
		}
		private void SetHasSalary()
		{
			// Both dates must be set. One null date makes HasSalary false, whatever the other date
			// holds.
			var result = this.SalaryBeginDate != null && this.SalaryEndDate != null;

			this.HasSalary = result;
			// Raised on every call, even when HasSalary keeps its value, because a changed date
			// changes the Period text by itself.
			this.RaisePropertyChanged(nameof(this.Period));
		}
		#endregion Methods
	}
}
