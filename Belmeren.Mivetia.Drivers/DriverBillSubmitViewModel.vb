' Drives the screen that previews, prints and issues one subcontractor driver bill at a time from
' a list of bills. Assigning Bills keeps the given sequence for navigation and a DeepCopy result
' for the count and null checks. NextMethod and Preview assign an element of that sequence to
' Bill, whose setter reloads the details, replaces the allowances, recalculates, looks up the
' carryover and rewires the property listeners. DrawupBill only prints, while Issue registers
' through DriverBillRegister, prints only if that succeeds, and then marks the bill issued.
' Initialize fills the billers, default biller, advance label and submit date that printing reads.
Option Strict On
Imports System.IO
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input
Imports Livet
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.Messaging.IO
Imports Livet.EventListeners
Imports Livet.EventListeners.WeakEvents
Imports Infragistics.Windows.DataPresenter
Imports Infragistics.Windows.Reporting
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Presentation.Windows
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Utilities.CommonModule
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Forms2.Helper
Imports Belmeren.Mivetia.Reports
Imports Belmeren.Mivetia.Windows

''' <summary>
''' 下請請求書発行のViewModel。
''' </summary>
Public NotInheritable Class DriverBillSubmitViewModel : Inherits BaseViewModel
#Region "プロパティ"
   ''' <summary>
   ''' 手当１名称を取得または設定します。
   ''' </summary>
   ''' <value>手当１名称。</value>
   ''' <returns>設定されている手当１名称を返します。</returns>
   Public Property [Allowance1Name]() As String
      <DebuggerNonUserCode()>
      Get
         Return _Allowance1Name
      End Get
      Set(ByVal value As String)
         ' Object.Equals tolerates Nothing on either side, so assigning the current value again,
         ' Nothing included, raises no notification. The other reference-typed properties below
         ' use the same pattern.
         If Not Object.Equals(_Allowance1Name, value) Then
            _Allowance1Name = value
            RaisePropertyChanged("Allowance1Name")
         End If
      End Set
   End Property
   Private _Allowance1Name As String

   ''' <summary>
   ''' 手当２名称を取得または設定します。
   ''' </summary>
   ''' <value>手当２名称。</value>
   ''' <returns>設定されている手当２名称を返します。</returns>
   Public Property [Allowance2Name]() As String
      <DebuggerNonUserCode()>
      Get
         Return _Allowance2Name
      End Get
      Set(ByVal value As String)
         If Not Object.Equals(_Allowance2Name, value) Then
            _Allowance2Name = value
            RaisePropertyChanged("Allowance2Name")
         End If
      End Set
   End Property
   Private _Allowance2Name As String

   ''' <summary>
   ''' 選択している請求書を取得します。
   ''' </summary>
   ''' <value>請求書。</value>
   ''' <returns>請求書を返します。</returns>
   Public Property [Bill]() As DriverBill
      <DebuggerNonUserCode()>
      Get
         Return _Bill
      End Get
      Set(ByVal value As DriverBill)
         ' When Object.Equals reports the same bill, the whole reset and reload below is skipped,
         ' so reassigning the current bill does not recalculate it.
         If Not Object.Equals(_Bill, value) Then
            _Bill = value
            ' The Bill change is announced before the reset and reload, and each dependent value
            ' then raises its own notification as it is set.
            RaisePropertyChanged("Bill")

            '繰越金を初期化
            Me.Carryover = 0
            '割引合計を初期化
            Me.DiscountTotal = 0
            '税識別を初期化
            Me.IsHiddenTax = False
            '発行済み表示を請求書に合わせる
            Me.IsIssued = _Bill IsNot Nothing AndAlso _Bill.IsIssued

            ' Carryover, DiscountTotal and IsHiddenTax were reset above even for Nothing, so a
            ' cleared selection shows zeros. The steps below run in a fixed order. Details are
            ' loaded for the driver and period before SetDetails filters them. Allowances are
            ' replaced and AgreedPercent is zeroed before Calculate. The carryover lookup receives
            ' the current Carryovers. SetListenerToAllowances runs last because it watches the
            ' allowance collections just created. For example, discounts of 100, 50, 0 and 0 plus
            ' a Deduction of 30 give a DiscountTotal of 180.
            If _Bill IsNot Nothing Then
               '該当ドライバーの全部類別伝票の細目を取得後、請求書の部類の該当ドライバーのものに絞り込む
               Me.OriginDetails = DriverBillDetails.Create(_Bill.DriverId, _Bill.BeginDate, _Bill.EndDate)
               '該当ドライバーの出力する伝票のみ速当獲得
               SetDetails()

               '現在のドライバーの手当を適用する
               _Bill.OriginAllowances = BillAllowances.Create(_Bill.DriverId)
               '単価割戻し率は、ない
               _Bill.AgreedPercent = 0
               '計算
               _Bill.Calculate()
               '対象期間は、請求書に合わせる
               Me.Period = String.Format("{0:yyyy/MM/dd (ddd)} ～ {1:yyyy/MM/dd (ddd)}", _Bill.BeginDate, _Bill.EndDate)

               '繰越金を設定
               Me.Carryover = DriverBillCarryOver.GetPrice(_Bill.DriverId, _Bill.EndDate, Me.Carryovers)

               '割引合計 ＝ 割引１+割引２+割引３+割引４+控除（チャージバック）設定
               Me.DiscountTotal = _Bill.Discount1 + _Bill.Discount2 + _Bill.Discount3 + _Bill.Discount4 + _Bill.Deduction

               '頁数を設定する
               SetPageNumber()

               '抑止制御を行う
               RaiseCanExecuteChanged()
               '手当制御を行う
               SetListenerToAllowances()
            End If
         End If
      End Set
   End Property
   ''' <summary>
   ''' The listener lambdas in SetListenerToAllowances read this field when an event fires. They
   ''' therefore act on whichever bill is current at that moment, not on the bill they were attached
   ''' for.
   ''' </summary>
   Private _Bill As DriverBill

   ''' <summary>
   ''' プレビュー可能な請求書リストを取得または設定します。
   ''' </summary>
   ''' <value>請求書リスト。</value>
   ''' <returns>設定されている請求書リストを返します。</returns>
   Public Property [Bills]() As IEnumerable(Of DriverBill)
      <DebuggerNonUserCode()>
      Get
         Return _Bills
      End Get
      Set(ByVal value As IEnumerable(Of DriverBill))
         If Not Object.Equals(_Bills, value) Then
            ' _OriginBills keeps the caller's sequence and is what GetIndex, the page count and
            ' navigation index into. Bills exposes the DeepCopy result instead.
            _OriginBills = value
            _Bills = DeepCopy(value)
            ' Page caption and command states depend on the list, so both are refreshed as soon as
            ' it changes.
            RaisePropertyChanged("Bills")
            '頁数を設定する
            SetPageNumber()
            '抑止制御を行う
            RaiseCanExecuteChanged()
         End If
      End Set
   End Property
   Private _Bills As IEnumerable(Of DriverBill)
   Private _OriginBills As IEnumerable(Of DriverBill)

   ''' <summary>
   ''' 請求者リストを取得または設定します。
   ''' </summary>
   ''' <value>請求者リスト。</value>
   ''' <returns>設定されている請求者リストを返します。</returns>
   Public Property [Billers]() As IEnumerable(Of Biller)
      <DebuggerNonUserCode()>
      Get
         Return _Billers
      End Get
      Set(ByVal value As IEnumerable(Of Biller))
         If Not Object.Equals(_Billers, value) Then
            _Billers = value
            RaisePropertyChanged("Billers")
         End If
      End Set
   End Property
   Private _Billers As IEnumerable(Of Biller)

   ''' <summary>
   ''' 繰越金を取得または設定します。
   ''' </summary>
   ''' <value>繰越金。</value>
   ''' <returns>設定されている繰越金を返します。</returns>
   Public Property [Carryover]() As Decimal
      <DebuggerNonUserCode()>
      Get
         Return _Carryover
      End Get
      Set(ByVal value As Decimal)
         ' Decimal.Equals compares values, so setting an equal amount raises nothing.
         If Not Decimal.Equals(_Carryover, value) Then
            _Carryover = value
            RaisePropertyChanged("Carryover")
         End If
      End Set
   End Property
   Private _Carryover As Decimal

   ''' <summary>
   ''' 繰越金対象伝票のリストを取得または設定します。
   ''' </summary>
   ''' <value>繰越金対象伝票のリスト。</value>
   ''' <returns>設定されている繰越金対象伝票のリストを返します。</returns>
   Public Property [Carryovers]() As String()
      <DebuggerNonUserCode()>
      Get
         Return _Carryovers
      End Get
      Set(ByVal value As String())
         ' The array is compared by reference, so a new array with the same entries still
         ' notifies. Set it before Bill, because the Bill setter passes the current array to
         ' DriverBillCarryOver.GetPrice. Issue and ShowCarryOver join its entries, one per line,
         ' for display.
         If Not _Carryovers Is value Then
            _Carryovers = value
            RaisePropertyChanged("Carryovers")
         End If
      End Set
   End Property
   Private _Carryovers() As String

   ''' <summary>
   ''' 請求書伝票細目データリストを取得または設定します。
   ''' </summary>
   ''' <value>請求書伝票細目データリスト。</value>
   ''' <returns>設定されている伝票細目データリストを返します。</returns>
   Public Property [Details]() As IEnumerable(Of DriverBillDetail)
      <DebuggerNonUserCode()>
      Get
         Return _Details
      End Get
      Set(ByVal value As IEnumerable(Of DriverBillDetail))
         If Not Object.Equals(_Details, value) Then
            ' This may hold the empty ObservableCollection from the constructor, the OriginDetails
            ' sequence itself, or a filtered array built by SetDetails.
            _Details = value
            RaisePropertyChanged("Details")
         End If
      End Set
   End Property
   Private _Details As IEnumerable(Of DriverBillDetail)

   ''' <summary>
   ''' 割引項目１名称を取得または設定します。
   ''' </summary>
   ''' <value>割引項目１名称。</value>
   ''' <returns>設定されている割引項目１名称を返します。</returns>
   Public Property [Discount1Name]() As String
      <DebuggerNonUserCode()>
      Get
         Return _Discount1Name
      End Get
      Set(ByVal value As String)
         If Not Object.Equals(_Discount1Name, value) Then
            _Discount1Name = value
            RaisePropertyChanged("Discount1Name")
         End If
      End Set
   End Property
   Private _Discount1Name As String

   ''' <summary>
   ''' 割引項目２名称を取得または設定します。
   ''' </summary>
   ''' <value>割引項目２名称。</value>
   ''' <returns>設定されている割引項目２名称を返します。</returns>
   Public Property [Discount2Name]() As String
      <DebuggerNonUserCode()>
      Get
         Return _Discount2Name
      End Get
      Set(ByVal value As String)
         If Not Object.Equals(_Discount2Name, value) Then
            _Discount2Name = value
            RaisePropertyChanged("Discount2Name")
         End If
      End Set
   End Property
   Private _Discount2Name As String

   ''' <summary>
   ''' 割引項目３名称を取得または設定します。
   ''' </summary>
   ''' <value>割引項目３名称。</value>
   ''' <returns>設定されている割引項目３名称を返します。</returns>
   Public Property [Discount3Name]() As String
      <DebuggerNonUserCode()>
      Get
         Return _Discount3Name
      End Get
      Set(ByVal value As String)
         If Not Object.Equals(_Discount3Name, value) Then
            _Discount3Name = value
            RaisePropertyChanged("Discount3Name")
         End If
      End Set
   End Property
   Private _Discount3Name As String

   ''' <summary>
   ''' 割引項目４名称を取得または設定します。
   ''' </summary>
   ''' <value>割引項目４名称。</value>
   ''' <returns>設定されている割引項目４名称を返します。</returns>
   Public Property [Discount4Name]() As String
      <DebuggerNonUserCode()>
      Get
         Return _Discount4Name
      End Get
      Set(ByVal value As String)
         If Not Object.Equals(_Discount4Name, value) Then
            _Discount4Name = value
            RaisePropertyChanged("Discount4Name")
         End If
      End Set
   End Property
   Private _Discount4Name As String

   ''' <summary>
   ''' 選択している請求書の割引項目１から順に計算した割引総合計を取得または設定します。
   ''' </summary>
   ''' <value>割引総合計。</value>
   ''' <returns>設定されている割引総合計を返します。</returns>
   Public Property [DiscountTotal]() As Decimal
      <DebuggerNonUserCode()>
      Get
         Return _DiscountTotal
      End Get
      Set(ByVal value As Decimal)
         ' Recomputed both by the Bill setter and by the bill listener in SetListenerToAllowances,
         ' always as Discount1 through Discount4 plus Deduction.
         If Not Decimal.Equals(_DiscountTotal, value) Then
            _DiscountTotal = value
            RaisePropertyChanged("DiscountTotal")
         End If
      End Set
   End Property
   Private _DiscountTotal As Decimal

   ''' <summary>
   ''' ドライバーを取得または設定します。
   ''' </summary>
   ''' <value>ドライバーオブジェクト。</value>
   ''' <returns>ドライバーオブジェクトを返します。</returns>
   Public Property [Driver]() As Driver
      <DebuggerNonUserCode()>
      Get
         Return _Driver
      End Get
      Set(ByVal value As Driver)
         If Not Object.Equals(_Driver, value) Then
            _Driver = value
            RaisePropertyChanged("Driver")
            '有効期間は、該当ドライバー
            If _Driver IsNot Nothing Then
               ' ValidPeriod is copied only for a non-null driver, so clearing Driver leaves the
               ' previous ValidPeriod in place.
               Me.ValidPeriod = _Driver.Period
            End If
         End If
      End Set
   End Property
   Private _Driver As Driver

   ''' <summary>
   ''' Set by Initialize to one of two fixed labels, depending on a SystemInfo flag.
   ''' </summary>
   Public Property [DriverAdvanceName]() As String
      Get
         Return _DriverAdvanceName
      End Get
      Set(ByVal value As String)
         If Not Object.Equals(_DriverAdvanceName, value) Then
            _DriverAdvanceName = value
            RaisePropertyChanged("DriverAdvanceName")
         End If
      End Set
   End Property
   Private _DriverAdvanceName As String

   ''' <summary>
   ''' 請求書に登録する追加料金１項目名称を取得または設定します。
   ''' </summary>
   ''' <value>追加料金１項目名称。</value>
   ''' <returns>設定されている追加料金１項目名称を返します。</returns>
   Public Property [Extra1Name]() As String
      <DebuggerNonUserCode()>
      Get
         Return _Extra1Name
      End Get
      Set(ByVal value As String)
         If Not Object.Equals(_Extra1Name, value) Then
            _Extra1Name = value
            RaisePropertyChanged("Extra1Name")
         End If
      End Set
   End Property
   Private _Extra1Name As String

   ''' <summary>
   ''' 請求書に登録する追加料金２項目名称を取得または設定します。
   ''' </summary>
   ''' <value>追加料金２項目名称。</value>
   ''' <returns>設定されている追加料金２項目名称を返します。</returns>
   Public Property [Extra2Name]() As String
      <DebuggerNonUserCode()>
      Get
         Return _Extra2Name
      End Get
      Set(ByVal value As String)
         If Not Object.Equals(_Extra2Name, value) Then
            _Extra2Name = value
            RaisePropertyChanged("Extra2Name")
         End If
      End Set
   End Property
   Private _Extra2Name As String

   ''' <summary>
   ''' 請求書に登録する追加料金３項目名称を取得または設定します。
   ''' </summary>
   ''' <value>追加料金３項目名称。</value>
   ''' <returns>設定されている追加料金３項目名称を返します。</returns>
   Public Property [Extra3Name]() As String
      <DebuggerNonUserCode()>
      Get
         Return _Extra3Name
      End Get
      Set(ByVal value As String)
         If Not Object.Equals(_Extra3Name, value) Then
            _Extra3Name = value
            RaisePropertyChanged("Extra3Name")
         End If
      End Set
   End Property
   Private _Extra3Name As String

   ''' <summary>
   ''' 請求書に登録する追加料金４項目名称を取得または設定します。
   ''' </summary>
   ''' <value>追加料金４項目名称。</value>
   ''' <returns>設定されている追加料金４項目名称を返します。</returns>
   Public Property [Extra4Name]() As String
      <DebuggerNonUserCode()>
      Get
         Return _Extra4Name
      End Get
      Set(ByVal value As String)
         If Not Object.Equals(_Extra4Name, value) Then
            _Extra4Name = value
            RaisePropertyChanged("Extra4Name")
         End If
      End Set
   End Property
   Private _Extra4Name As String

   ''' <summary>
   ''' 単価割戻し率の入力の可否を指示するプロパティを取得設定します。
   ''' </summary>
   Public Property [IsEnterAgreedDiscount]() As Boolean
      <DebuggerNonUserCode()>
      Get
         Return _IsEnterAgreedDiscount
      End Get
      Set(ByVal value As Boolean)
         If _IsEnterAgreedDiscount <> value Then
            _IsEnterAgreedDiscount = value
            Me.RaisePropertyChanged("IsEnterAgreedDiscount")
         End If
      End Set
   End Property
   Private _IsEnterAgreedDiscount As Boolean

   ''' <summary>
   ''' 小計の入力の可否を指示するプロパティを取得設定します。
   ''' </summary>
   Public Property [IsEnterSubtotal]() As Boolean
      <DebuggerNonUserCode()>
      Get
         Return _IsEnterSubtotal
      End Get
      Set(ByVal value As Boolean)
         If _IsEnterSubtotal <> value Then
            _IsEnterSubtotal = value
            Me.RaisePropertyChanged("IsEnterSubtotal")
         End If
      End Set
   End Property
   Private _IsEnterSubtotal As Boolean

   ''' <summary>
   ''' 消費税の入力の可否を指示するプロパティを取得設定します。
   ''' </summary>
   Public Property [IsEnterTax]() As Boolean
      <DebuggerNonUserCode()>
      Get
         Return _IsEnterTax
      End Get
      Set(ByVal value As Boolean)
         If _IsEnterTax <> value Then
            _IsEnterTax = value
            Me.RaisePropertyChanged("IsEnterTax")
         End If
      End Set
   End Property
   Private _IsEnterTax As Boolean

   ''' <summary>
   ''' 合計の入力の可否を指示するプロパティを取得設定します。
   ''' </summary>
   Public Property [IsEnterTotal]() As Boolean
      <DebuggerNonUserCode()>
      Get
         Return _IsEnterTotal
      End Get
      Set(ByVal value As Boolean)
         If _IsEnterTotal <> value Then
            _IsEnterTotal = value
            Me.RaisePropertyChanged("IsEnterTotal")
         End If
      End Set
   End Property
   Private _IsEnterTotal As Boolean

   ''' <summary>
   ''' 消費税が計算上消費税が０でユーザーが入力していない場合、非表示にするのかを表す真偽設定を取得または設定します。
   ''' </summary>
   Public Property [IsHiddenTax]() As Boolean
      <DebuggerNonUserCode()>
      Get
         Return _IsHiddenTax
      End Get
      Set(ByVal value As Boolean)
         ' Reset to False on every bill change and passed to DriverBillReport by Drawup.
         If _IsHiddenTax <> value Then
            _IsHiddenTax = value
            Me.RaisePropertyChanged("IsHiddenTax")
         End If
      End Set
   End Property
   Private _IsHiddenTax As Boolean

   ''' <summary>
   ''' 配送・受渡そのものを表す真偽を取得または設定します。
   ''' </summary>
   Public Property [IsHomeDelivery]() As Boolean
      Get
         Return _IsHomeDelivery
      End Get
      Set(ByVal value As Boolean)
         ' This setter and the IsNotHomeDelivery setter notify on every assignment and are
         ' independent of each other, so callers must keep the two in agreement. IsHomeDelivery
         ' alone selects the branch taken in Drawup.
         _IsHomeDelivery = value
         RaisePropertyChanged("IsHomeDelivery")
      End Set
   End Property
   Private _IsHomeDelivery As Boolean

   ''' <summary>
   ''' 発行されたことを表す真偽を取得または設定します。
   ''' </summary>
   Public Property [IsIssued]() As Boolean
      Get
         Return _IsIssued
      End Get
      Set(ByVal value As Boolean)
         ' This is a display flag only. CanDrawupBill and CanIssue read Bill.IsIssued, which Issue
         ' sets separately.
         _IsIssued = value
         RaisePropertyChanged("IsIssued")
      End Set
   End Property
   Private _IsIssued As Boolean

   ''' <summary>
   ''' 配送・受渡でないことを表す真偽を取得または設定します。
   ''' </summary>
   Public Property [IsNotHomeDelivery]() As Boolean
      Get
         Return _IsNotHomeDelivery
      End Get
      Set(ByVal value As Boolean)
         _IsNotHomeDelivery = value
         RaisePropertyChanged("IsNotHomeDelivery")
      End Set
   End Property
   Private _IsNotHomeDelivery As Boolean

   ''' <summary>
   ''' 請求書伝票細目データを非表示するかどうかを表す真偽を取得または設定します。
   ''' </summary>
   Public Property [IsShowNoCharge]() As Boolean
      <DebuggerNonUserCode()>
      Get
         Return _IsShowNoCharge
      End Get
      Set(ByVal value As Boolean)
         If _IsShowNoCharge <> value Then
            ' Refilters Details immediately. During construction OriginDetails is still Nothing,
            ' so SetDetails returns without changing anything.
            _IsShowNoCharge = value
            RaisePropertyChanged("IsShowNoCharge")
            '請求書伝票細目をセットする
            SetDetails()
         End If
      End Set
   End Property
   Private _IsShowNoCharge As Boolean

   ''' <summary>
   ''' 未加工の請求書伝票細目リストを取得または設定します。
   ''' </summary>
   ''' <value>伝票細目リスト。</value>
   ''' <returns>設定されている伝票細目リストを返します。</returns>
   Public Property [OriginDetails]() As IEnumerable(Of DriverBillDetail)
      <DebuggerNonUserCode()>
      Get
         Return _OriginDetails
      End Get
      Set(ByVal value As IEnumerable(Of DriverBillDetail))
         ' No notification is raised here, because views see the result only through Details after
         ' SetDetails runs.
         If Not Object.Equals(_OriginDetails, value) Then
            _OriginDetails = value
         End If
      End Set
   End Property
   Private _OriginDetails As IEnumerable(Of DriverBillDetail)

   ''' <summary>
   ''' 頁数表示を取得または設定します。
   ''' </summary>
   ''' <value>頁数表示。</value>
   ''' <returns>設定されている頁数表示を返します。</returns>
   Public Property [PageCaption]() As String
      <DebuggerNonUserCode()>
      Get
         Return _PageCaption
      End Get
      Set(ByVal value As String)
         If Not Object.Equals(_PageCaption, value) Then
            _PageCaption = value
            RaisePropertyChanged("PageCaption")
         End If
      End Set
   End Property
   Private _PageCaption As String

   ''' <summary>
   ''' 対象期間ラベルを取得または設定します。
   ''' </summary>
   ''' <value>対象期間ラベル。</value>
   ''' <returns>設定されている対象期間ラベルを返します。</returns>
   Public Property [Period]() As String
      <DebuggerNonUserCode()>
      Get
         Return _Period
      End Get
      Set(ByVal value As String)
         If Not Object.Equals(_Period, value) Then
            _Period = value
            RaisePropertyChanged("Period")
         End If
      End Set
   End Property
   Private _Period As String

   ''' <summary>
   ''' 選択されている請求者を取得または設定します。
   ''' </summary>
   ''' <value>請求者オブジェクト。</value>
   ''' <returns>請求者オブジェクトを返します。</returns>
   Public Property [SelectedBiller]() As Biller
      <DebuggerNonUserCode()>
      Get
         Return _SelectedBiller
      End Get
      Set(ByVal value As Biller)
         If Not Object.Equals(_SelectedBiller, value) Then
            _SelectedBiller = value
            RaisePropertyChanged("SelectedBiller")
         End If
      End Set
   End Property
   Private _SelectedBiller As Biller

   ''' <summary>
   ''' 請求日付を取得または設定します。
   ''' </summary>
   ''' <value>請求日付。</value>
   ''' <returns>設定されている請求日付を返します。</returns>
   Public Property [SubmitDate]() As Date
      <DebuggerNonUserCode()>
      Get
         Return _SubmitDate
      End Get
      Set(ByVal value As Date)
         ' Date.Equals compares the full value, time of day included.
         If Not Date.Equals(_SubmitDate, value) Then
            _SubmitDate = value
            RaisePropertyChanged("SubmitDate")
         End If
      End Set
   End Property
   Private _SubmitDate As Date

   ''' <summary>
   ''' 有効期限を取得または設定します。
   ''' </summary>
   ''' <value>有効期限。</value>
   ''' <returns>設定されている有効期限を返します。</returns>
   Public Property [ValidPeriod]() As String
      <DebuggerNonUserCode()>
      Get
         Return _ValidPeriod
      End Get
      Set(ByVal value As String)
         If Not Object.Equals(_ValidPeriod, value) Then
            _ValidPeriod = value
            RaisePropertyChanged("ValidPeriod")
         End If
      End Set
   End Property
   Private _ValidPeriod As String

