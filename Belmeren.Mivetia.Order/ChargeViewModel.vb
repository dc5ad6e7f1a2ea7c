' Backs a charge calculation screen: it holds one Charge together with the billing account, the
' list of pricing patterns and the option templates, and turns view actions into changes on that
' Charge. The constructor runs Initialize, which loads the pattern list for the operator and
' selects the first pattern. It then reads system settings and option templates; all of this is
' skipped when SystemInfo has no instance. Assigning Account or Charge, and the weak listeners on
' Charge's PriceBase or PriceSubSales, all lead into SetAccount, which recomputes the
' billing-account discount and its caption. SetCharge loads a stored order with IsLock raised, and
' the discount and tax dialogs are opened through Livet transition messages.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Linq
Imports System.Windows
Imports System.ComponentModel
Imports System.Windows.Controls
Imports System.IO

Imports Livet
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.EventListeners.WeakEvents

Imports belmeren.dss.Business
Imports belmeren.dss.Map
Imports belmeren.dss.Forms2
Imports belmeren.Database
Imports belmeren.Mivetia.Common
Imports belmeren.Mivetia.Windows
Imports belmeren.Tools.Presentation
Imports belmeren.Tools.Utilities

''' <summary> 料金中の計算を行う画面の view model です。 </summary>
''' <remarks></remarks>
Public NotInheritable Class ChargeViewModel
	Inherits BaseViewModel

#Region "field"
	''' <summary>
	''' Billing account whose Ratio or Price drives SetAccount; Dispose clears it and releases it.
	''' </summary>
	Private _Account As Account
	Private _BaseUnit As String
	Private WithEvents _Charge As Charge
	Private _ChargeNamer As ChargeNamer
	''' <summary>
	''' Starting caption only; the first run of SetAccount replaces it with a caption derived from
	''' the account.
	''' </summary>
	Private _CustomerDiscountCaption As String = "請求先値引額"
	Private _IsAccept As Boolean
	Private _IsDisposed As Boolean
	Private _IsEdit As Boolean
	Private _IsLock As Boolean
	Private _IsPriceExtraSalesAll As Boolean
	Private _IsReadOnly As Boolean
	Private _IsUsePriceOutside As Boolean
	Private _PatternInfo As PatternInfo
	Private _PatternList As ICollection(Of PatternInfo)
	Private _SelectedTabIndex As Integer
	''' <summary>
	''' Mirrored into Charge.StopAtCount whenever a Charge exists; Clear resets it to 0.
	''' </summary>
	Private _StopAtCount As Decimal
	Private _UseHomeDelivery As Boolean
	Private _SelectedOption As PriceOption
#End Region

#Region "constructor"
	''' <summary> クラスの新しいインスタンスを作成します。 </summary>
	''' <remarks></remarks>
	Public Sub New(ByVal info As OperatorInfo)
		' OperatorInfo must be set before Initialize, because SetPaternList builds the pattern
		' list from it.
		Me.OperatorInfo = info
		Initialize()
		Me.ChargeNamer = New ChargeNamer
		Me.SelectedTabIndex = 0
		If SystemInfo.HasInstance Then
			Me.IsUsePriceOutside = SystemInfo.IsUsePriceOutside
			' True only when the setting is exactly the string "2"; any other value gives false.
			Me.IsPriceExtraSalesAll = (SystemInfo.Value("PriceExtraSalesAll") = "2")
			Me.UseHomeDelivery = SystemInfo.UseHomeDelivery
			' The first template becomes TemplateOption, whose setter hooks that template's Count
			' to AddOptionCommand.
			Me.TemplateOptions = PriceOptions.Create
			If (Me.TemplateOptions IsNot Nothing) AndAlso Me.TemplateOptions.Any Then
				Me.TemplateOption = Me.TemplateOptions.First
			End If
		End If
	End Sub
#End Region

#Region "protected"
	''' <summary> クリーン アップしています。 </summary>
	''' <remarks></remarks>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		MyBase.Dispose(disposing)
		If disposing Then
			' Once IsDisposed is set, SetPatternInfo stops reading the pattern.
			Me.IsDisposed = True
			If Me.ChangePatternCommand IsNot Nothing Then
				Me.ChangePatternCommand = Nothing
			End If
			If Me._Account IsNot Nothing Then
				Me._Account.Clear()
				Me._Account = Nothing
			End If
			If Me._Charge IsNot Nothing Then
				' Prices are cleared before the Charge is disposed; the field itself keeps its
				' reference.
				Me._Charge.ClearPrice()
				Me._Charge.Dispose()
			End If
			If Me._ChargeNamer IsNot Nothing Then
				Me._ChargeNamer = Nothing
			End If
			If Me._OperatorInfo IsNot Nothing Then
				Me._OperatorInfo = Nothing
			End If
			If Me._PatternInfo IsNot Nothing Then
				Me._PatternInfo = Nothing
			End If
			If Me._PatternList IsNot Nothing Then
				Me._PatternList.Clear()
				Me._PatternList = Nothing
			End If
		End If
	End Sub
#End Region

#Region "public"
#Region "property"
	''' <summary> 請求先を取得または設定します。 </summary>
	''' <value> 取得または設定する請求先を指定します。 </value>
	''' <remarks></remarks>
	Public Property Account As Account
		Get
			Return Me._Account
		End Get
		Set(ByVal value As Account)
			' There is no equality check, so assigning the same account again still reruns
			' SetAccount and recalculates the discount.
			Me._Account = value
			Me.RaisePropertyChanged("Account")
			Me.SetAccount()
		End Set
	End Property

	''' <summary> コードに基本単位を取得または設定します。 </summary>
	''' <value> コードに取得または設定する 基本単位を指定します。 </value>
	''' <remarks></remarks>
	Public Property BaseUnit As String
		Get
			Return Me._BaseUnit
		End Get
		Set(ByVal value As String)
			If Not Object.Equals(Me._BaseUnit, value) Then
				Me._BaseUnit = value
				Me.RaisePropertyChanged("BaseUnit")
			End If
		End Set
	End Property

	''' <summary> 料金を取得または設定します。 </summary>
	''' <value> 取得または設定する 料金を指定します。 </value>
	''' <remarks></remarks>
	Public Property Charge As Charge
		Get
			Return Me._Charge
		End Get
		Set(ByVal value As Charge)
			' Every non-null assignment adds another weak listener to CompositeDisposable, even
			' for the same Charge.
			Me._Charge = value
			Me.RaisePropertyChanged("Charge")
			If Me._Charge IsNot Nothing Then
				Dim wl As New PropertyChangedWeakEventListener(Me.Charge)
				' Which change reruns SetAccount depends on SystemInfo.IsSalesAccountDiscount.
				' When it is off, a PriceBase change does; when it is on, a PriceSubSales change
				' does. So for any one setting, only one of the two handlers acts.
				wl.Add("PriceBase", Sub(sender, e)
										If Not SystemInfo.IsSalesAccountDiscount Then
											Me.SetAccount()
										End If
									End Sub)
				wl.Add("PriceSubSales", Sub(sender, e)
											If SystemInfo.IsSalesAccountDiscount Then
												Me.SetAccount()
											End If
										End Sub)
				Me.CompositeDisposable.Add(wl)
			End If
		End Set
	End Property

	''' <summary> この料金を呼び出す名前を取得します。 </summary>
	''' <value> 料金を呼び出す名前を指定します。 </value>
	''' <remarks></remarks>
	Public Property ChargeNamer As ChargeNamer
		Get
			Return Me._ChargeNamer
		End Get
		Set(ByVal value As ChargeNamer)
			If Not Object.Equals(Me._ChargeNamer, value) Then
				Me._ChargeNamer = value
				Me.RaisePropertyChanged("ChargeNamer")
			End If
		End Set
	End Property

	''' <summary> 請求先値引額のキャプションを取得または設定します。 </summary>
	''' <value> 取得または設定する請求先値引額のキャプションを指定します。 </value>
	''' <remarks></remarks>
	Public Property CustomerDiscountCaption As String
		Get
			Return Me._CustomerDiscountCaption
		End Get
		Set(ByVal value As String)
			If Not Object.Equals(Me._CustomerDiscountCaption, value) Then
				Me._CustomerDiscountCaption = value
				Me.RaisePropertyChanged("CustomerDiscountCaption")
			End If
		End Set
	End Property

	''' <summary> 料金を利用するかを取得または設定します。 </summary>
	''' <value> 料金を利用する場合は true、それ以外 false を設定します。 </value>
	''' <remarks></remarks>
	Public Property IsAccept As Boolean
		Get
			Return Me._IsAccept
		End Get
		Set(ByVal value As Boolean)
			If Not (Me._IsAccept = value) Then
				Me._IsAccept = value
				Me.RaisePropertyChanged("IsAccept")
			End If
		End Set
	End Property

	''' <summary> クリーンアップされたかを取得します。 </summary>
	''' <value> 破棄されている場合は true、それ以外 false を設定します。 </value>
	''' <remarks></remarks>
	Public Property IsDisposed As Boolean
		Get
			Return Me._IsDisposed
		End Get
		Private Set(ByVal value As Boolean)
			If Not (Me._IsDisposed = value) Then
				Me._IsDisposed = value
				Me.RaisePropertyChanged("IsDisposed")
			End If
		End Set
	End Property

	''' <summary> 編集可能状態かを取得します。 </summary>
	''' <value> 編集可能の場合は true、それ以外 false を設定します。 </value>
	''' <remarks></remarks>
	Public Property IsEdit As Boolean
		Get
			Return Me._IsEdit
		End Get
		Private Set(ByVal value As Boolean)
			If Not (Me._IsEdit = value) Then
				Me._IsEdit = value
				Me.RaisePropertyChanged("IsEdit")
			End If
		End Set
	End Property

	''' <summary> 連続で値が更新される状態かを取得または設定します。 </summary>
	''' <value> なんらかの動作中の場合は true、それ以外 false を設定します。 </value>
	''' <remarks>地図上の計算などでは、大量のイベントが発生するため、パフォーマンスが低下する
	'''<para>そのため、複数の値の変更が期待される動作については本プロパティを参照し、不要な連鎖を阻止する</para></remarks>
	Public Property IsLock As Boolean
		Get
			Return Me._IsLock
		End Get
		Set(ByVal value As Boolean)
			' The PatternInfo setter reads this flag to skip ChangePatternCommand. SetCharge
			' raises it for the order load and lowers it again in Finally.
			If Not (Me._IsLock = value) Then
				Me._IsLock = value
				Me.RaisePropertyChanged("IsLock")
			End If
		End Set
	End Property

	''' <summary> 専用車を全社あげての、車外の特殊型かを取得または設定します。 </summary>
	''' <value> 該当型の場合は true、それ以外は false を設定します。 </value>
	''' <remarks></remarks>
	Public Property IsPriceExtraSalesAll As Boolean
		Get
			Return Me._IsPriceExtraSalesAll
		End Get
		Set(ByVal value As Boolean)
			If Not (Me._IsPriceExtraSalesAll = value) Then
				Me._IsPriceExtraSalesAll = value
				Me.RaisePropertyChanged("IsPriceExtraSalesAll")
			End If
		End Set
	End Property

	''' <summary> 読み取り専用とするか取得または設定します。 </summary>
	''' <value> 変更不可の場合は true、それ以外 false を設定します。 </value>
	''' <remarks></remarks>
	Public Property IsReadOnly As Boolean
		Get
			Return Me._IsReadOnly
		End Get
		Set(ByVal value As Boolean)
			If Not (Me._IsReadOnly = value) Then
				Me._IsReadOnly = value
				Me.RaisePropertyChanged("IsReadOnly")

				' IsEdit is kept as the inverse of IsReadOnly. CanExecute reads IsEdit, and it
				' gates ChangePatternCommand, TollwayCommand and TaxCommand.
				Me.IsEdit = Not value
				' The existing action is carried over into a new command that uses the same
				' CanExecute predicate.
				Me.ChangePatternCommand = New RelayCommand(Me.ChangePatternCommand.ExecuteAction, AddressOf Me.CanExecute)
			End If
		End Set
	End Property

	''' <summary> 車外の時間を取得または設定します。 </summary>
	''' <value> 車外の時間なら true、それ以外は false を指定します。 </value>
	''' <remarks></remarks>
	Public Property IsUsePriceOutside As Boolean
		Get
			Return Me._IsUsePriceOutside
		End Get
		Set(ByVal value As Boolean)
			If Not (Me._IsUsePriceOutside = value) Then
				Me._IsUsePriceOutside = value
				Me.RaisePropertyChanged("IsUsePriceOutside")
			End If
		End Set
	End Property

	''' <summary> 適用している料金体系を取得または設定します。 </summary>
	''' <value> 取得または設定する 料金体系を指定します。 </value>
	''' <remarks></remarks>
	Public Property PatternInfo As PatternInfo
		Get
			Return Me._PatternInfo
		End Get
		Set(ByVal value As PatternInfo)
			' isPicked is false when locked, when the value is Nothing, or when it equals the
			' current pattern. For example, choosing the pattern already shown runs no
			' recalculation.
			Dim isPicked = Not Me.IsLock AndAlso value IsNot Nothing AndAlso Not Object.Equals(Me._PatternInfo, value)
			' The field is stored before the command runs, so the command sees the new pattern.
			Me._PatternInfo = value
			' A pattern picked in the combo works the charge out anew (ChargeControl's ChangePattern) before it is
			' announced; a stored order's pattern, set while IsLock holds for the load, keeps the order's charge.
			If isPicked AndAlso Me.ChangePatternCommand IsNot Nothing AndAlso Me.ChangePatternCommand.CanExecute(Nothing) Then
				Me.ChangePatternCommand.Execute(Nothing)
			End If
			Me.RaisePropertyChanged("PatternInfo")
		End Set
	End Property

	''' <summary> Charge を計算する料金体系を取得または設定します。 </summary>
	''' <value> Charge が使用する料金体系を設定します。 </value>
	''' <remarks></remarks>
	Public Property Patterns As ICollection(Of PatternInfo)
		Get
			Return Me._PatternList
		End Get
		Set(ByVal value As ICollection(Of PatternInfo))
			' There is no equality check, so every assignment raises the change notification.
			Me._PatternList = value
			Me.RaisePropertyChanged("Patterns")
		End Set
	End Property

	''' <summary> 現在のページを取得または設定します。 </summary>
	''' <value> 設定するページ番号を指定します。 </value>
	''' <remarks></remarks>
	Public Property SelectedTabIndex As Integer
		Get
			Return Me._SelectedTabIndex
		End Get
		Set(ByVal value As Integer)
			If Not Object.Equals(Me._SelectedTabIndex, value) Then
				Me._SelectedTabIndex = value
				Me.RaisePropertyChanged("SelectedTabIndex")
			End If
		End Set
	End Property

	''' <summary> ストップ内に入力する台数を取得または設定します。 </summary>
	''' <value> 設定する台数を指定します。 </value>
	''' <remarks></remarks>
	Public Property StopAtCount As Decimal
		Get
			Return Me._StopAtCount
		End Get
		Set(ByVal value As Decimal)
			If Not (Me._StopAtCount = value) Then
				Me._StopAtCount = value
				' Without a Charge, the value is only stored here and is not pushed anywhere.
				If Me.Charge IsNot Nothing Then
					Me.Charge.StopAtCount = value
				End If
				Me.RaisePropertyChanged("StopAtCount")
			End If
		End Set
	End Property

	''' <summary> 消費税を取得または設定します。 </summary>
	''' <value> 消費税を指定します。 </value>
	''' <remarks></remarks>
	Public Property TaxRate As Decimal?
		Get
			Return Me.Charge.TaxRate
		End Get
		Set(ByVal value As Decimal?)
			' If either side is Nothing, the comparison yields Nothing and GetValueOrDefault gives
			' False, so the rate is still written. For example, 10 to 10 is skipped, while 8 to 10
			' or Nothing to Nothing writes the rate and reruns SetTax.
			If Me.Charge IsNot Nothing AndAlso Not (Me.Charge.TaxRate = value).GetValueOrDefault() Then
				Me.Charge.TaxRate = value
				Me.RaisePropertyChanged("TaxRate")
				' Tax is recomputed on the Charge only after the new rate is stored and announced.
				Me.Charge.SetTax()
			End If
		End Set
	End Property

	''' <summary> 配送料を利用するかを取得または設定します。 </summary>
	''' <value> 配送料を利用する場合は true、それ以外 false を設定します。 </value>
	''' <remarks></remarks>
	Public Property UseHomeDelivery As Boolean
		Get
			Return Me._UseHomeDelivery
		End Get
		Set(ByVal value As Boolean)
			If Not Object.Equals(Me._UseHomeDelivery, value) Then
				Me._UseHomeDelivery = value
				Me.RaisePropertyChanged("UseHomeDelivery")
			End If
		End Set
	End Property

	''' <summary> オプションを取得または設定します。 </summary>
	''' <value> 選択中の項目を設定します。 </value>
	''' <remarks></remarks>
	Public Property SelectedOption As PriceOption
		Get
			Return Me._SelectedOption
		End Get
		Set(ByVal value As PriceOption)
			If Not Object.Equals(Me._SelectedOption, value) Then
				Me._SelectedOption = value
				Me.RaisePropertyChanged("SelectedOption")
			End If
		End Set
	End Property

	''' <summary> オプションを入力するためのテンプレートを取得または設定します。 </summary>
	''' <value> オプションを設定します。 </value>
	''' <remarks></remarks>
	Public Property TemplateOption As PriceOption
		Get
			Return Me._TemplateOption
		End Get
		Set(ByVal value As PriceOption)
			If Not Object.Equals(Me._TemplateOption, value) Then
				Me._TemplateOption = value
				Me.RaisePropertyChanged("TemplateOption")
				' Listening to the template's Count lets the Add button enable or disable as the
				' count is typed. Each new template adds one more listener to CompositeDisposable.
				If Me._TemplateOption IsNot Nothing Then
					Dim wl As New PropertyChangedWeakEventListener(Me._TemplateOption)
					wl.Add("Count", Sub(sender, e) Me.AddOptionCommand.RaiseCanExecuteChanged())
					Me.CompositeDisposable.Add(wl)
					Me.AddOptionCommand.RaiseCanExecuteChanged()
				End If
			End If
		End Set
	End Property
	Private _TemplateOption As PriceOption

	''' <summary> オプションを入力するためのテンプレートを取得または設定します。 </summary>
	''' <value> オプションを設定します。 </value>
	''' <remarks></remarks>
	Public Property TemplateOptions As ObservableCollection(Of PriceOption)
		Get
			Return Me._TemplateOptions
		End Get
		Set(ByVal value As ObservableCollection(Of PriceOption))
			If Not Object.Equals(Me._TemplateOptions, value) Then
				Me._TemplateOptions = value
				Me.RaisePropertyChanged("TemplateOptions")
			End If
		End Set
	End Property
	Private _TemplateOptions As ObservableCollection(Of PriceOption)