#End Region
#Region "コマンド"
#Region "手当コマンド"
   Public ReadOnly Property AllowanceCommand() As ListenerCommand(Of Boolean?)
      Get
         If _AllowanceCommand Is Nothing Then
            ' This command is created on first access and has no can-execute predicate.
            _AllowanceCommand = New ListenerCommand(Of Boolean?)(AddressOf Allowance)
         End If
         Return _AllowanceCommand
      End Get
   End Property
   Private _AllowanceCommand As ListenerCommand(Of Boolean?)

   ''' <summary>
   ''' 手当コマンド実行メソッド。
   ''' </summary>
   Private Sub Allowance(ByVal restrictTax As Boolean?)
      Try
         ' The view model passed to the transition is disposed as soon as Raise returns. Listeners
         ' are rebuilt afterwards, so whatever allowance items the bill holds at that point are
         ' the ones watched.
         Using vm As New DriverAllowanceViewModel(Me)
            Me.Messenger.Raise(New TransitionMessage(vm, "AllowanceCommand"))
         End Using
         '手当の変更を制御する
         SetListenerToAllowances()
      Catch ex As Exception
         ' Any failure in the transition or in rewiring the listeners is shown with its stack
         ' trace and does not propagate to the command.
         MessageBox.Show(ex.Message & vbCrLf & "-----------------------------------" & vbCrLf & ex.StackTrace)
      End Try
   End Sub
#End Region
#Region "請求書発行コマンド"
   ''' <summary>
   ''' 請求書発行コマンドを取得します。
   ''' </summary>
   ''' <value>請求書発行コマンド。</value>
   ''' <returns>請求書発行コマンドを返します。</returns>
   Public ReadOnly Property DrawupBillCommand() As ViewModelCommand
      Get
         If _DrawupBillCommand Is Nothing Then
            ' This command is enabled only by CanDrawupBill, which requires a selected bill that
            ' is not yet issued.
            _DrawupBillCommand =
               New ViewModelCommand(AddressOf DrawupBill, AddressOf CanDrawupBill)
         End If
         Return _DrawupBillCommand
      End Get
   End Property
   Private _DrawupBillCommand As ViewModelCommand

   ''' <summary>
   ''' 請求書発行コマンドの実行可能条件。
   ''' </summary>
   ''' <returns>請求書発行コマンドが実行可能ならばTrueを返します。</returns>
   Private Function CanDrawupBill() As Boolean
      '選択されている請求書が未発行の場合
      If Me.Bill Is Nothing Then Return False
      '警告告知はしない
      Return Not (Me.Bill.IsIssued)
   End Function

   ''' <summary>
   ''' 請求書発行コマンドの実処理。
   ''' </summary>
   Private Sub DrawupBill()
      ' The confirmation defaults to No. This path prints without registering, but it still writes
      ' SubmitDate and DriverType onto the in-memory bill.
      If MessageBox.Show(
         "請求書を印刷します。(請求情報は登録しません)" & vbCrLf _
         & "よろしいですか?", "請求書印刷", MessageBoxButton.YesNo,
         MessageBoxImage.None, MessageBoxResult.No) = MessageBoxResult.Yes Then

         '請求に関する情報を設定する
         Me.Bill.SubmitDate = Me.SubmitDate
         ' Driver must already be set; NextMethod and Preview set it right after Bill.
         Me.Bill.DriverType = Me.Driver.DriverType
         '請求書印刷
         Me.Drawup()
      End If
   End Sub
#End Region
#Region "発行コマンド"

   Public ReadOnly Property IssueCommand() As ViewModelCommand
      Get
         If _IssueCommand Is Nothing Then
            _IssueCommand =
               New ViewModelCommand(AddressOf Issue, AddressOf CanIssue)
         End If
         Return _IssueCommand
      End Get
   End Property
   Private _IssueCommand As ViewModelCommand

   ''' <summary>
   ''' Uses the same rule as CanDrawupBill: only a selected, unissued bill can be issued.
   ''' </summary>
   Private Function CanIssue() As Boolean
      '選択されている請求書が未発行の場合
      If Me.Bill Is Nothing Then Return False
      '警告告知はしない
      Return Not (Me.Bill.IsIssued)
   End Function

   ''' <summary>
   ''' 発行コマンドの実処理。
   ''' </summary>
   Private Sub Issue()
      '繰越金がある場合
      If Me.Carryover = 0 _
         OrElse MessageWindow.Show(
            "締日以前に下記の未確定伝票が存在します。" & vbCrLf _
            & "このまま発行してよろしいですか?",
            String.Join(vbCrLf, Me.Carryovers),
            "請求書印刷",
            MessageBoxButton.YesNo, MessageBoxImage.Warning) = MessageBoxResult.Yes Then

         ' Execution reaches here only when Carryover is zero or the user accepted the warning
         ' that lists Carryovers. A second confirmation, defaulting to No, guards registration.
         If MessageBox.Show(
            "請求書を発行します。(請求情報も同時に登録します)" & vbCrLf _
            & "よろしいですか?", "請求書印刷", MessageBoxButton.YesNo,
            MessageBoxImage.None, MessageBoxResult.No) = MessageBoxResult.Yes Then

            '請求に関する情報を設定する
            Me.Bill.SubmitDate = Me.SubmitDate
            ' These fields are written before Regist because DriverBillRegister is built from
            ' Me.Bill. If Regist returns False, nothing prints and the bill stays unissued. On
            ' success, both Bill.IsIssued and the display flag are set, and RaiseCanExecuteChanged
            ' then disables Drawup and Issue.
            Me.Bill.DriverType = Me.Driver.DriverType
            '請求情報を登録する
            If Me.Regist() Then
               '印刷を行う
               Me.Drawup()
               '発行済みに設定する
               Me.Bill.IsIssued = True
               '発効済みを表示する
               Me.IsIssued = True
               '抑止制御を行う
               RaiseCanExecuteChanged()
            End If
         End If
      End If

   End Sub
#End Region
#Region "次請求業務コマンド"

   Public ReadOnly Property NextCommand() As ViewModelCommand
      Get
         If _NextCommand Is Nothing Then
            _NextCommand =
               New ViewModelCommand(AddressOf NextMethod, AddressOf CanNext)
         End If
         Return _NextCommand
      End Get
   End Property
   Private _NextCommand As ViewModelCommand

   ''' <summary>
   ''' 次請求業務コマンド実行判定関数。
   ''' </summary>
   ''' <returns>実行可能の場合Trueを返します。</returns>
   Private Function CanNext() As Boolean
      '請求書リストがない場合
      If Me.Bills Is Nothing Then Return False
      '請求書がない場合
      If Me.Bill Is Nothing Then Return False
      ' Here GetIndex searches _OriginBills while the bound comes from Bills. With three bills,
      ' index 1 allows Next (1 < 2) and index 2 does not. A bill that cannot be found gives -1,
      ' which also allows Next, and NextMethod then moves to index 0.
      Return Me.GetIndex < Me.Bills.Count - 1
   End Function

   '次請求業務ボタンが押下された場合の実処理。
   Private Sub NextMethod()

      ' Navigation indexes _OriginBills, so it needs both lists.
      If _OriginBills Is Nothing OrElse Me.Bills Is Nothing Then Exit Sub
      ' IsWorking stays True while the Bill setter reloads, which makes CanShowCarryOver and
      ' CanGridCommandExecute return False in the meantime.
      IsWorking = True
      Try
         Dim index As Integer = Me.GetIndex()

         If index < Me.Bills.Count - 1 Then
            ' The Bill setter performs the whole reload. Driver is then loaded from the new bill's
            ' DriverId, which also refreshes ValidPeriod.
            Me.Bill = _OriginBills(index + 1)
            Me.Driver = Driver.Create(Me.Bill.DriverId)
         End If

      Finally
         ' The overridden RaiseCanExecuteChanged does not cover the navigation commands, so both
         ' are refreshed here even when the move fails.
         IsWorking = False
         PreviewCommand.RaiseCanExecuteChanged()
         NextCommand.RaiseCanExecuteChanged()
      End Try

   End Sub
#End Region
#Region "前の請求書コマンド"

   Public ReadOnly Property PreviewCommand() As ViewModelCommand
      Get
         If _PreviewCommand Is Nothing Then
            _PreviewCommand =
               New ViewModelCommand(AddressOf Preview, AddressOf CanPreview)
         End If
         Return _PreviewCommand
      End Get
   End Property
   Private _PreviewCommand As ViewModelCommand

   ''' <summary>
   ''' 前の請求書コマンド実行判定関数。
   ''' </summary>
   ''' <returns>実行可能の場合Trueを返します。</returns>
   Private Function CanPreview() As Boolean
      '請求書リストがない場合
      If Me.Bills Is Nothing Then Return False
      '請求書がない場合
      If Me.Bill Is Nothing Then Return False
      Dim index = Me.GetIndex()
      ' Index 0 and the -1 returned for a bill that cannot be found both disable this command.
      Return 0 < index
   End Function

   ''' <summary>
   ''' 前の請求書コマンド実行実処理。
   ''' </summary>
   Private Sub Preview()

      ' This mirrors NextMethod, stepping one position back in _OriginBills.
      If _OriginBills Is Nothing OrElse Me.Bills Is Nothing Then Exit Sub
      IsWorking = True
      Try
         Dim index As Integer = Me.GetIndex()
         If index > 0 Then
            ' Selects from the original sequence, not from the deep copy exposed by Bills.
            Me.Bill = _OriginBills(index - 1)
            Me.Driver = Driver.Create(Me.Bill.DriverId)
         End If
      Finally
         IsWorking = False
         ' Both navigation commands are refreshed because the current position has changed.
         PreviewCommand.RaiseCanExecuteChanged()
         NextCommand.RaiseCanExecuteChanged()
      End Try

   End Sub