#End Region

#Region "command"
#Region "commandPublic"
	''' <summary> オプションを保存します </summary>
	''' <remarks></remarks>
	Public ReadOnly Property AddOptionCommand As ViewModelCommand
		Get
			If Me._AddOptionCommand Is Nothing Then
				Me._AddOptionCommand = New ViewModelCommand(AddressOf Me.AddOption, AddressOf Me.CanAddOption)
			End If
			Return Me._AddOptionCommand
		End Get
	End Property
	Private _AddOptionCommand As ViewModelCommand

	''' <summary> オプションの保存が可能かを検証します。 </summary>
	''' <remarks></remarks>
	Private Function CanAddOption() As Boolean
		' A template with Count 0 cannot be added.
		Return (Me.TemplateOption IsNot Nothing AndAlso Not Me.TemplateOption.Count = 0)
	End Function

	''' <summary> オプションを保存します </summary>
	''' <remarks></remarks>
	Private Sub AddOption()
		' A deep copy is added, so later edits to the template do not change options that were
		' already added.
		Dim newOption As PriceOption = DeepCopy(Me.TemplateOption)
		' The new id is the current maximum plus one. For example, ids 1, 2 and 5 give 6, and an
		' empty list gives 1. An id is reused only if it was the maximum and has been removed.
		If Me.Charge.PriceOptions.Any Then
			newOption.OptionId = Me.Charge.PriceOptions.Max(Function(op) op.OptionId) + 1
		Else
			newOption.OptionId = 1
		End If
		Me.Charge.PriceOptions.Add(newOption)
		' Only the first option added is auto-selected, so DeleteOptionCommand has a target.
		If Me.Charge.PriceOptions.Count = 1 Then
			Me.SelectedOption = Me.Charge.PriceOptions.First
		End If
	End Sub

	''' <summary> オプションを削除します </summary>
	''' <remarks></remarks>
	Public ReadOnly Property DeleteOptionCommand As ViewModelCommand
		Get
			If Me._DeleteOptionCommand Is Nothing Then
				Me._DeleteOptionCommand = New ViewModelCommand(AddressOf Me.DeleteOption, AddressOf Me.CanDeleteOption)
			End If
			Return Me._DeleteOptionCommand
		End Get
	End Property
	Private _DeleteOptionCommand As ViewModelCommand

	''' <summary> オプションの削除が可能かを検証します。 </summary>
	''' <remarks></remarks>
	Private Function CanDeleteOption() As Boolean
		Return (Me.SelectedOption IsNot Nothing)
	End Function

	''' <summary> オプションを削除します </summary>
	''' <remarks></remarks>
	Private Sub DeleteOption()
		Me.Charge.PriceOptions.Remove(Me.SelectedOption)
		' Re-queries the Add, Delete and Tax commands after the list changes.
		Me.RaiseCanExecuteChanged()
	End Sub

	''' <summary> 専用車を全社あげての、割増率を透過します </summary>
	''' <remarks></remarks>
	Public ReadOnly Property CheckExtraCommand As ListenerCommand(Of Boolean)
		Get
			If Me._CheckExtraCommand Is Nothing Then
				Me._CheckExtraCommand = New ListenerCommand(Of Boolean)(AddressOf Me.CheckExtra)
			End If
			Return Me._CheckExtraCommand
		End Get
	End Property
	Private _CheckExtraCommand As ListenerCommand(Of Boolean)

	''' <summary> 専用車を全社あげての、割増率を透過します </summary>
	''' <remarks></remarks>
	Private Sub CheckExtra(ByVal parameter As Boolean)
		' Only checking the box acts; unchecking leaves ExtraPercent as it is.
		If parameter Then
			Try
				' ExtraPercent is zeroed while the Charge's IsLockExtraCalculate flag is raised.
				' Finally lowers the flag again even if the setter throws.
				Me.Charge.IsLockExtraCalculate = True
				Me.Charge.ExtraPercent = 0
			Finally
				Me.Charge.IsLockExtraCalculate = False
			End Try
		End If
	End Sub

	''' <summary> 料金体系変更のためのコマンドを表します。 </summary>
	''' <value> 料金体系変更のために必要な情報を処理するコマンドを指定します。 </value>
	''' <remarks></remarks>
	Public Property ChangePatternCommand As RelayCommand
		Get
			Return Me._ChangePatternCommand
		End Get
		Set(ByVal value As RelayCommand)
			' There is no change notification. Initialize creates the command without an action,
			' and the real command is assigned from outside this class.
			Me._ChangePatternCommand = value
		End Set
	End Property
	Private _ChangePatternCommand As RelayCommand

	''' <summary> 請求先値引のためのコマンドを取得します </summary>
	''' <remarks></remarks>
	Public ReadOnly Property DiscountCommand As ViewModelCommand
		Get
			If Me._DiscountCommand Is Nothing Then
				Me._DiscountCommand = New ViewModelCommand(AddressOf Me.Discount)
			End If
			Return Me._DiscountCommand
		End Get
	End Property
	Private _DiscountCommand As ViewModelCommand
#End Region

#Region "commandProtected"
	Private Sub Discount()
		' The discount dialog is handed this same Charge instance.
		Dim viewModel As New CustomerDiscountViewModel With {.Charge = Me.Charge}
		Me.Messenger.Raise(New TransitionMessage(viewModel, "DiscountCommand"))
	End Sub

	Public ReadOnly Property TaxCommand As ViewModelCommand
		Get
			If Me._TaxCommand Is Nothing Then
				' Enabled only when IsEdit is true, a Charge exists and IsWorking is false.
				Me._TaxCommand = New ViewModelCommand(AddressOf Me.Tax, Function() Me.CanExecute() AndAlso Me.CanTax())
			End If
			Return Me._TaxCommand
		End Get
	End Property
	Private _TaxCommand As ViewModelCommand

	Private Function CanTax() As Boolean
		Return (Me.Charge IsNot Nothing AndAlso Not Me.IsWorking)
	End Function

	Private Sub Tax()
		Using viewModel As New TaxViewModel
			Me.Messenger.Raise(New TransitionMessage(viewModel, "TaxCommand"))
			' WindowResult is read right after Raise returns. Only OK copies the dialog's Sales
			' into PriceSalesTollway, and Using disposes the dialog view model afterwards.
			If viewModel.WindowResult = System.Windows.MessageBoxResult.OK Then
				Me.Charge.PriceSalesTollway = viewModel.Sales
			End If
		End Using
	End Sub

	Public ReadOnly Property TollwayCommand As ViewModelCommand
		Get
			If Me._TollwayCommand Is Nothing Then
				Me._TollwayCommand = New ViewModelCommand(AddressOf Me.Tollway, AddressOf Me.CanExecute)
			End If
			Return Me._TollwayCommand
		End Get
	End Property
	Private _TollwayCommand As ViewModelCommand

	Private Function CanTollway() As Boolean
		If Me.Charge IsNot Nothing Then
			Return (Me.Charge.PriceTollWay.GetValueOrDefault() > 0)
		End If
		Return False
	End Function

	Private Sub Tollway()
		' A toll of 0 is skipped. A Nothing toll passes this test, but doubling it leaves it
		' Nothing.
		If Me.Charge IsNot Nothing AndAlso Not (Me.Charge.PriceTollWay = 0).GetValueOrDefault() Then
			' Doubles the toll for a round trip only if the result stays within the limit. For
			' example, 4,000,000 becomes 8,000,000, while 6,000,000 would reach 12,000,000 and
			' only shows the message.
			If Me.Charge.PriceTollWay * 2 > 10000000 Then
				' A temporary topmost window is used as the owner so the message box appears in
				' front; it is closed right after.
				Dim owner As New Window With {.Topmost = True}
				MessageBox.Show(owner, "高速料金の上限値 10,000,000 円を超えるため、往復料金の設定はできません。", "高速料金")
				owner.Close()
			Else
				Me.Charge.PriceTollWay *= 2
			End If
		End If
	End Sub

	Private Function CanExecute() As Boolean
		Return (Me.IsEdit)
	End Function
#End Region
#End Region

#Region "command"
	''' <summary> 料金をクリアします。 </summary>
	''' <remarks></remarks>
	Public Sub Clear()
		' Does nothing when there is no Charge.
		If Me.Charge IsNot Nothing Then
			Me.SelectedTabIndex = 0
			Me.Charge.ClearPrice()
			' Reapplies the account discount to the cleared prices before the stop count and
			' pattern are reset.
			Me.SetAccount()
			Me.StopAtCount = 0

			' Going back to the first pattern goes through the PatternInfo setter. If that pattern
			' differs and IsLock is off, it can run ChangePatternCommand.
			Me.PatternInfo = Me.Patterns(0)

			' Replaces the template list with a fresh one; TemplateOption keeps its current value.
			Me.TemplateOptions = PriceOptions.Create
		End If
	End Sub

	''' <summary> 初期化します。 </summary>
	''' <remarks></remarks>
	Public Sub Initialize()
		If SystemInfo.HasInstance Then
			' IsEdit starts true, so every command gated by CanExecute is enabled.
			Me.IsEdit = True
			Me.OperatorInfo = Me.OperatorInfo

			Me.SetPaternList()
			' During construction ChangePatternCommand is still Nothing at this point, so
			' selecting the first pattern runs no recalculation.
			If Me.Patterns IsNot Nothing AndAlso Me.Patterns.Any Then
				Me.PatternInfo = Me.Patterns.First
			End If

			' Calling Initialize again replaces any command set earlier with one that has no
			' action.
			Me.ChangePatternCommand = New RelayCommand(Nothing, AddressOf Me.CanExecute)
		End If
	End Sub

	''' <summary> すべてのコマンドに対し、 CanExecuteChanged イベントを送信します。 </summary>
	''' <remarks></remarks>
	Public Overrides Sub RaiseCanExecuteChanged()
		' Each command getter creates its command on first use, so this also instantiates any that
		' do not exist yet.
		MyBase.RaiseCanExecuteChanged()
		Me.AddOptionCommand.RaiseCanExecuteChanged()
		Me.DeleteOptionCommand.RaiseCanExecuteChanged()
		Me.TaxCommand.RaiseCanExecuteChanged()
	End Sub

	''' <summary> 請求先値引額の値を設定します。 </summary>
	''' <remarks></remarks>
	Public Sub SetAccount()
		Try
			' The caption is reset on every run so a stale percentage or fixed-amount label does
			' not remain.
			Me.CustomerDiscountCaption = "請求先値引"
			If Me.Account Is Nothing OrElse Me.Charge Is Nothing Then
				Return
			End If
			' A non-zero Ratio takes precedence over Price. The caption uses the "##0.##" format,
			' so a ratio of 10 shows as "10" and 7.25 shows as "7.25".
			If Not Me.Account.Ratio = 0 Then
				Me.Charge.CustomerDiscount = Me.Charge.GetAccountDiscount(Me.Account.Ratio)
				Me.CustomerDiscountCaption = "請求先値引(" & Me.Account.Ratio.ToString("##0.##") & "%)"
			Else
				' With a zero ratio, Price is copied as-is; when Price is also 0, the caption
				' stays plain.
				Me.Charge.CustomerDiscount = Me.Account.Price
				If Not Me.Account.Price = 0 Then
					Me.CustomerDiscountCaption = "請求先値引(固定額)"
				End If
			End If
			' The charge is recalculated only when PriceSales is non-zero.
			If Me.Charge.PriceSales <> 0 Then
				Me.Charge.Calculate()
			End If
		Catch ex As OverflowException
			Dim owner As New Window With {.Topmost = True}
			MessageBox.Show(owner, String.Format("オーバーフローが発生しました。計算を初期化します。{0}{1} に類似しているローカライズされた文字列を検索します。", vbCrLf, ex.Message), "belmeren.dss.Business.ChargeControl.GetCharge", MessageBoxButton.OK, MessageBoxImage.Error)
			owner.Close()
			Me.Clear()
		End Try
	End Sub

	''' <summary> 指定された伝票IDに対する現在の支払いを求めます。 </summary>
	''' <param name="orderId">伝票ID</param>
	''' <remarks></remarks>
	Public Sub SetCharge(ByVal orderId As Integer, ByVal accountDate As Date?)
		' IsLock stays raised for the whole load, so PatternInfo changes during the load skip
		' ChangePatternCommand; Finally always lowers it.
		Me.IsLock = True
		Try
			Me.Charge.ClearPrice()
			Me.Charge.OrderId = orderId

			' All three loads share one connection, which Using closes. The rate manager uses the
			' pattern selected when the call starts, and the tax rate is looked up for
			' accountDate.
			Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				Me.SetRate(Me.PatternInfo.Id, db)
				Me.Charge.SetTaxRate(accountDate, db)
				Me.Charge.SetData(db)
			End Using
		Finally
			Me.IsLock = False
		End Try
	End Sub

	''' <summary> Charge を計算する料金体系を変更します </summary>
	''' <param name="patternId">料金体系ID</param>
	''' <param name="validEvent">この処理を発生させる変更イベント</param>
	''' <remarks>料金体系ID を持つ一番目の料金を Charge の料金体系に適用します。
	'''  料金体系に ID が指定された料金が存在しない場合、料金体系一覧の先頭を適用します。</remarks>
	Public Sub SetPattern(ByVal patternId As Integer, ByVal validEvent As ValidEvent)
		' Looks up the pattern by id. An id not in the list, such as 99, falls back to the first
		' pattern in the list.
		Dim newPatterns As IEnumerable(Of PatternInfo) = (From info As PatternInfo In Me.Patterns Where (info.Id = patternId) Select info)
		If newPatterns.Any Then
			Me.PatternInfo = newPatterns.First
		Else
			Me.PatternInfo = Me.Patterns.First
		End If

		' Only ValidEvent.Invalid updates BaseUnit and the rate manager here; for any other value,
		' this method only assigns PatternInfo.
		If validEvent = ValidEvent.Invalid Then
			Me.SetPatternInfo()
			Me.SetRate(Me.PatternInfo.Id)
		End If
	End Sub

	''' <summary> 適用している PatternInfo に基づき自身を設定します。 </summary>
	''' <remarks></remarks>
	Public Sub SetPatternInfo()
		If Not Me.IsDisposed Then
			' The base unit is derived from the current pattern's CalculateType.
			Me.BaseUnit = Charge.GetUnit(Me.PatternInfo.CalculateType)
		End If
	End Sub

	''' <summary> 料金体系の一覧を設定します。 </summary>
	''' <remarks></remarks>
	Public Sub SetPaternList()
		If SystemInfo.HasInstance Then
			Me.Patterns = PatternInfos.Create(OperatorInfo, False)
		End If
	End Sub

	''' <summary> 
	''' 割増率を設定します。 </summary>
	'''<param name="patternId">割増率内に適用する料金体系ID</param>
	'''<remarks></remarks>
	Public Sub SetRate(patternId As Integer)
		' This overload and the one below do nothing without a Charge. The second one reuses the
		' caller's open connection instead of opening its own.
		If Me.Charge IsNot Nothing Then
			Me.Charge.SetRateManager(patternId)
		End If
	End Sub

	''' <summary> 割増率を設定します。 </summary>
	'''<param name="patternId">割増率内に適用する料金体系ID</param>
	'''<param name="db">データベースのファセット</param>
	'''<remarks></remarks>
	Public Sub SetRate(patternId As Integer, db As MySqlFacade)
		If Me.Charge IsNot Nothing Then
			Me.Charge.SetRateManager(patternId, db)
		End If
	End Sub

	''' <summary> 金額を確認します </summary>
	''' <returns>登録可能な状態なら true、それ以外 false</returns>
	''' <remarks></remarks>
	Public Function ValidatePrice() As Boolean
		If Me.Charge.PriceSubSales <> 0 Then
			Return True
		End If
		Return True
	End Function
#End Region
#End Region

End Class