#End Region
#Region "印刷コマンド"

   ''' <summary>
   ''' 印刷コマンドを取得します。
   ''' </summary>
   ''' <value>印刷コマンド。</value>
   ''' <returns>印刷コマンドオブジェクトを返します。</returns>
   Public ReadOnly Property PrintCommand() As ViewModelCommand
      Get
         If _PrintCommand Is Nothing Then
            ' Print is enabled only while a grid with at least one item that passes its filter is
            ' attached and no work is in progress.
            _PrintCommand =
               New ViewModelCommand(AddressOf Print, AddressOf CanGridCommandExecute)
         End If
         Return _PrintCommand
      End Get
   End Property
   Private _PrintCommand As ViewModelCommand
#End Region
#Region "未確定伝票一覧コマンド"
   Public ReadOnly Property ShowCarryOverCommand() As ViewModelCommand
      Get
         If _ShowCarryOverCommand Is Nothing Then
            _ShowCarryOverCommand =
               New ViewModelCommand(AddressOf ShowCarryOver, AddressOf CanShowCarryOver)
         End If
         Return _ShowCarryOverCommand
      End Get
   End Property
   Private _ShowCarryOverCommand As ViewModelCommand

   ''' <summary>
   ''' 未確定伝票一覧コマンド実行可否関数。
   ''' </summary>
   Private Function CanShowCarryOver() As Boolean
      ' Any nonzero carryover enables the list, negative amounts included.
      If Me.IsWorking Then Return False
      Return Me.Carryover <> 0
   End Function

   ''' <summary>
   ''' 未確定伝票一覧コマンド実行処理。
   ''' </summary>
   Private Sub ShowCarryOver()
      ' This shows the same entries that Issue warns about, one per line.
      MessageWindow.Show("締日以前に下記の未確定伝票が存在します。",
                         String.Join(vbCrLf, Me.Carryovers),
                         "未確定伝票一覧")
   End Sub
#End Region
#End Region

   ''' <summary>
   ''' 新しいインスタンスを生成します。
   ''' </summary>
   Public Sub New()
      '請求書伝票細目リストの生成
      Details = New ObservableCollection(Of DriverBillDetail)
      'キャプションの設定
      SetCaptions()
      '請求書伝票細目非表示区分は既定値から設定する
      If (SystemInfo.HasInstance) Then
         ' The constructor has already set Details to an empty collection and applied the
         ' captions. Without a SystemInfo instance, IsShowNoCharge and both delivery flags keep
         ' their default False.
         Me.IsShowNoCharge = SystemInfo.ShowNoChargeOfDriverBillDetail
         Me.IsHomeDelivery = False
         Me.IsNotHomeDelivery = True
      End If

   End Sub

   ''' <summary>
   ''' 初期化処理を行います。
   ''' </summary>
   Public Sub Initialize()

      ' Without a SystemInfo instance this method does nothing, leaving the billers, the label and
      ' the submit date unset.
      If SystemInfo.HasInstance Then
         If SystemInfo.IsChangeAdvanceToTollwayOfDriverBill Then
            ' DriverAdvanceName is used as a caption label.
            DriverAdvanceName = "高速料金"
         Else
            DriverAdvanceName = "立替額"
         End If

         '請求者リストを設定
         Me.Billers = Belmeren.dss.Business.Billers.Create()
         ' The first biller becomes the default. A Nothing or empty list leaves SelectedBiller as
         ' it was.
         If Me.Billers IsNot Nothing AndAlso Me.Billers.Any Then Me.SelectedBiller = Me.Billers.First()

         '請求日はシステム日付
         Me.SubmitDate = ServerDate.Now()
      End If

   End Sub

#Region "関連メソッド"

   ''' <summary>
   ''' グリッドコマンドの実行可否を判定します。
   ''' </summary>
   ''' <returns>実行可能の場合Trueを返します。</returns>
   Private Function CanGridCommandExecute() As Boolean
      ' The checks run in sequence: not busy, a grid attached, at least one record, and at least
      ' one item that passes the grid's filter.
      If Me.IsWorking Then Return False
      If Me.DataPresenter Is Nothing Then Return False
      If Not Me.DataPresenter.Records.Any() Then Return False
      Return DataPresenterHelper.GetFilteredInItems(Of DriverBillDetail)(Me.DataPresenter).Any()
   End Function

   ''' <summary>
   ''' 請求書の印刷を行います。
   ''' </summary>
   Private Sub Drawup()
      ' Driver must be set, because its name goes into every preview caption.
      Dim caption As String = String.Format("請求書発行 - [{0}]", Me.Driver.Name)
      Dim items As IEnumerable(Of DriverBillDetail) = Nothing
      ' Reports receive only the rows the grid currently shows after filtering, taken as an array
      ' snapshot. Without a grid, items stays Nothing.
      If Me.DataPresenter IsNot Nothing AndAlso Me.DataPresenter.ViewableRecords IsNot Nothing Then
         items = DataPresenterHelper.GetFilteredInItems(Of DriverBillDetail)(Me.DataPresenter).ToArray()
      End If

      ' A home delivery bill (配送) is printed as the home delivery report, the exhibit and then the copy.
      If Me.IsHomeDelivery Then
         For Each isExhibit In {True, False}
            ' The isExhibit argument is True on the first pass and False on the second, and each
            ' report is disposed after its preview.
            Using report As New DriverBillHomeDeliveryReport(Me.SelectedBiller, Me.Driver, False, isExhibit, False) With {.Bill = Me.Bill, .Details = items, .OperatorInfo = Me.OperatorInfo}
               ReportWindow.PrintPreview(report, caption, Me.OperatorInfo, False)
            End Using
         Next
         ' The home delivery path ends here and skips both standard reports below.
         Return
      End If

      ' The standard path always previews two reports. The first is a priced DriverBillReport that
      ' honours IsHiddenTax, or a report that receives no detail rows.
      If SystemInfo.IsDriverBillPriceVisible Then
         Using report As New DriverBillReport(Me.SelectedBiller, Me.Driver, False, True, False, Me.IsHiddenTax)
            report.OperatorInfo = Me.OperatorInfo
            report.Bill = Me.Bill
            report.Details = items
            ReportWindow.PrintPreview(report, caption, Me.OperatorInfo, False)
         End Using
      Else
         Using report As New DriverBillNoDatailReport(Me.SelectedBiller, Me.Driver, False, False)
            report.Bill = Me.Bill
            report.OperatorInfo = Me.OperatorInfo
            ReportWindow.PrintPreview(report, caption, Me.OperatorInfo, False)
         End Using
      End If

      ' The second report is chosen by this flag, either DriverBillAdvanceReport or a
      ' DriverBillReport built with False where the first pass used True.
      If SystemInfo.IsDalronoDriverBillRerport Then
         Using report As New DriverBillAdvanceReport(Me.SelectedBiller, Me.Driver, False, False, False)
            report.OperatorInfo = Me.OperatorInfo
            report.Bill = Me.Bill
            report.Details = items
            ReportWindow.PrintPreview(report, caption, Me.OperatorInfo, False)
         End Using
      Else
         Using report As New DriverBillReport(Me.SelectedBiller, Me.Driver, False, False, False, Me.IsHiddenTax)
            report.OperatorInfo = Me.OperatorInfo
            report.Bill = Me.Bill
            report.Details = items
            ReportWindow.PrintPreview(report, caption, Me.OperatorInfo, False)
         End Using
      End If
   End Sub

   ''' <summary>
   ''' 請求書リストでの該当FilteredItemsの位置を返します。
   ''' </summary>
   ''' <returns>請求書リストでの該当FilteredItemsの位置を返します。</returns>
   Private Function GetIndex() As Integer

      ' Each bill is paired with its position and the first match is kept. When nothing matches,
      ' FirstOrDefault yields a tuple whose b is Nothing and whose position is 0. If Bill equals
      ' the third element, the result is 2. _OriginBills must not be Nothing here.
      Dim index = _OriginBills.Select(Function(b, position) (b, position)).
         FirstOrDefault(Function(item) Object.Equals(item.b, Me.Bill))

      ' Without this check, a bill that cannot be found would be reported as position 0.
      If index.b Is Nothing Then Return -1
      Return index.position

   End Function

   ''' <summary>
   ''' レコードが更新されたときに呼び出されます。
   ''' </summary>
   Public Overrides Sub RaiseCanExecuteChanged()
      ' Navigation commands are not included here; NextMethod and Preview refresh them themselves.
      MyBase.RaiseCanExecuteChanged()
      Me.DrawupBillCommand.RaiseCanExecuteChanged()
      Me.IssueCommand.RaiseCanExecuteChanged()
      Me.PrintCommand.RaiseCanExecuteChanged()
      Me.ShowCarryOverCommand.RaiseCanExecuteChanged()
   End Sub

   ''' <summary>
   ''' 請求情報を登録します。
   ''' </summary>
   ''' <returns>登録に成功した場合、Trueを返します。</returns>
   Private Function Regist() As Boolean
      Dim registor As New DriverBillRegister(Me.Bill)
      ' OperatorInfo must be set. The Boolean result decides whether Issue goes on to print and
      ' mark the bill issued.
      Return registor.Regist(Me.OperatorInfo.OperatorId)
   End Function

   ''' <summary>
   ''' 各列に動的名称を設定する処理。
   ''' </summary>
   Private Sub SetCaptions()
      ' Without a SystemInfo instance, all captions stay Nothing.
      If (SystemInfo.HasInstance) Then
         '動的な見出しをセットする
         Me.Extra1Name = String.Format("{0}合計", SystemInfo.DriverBillExtraCharge1)
         ' Every extra charge caption is the configured name followed by 合計, while allowance and
         ' discount captions are used unchanged.
         Me.Extra2Name = String.Format("{0}合計", SystemInfo.DriverBillExtraCharge2)
         Me.Extra3Name = String.Format("{0}合計", SystemInfo.DriverBillExtraCharge3)
         Me.Extra4Name = String.Format("{0}合計", SystemInfo.DriverBillExtraCharge4)
         Me.Allowance1Name = SystemInfo.DriverBillAllowance1
         Me.Allowance2Name = SystemInfo.DriverBillAllowance2
         Me.Discount1Name = SystemInfo.DriverBillDiscountName1
         Me.Discount2Name = SystemInfo.DriverBillDiscountName2
         Me.Discount3Name = SystemInfo.DriverBillDiscountName3
         Me.Discount4Name = SystemInfo.DriverBillDiscountName4
      End If
   End Sub

   ''' <summary>
   ''' 請求書伝票細目を設定します。
   ''' </summary>
   Private Sub SetDetails()

      ' 未加工の請求書伝票細目データがなければ処理を行わない。
      If (Me.OriginDetails Is Nothing) Then
         ' OriginDetails is Nothing until a bill has been selected.
         Exit Sub
      End If

      If Me.IsShowNoCharge Then
         ' When no-charge rows are shown, Details refers to the same sequence rather than to a
         ' filtered copy.
         Me.Details = Me.OriginDetails
         Exit Sub
      End If
      ' A row is kept when either amount is nonzero. Total 0 with DriverAdvance 500 stays, and
      ' both 0 is dropped. The array is a snapshot, refreshed only when SetDetails runs again.
      Me.Details =
         (From d In Me.OriginDetails
         Where (d.Total <> 0 OrElse d.DriverAdvance <> 0)).ToArray()

   End Sub

   ''' <summary>
   ''' 手当の各メンバーの内容が変わった場合に再計算するよう登録するメソッド。
   ''' </summary>
   Private Sub SetListenerToAllowances()
      ' Clearing CompositeDisposable removes everything it holds, including the listeners attached
      ' for a previous bill.
      CompositeDisposable.Clear()

      '割引額の再設定
      Dim l As New PropertyChangedWeakEventListener(_Bill,
         Sub(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
            ' Deduction and any property whose name contains Discount recompute DiscountTotal,
            ' keeping it equal to the sum the Bill setter computes.
            If e.PropertyName = "Deduction" OrElse e.PropertyName.Contains("Discount") Then
               '割引額を設定する
               Me.DiscountTotal = _Bill.Discount1 + _Bill.Discount2 + _Bill.Discount3 + _Bill.Discount4 + _Bill.Deduction
            End If
         End Sub)
      ' Weak listeners are used so that the bill and its allowance items do not keep this view
      ' model alive.
      Me.CompositeDisposable.Add(l)


      '請求手当
      If _Bill.SalesAllowances IsNot Nothing Then
         ' Any Price change on a sales allowance recalculates the whole bill through Calculate.
         For Each item In _Bill.SalesAllowances
            l = New PropertyChangedWeakEventListener(item,
               Sub(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
                  If e.PropertyName = "Price" Then
                     '課税額、合計額、消費税額などは全て再計算
                     _Bill.Calculate()
                  End If
               End Sub)
            Me.CompositeDisposable.Add(l)
         Next
      End If

      '下払手当
      If _Bill.AdvanceAllowances IsNot Nothing Then
         ' Advance allowances get the same Price-triggered recalculation as sales allowances.
         For Each item In _Bill.AdvanceAllowances
            l = New PropertyChangedWeakEventListener(item,
               Sub(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
                  If e.PropertyName = "Price" Then
                     '課税額、合計額、消費税額などは全て再計算
                     _Bill.Calculate()
                  End If
               End Sub)
            Me.CompositeDisposable.Add(l)
         Next
      End If

   End Sub

   ''' <summary>
   ''' 現在の頁数を示す頁数表示を設定します。
   ''' </summary>
   Private Sub SetPageNumber()
      '現在の頁数を調べる
      If _Bills Is Nothing Then
         ' With no bill list, the caption shows a single page.
         Me.PageCaption = "01 / 01"
         Exit Sub
      End If
      ' GetIndex is zero-based, so one is added. Position 2 of 5 bills gives "03 / 05", and a bill
      ' that cannot be found gives "00 / 05".
      Dim current As Integer = Me.GetIndex() + 1
      Me.PageCaption = String.Format("{0:00} / {1:00}", current, _OriginBills.Count)
   End Sub

   ''' <summary>
   ''' タイトルを設定します。
   ''' </summary>
   Protected Overrides Sub SetTitle()
      ' The title stays unchanged until operator information is available.
      If _OperatorInfo IsNot Nothing Then
         Me.Title = String.Format("下払請求書発行 - [{0} - {1}]",
            Me._OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
      End If
   End Sub

   ''' <summary>
   ''' 印刷処理を行います。
   ''' </summary>
   ''' <remarks>※非同期</remarks>
   Private Async Sub Print()
      ' The wait cursor and IsWorking are set before the work starts, and IsWorking disables the
      ' grid commands while it runs.
      Mouse.OverrideCursor = Cursors.Wait
      Me.IsWorking = True

      ' The background task immediately marshals back to the UI thread at Send priority, because
      ' the report and the preview window must be built there. The await ends only after Invoke
      ' returns, which is after the modal preview closes.
      Await Task.Run(
         Sub()
            '印刷
            Application.Current.Dispatcher.Invoke(
               Sub()

                  '印刷設定用 レポートオブジェクト
                  Dim report As New Report()
                  ' Mosaic pagination spreads columns that are too wide across extra pages. The
                  ' Thickness order is left 10, top 30, right 24, bottom 30.
                  report.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic
                  report.ReportSettings.Margin = New Thickness(10D, 30D, 24D, 30D)
                  report.ReportSettings.PageOrientation = PageOrientation.Portrait       ' 縦向き
                  ' DataPresenter を内包する EmbeddedVisualReportSection オブジェクト生成
                  Dim section As New EmbeddedVisualReportSection(Me.DataPresenter)
                  ' EmbeddedVisualReportSection オブジェクトをレポートに追加
                  report.Sections.Add(section)

                  ' プレビューウィンドウオブジェクト生成
                  Dim Win As New PreviewWindow(Me.Title)
                  'フッターテンプレート追加（ページ番号表示用）
                  report.PageFooterTemplate = DirectCast(Application.Current.Resources("FooterTemplate"), DataTemplate)
                  ' レポート表示
                  Win.Preview.GeneratePreview(report, False, True)
                  ' ShowDialog blocks until the preview window closes, so the cleanup below runs
                  ' only after that.
                  Win.ShowDialog()
               End Sub, System.Windows.Threading.DispatcherPriority.Send)


         End Sub)

      ' The cursor and busy flag are restored only after the awaited task finishes.
      Me.IsWorking = False
      Mouse.OverrideCursor = Nothing
   End Sub
#End Region

End Class
