' Backs a customer entry panel used for one order role (client, receipt, deliver, stop-at or
' account) and keeps a dss.Business.Customer in _Customer. The panel's fields are exposed as
' bindable properties that read and write that customer, and address and name edits are compared
' against the stored record by SetIsPropertyChanged. Setting CustomerType picks a relay mode and
' recolours the fields through SetControlColor, which sends each role to its own SetColor method;
' the result also depends on EditState, EditType and the Required flags. All commands except
' EditCommand are enabled only while IsReadOnly is False, and UpdateCommands re-raises their
' CanExecute. The constructor reads SystemInfo settings and builds SearchCommand only when
' SystemInfo has an instance.
Option Explicit On
Option Strict On

Imports System.Collections.ObjectModel
Imports System.Linq
Imports Livet
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.Messaging.IO
Imports Livet.EventListeners
Imports Livet.Messaging.Windows
Imports Belmeren.dss
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Map
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Win32
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

''' <summary>
''' 顧客コントロールのＶｉｅｗＭｏｄｅｌ
''' </summary>
Public NotInheritable Class CustomerViewModel
    Inherits BaseViewModel

#Region "コントロール色"

    ''' <summary>濃い赤</summary>
    Private ReadOnly _firebrick As New SolidColorBrush(Colors.Firebrick)

    ''' <summary>グレーブルー</summary>
    Private ReadOnly _inactiveCaptionText As New SolidColorBrush(Color.FromRgb(216, 228, 248))

    ''' <summary>ピーチ</summary>
    Private ReadOnly _peachPuff As New SolidColorBrush(Colors.PeachPuff)

    ''' <summary>
    ''' None of the background brushes has a starting value, so each one stays Nothing until
    ''' SetControlColor runs. The foreground brushes start as the system window text brush.
    ''' </summary>
    Private _AddressBackground As SolidColorBrush

    ''' <summary>
    ''' This setter and the other brush setters raise PropertyChanged on every assignment, even when
    ''' the brush is unchanged.
    ''' </summary>
    Public Property AddressBackground As SolidColorBrush
        <DebuggerNonUserCode()> Get
            Return _AddressBackground
        End Get
        Set(ByVal value As SolidColorBrush)
            _AddressBackground = value
            Me.RaisePropertyChanged("AddressBackground")
        End Set
    End Property

    Private _AddressForeground As SolidColorBrush = SystemColors.WindowTextBrush

    Public Property AddressForeground As SolidColorBrush
        <DebuggerNonUserCode()> Get
            Return _AddressForeground
        End Get
        Set(ByVal value As SolidColorBrush)
            _AddressForeground = value
            Me.RaisePropertyChanged("AddressForeground")
        End Set
    End Property

    Private _TelBackground As SolidColorBrush

    Public Property TelBackground As SolidColorBrush
        <DebuggerNonUserCode()> Get
            Return _TelBackground
        End Get
        Set(ByVal value As SolidColorBrush)
            _TelBackground = value
            Me.RaisePropertyChanged("TelBackground")
        End Set
    End Property

    Private _TelForeground As SolidColorBrush = SystemColors.WindowTextBrush

    Public Property TelForeground As SolidColorBrush
        <DebuggerNonUserCode()> Get
            Return _TelForeground
        End Get
        Set(ByVal value As SolidColorBrush)
            _TelForeground = value
            Me.RaisePropertyChanged("TelForeground")
        End Set
    End Property

    Private _KanaBackground As SolidColorBrush

    Public Property KanaBackground As SolidColorBrush
        <DebuggerNonUserCode()> Get
            Return _KanaBackground
        End Get
        Set(ByVal value As SolidColorBrush)
            _KanaBackground = value
            Me.RaisePropertyChanged("KanaBackground")
        End Set
    End Property

    Private _KanaForeground As SolidColorBrush = SystemColors.WindowTextBrush

    Public Property KanaForeground As SolidColorBrush
        <DebuggerNonUserCode()> Get
            Return _KanaForeground
        End Get
        Set(ByVal value As SolidColorBrush)
            _KanaForeground = value
            Me.RaisePropertyChanged("KanaForeground")
        End Set
    End Property

    Private _NameBackground As SolidColorBrush

    Public Property NameBackground As SolidColorBrush
        <DebuggerNonUserCode()> Get
            Return _NameBackground
        End Get
        Set(ByVal value As SolidColorBrush)
            _NameBackground = value
            Me.RaisePropertyChanged("NameBackground")
        End Set
    End Property

    Private _NameForeground As SolidColorBrush = SystemColors.WindowTextBrush

    Public Property NameForeground As SolidColorBrush
        <DebuggerNonUserCode()> Get
            Return _NameForeground
        End Get
        Set(ByVal value As SolidColorBrush)
            _NameForeground = value
            Me.RaisePropertyChanged("NameForeground")
        End Set
    End Property

    ''' <summary>
    ''' OtherBackground is written in only one place, the opening of SetControlColor, so it always
    ''' holds the plain role colour from GetBackgroundBrush.
    ''' </summary>
    Private _OtherBackground As SolidColorBrush

    Public Property OtherBackground As SolidColorBrush
        <DebuggerNonUserCode()> Get
            Return _OtherBackground
        End Get
        Set(ByVal value As SolidColorBrush)
            _OtherBackground = value
            Me.RaisePropertyChanged("OtherBackground")
        End Set
    End Property

    ''' <summary>
    ''' Gives the background for a field that is not highlighted. Account panels use peach and every
    ''' other role uses grey-blue. This is why a field on an account panel that is not required
    ''' still looks the same as a required one.
    ''' </summary>
    Private Function GetBackgroundBrush() As SolidColorBrush
        If CustomerType = dss.Business.CustomerType.Account Then
            Return _peachPuff
        End If
        Return _inactiveCaptionText
    End Function

    ''' <summary>
    ''' Account role: kana and name backgrounds are always peach, and their foregrounds turn red
    ''' only when the matching Required flag is set. Address and telephone foregrounds are set only
    ''' when customer-info validation is on; otherwise they keep whatever value they had before.
    ''' </summary>
    Private Sub SetColorAccount()
        If SystemInfo.HasInstance AndAlso SystemInfo.IsValidateUpdateCustomerInfo Then
            AddressForeground = _firebrick
            TelForeground = _firebrick
        End If
        KanaBackground = _peachPuff
        If Me.RequiredCustomerKana Then
            KanaForeground = _firebrick
        Else
            KanaForeground = SystemColors.WindowTextBrush
        End If
        NameBackground = _peachPuff
        If Me.RequiredCustomerName Then
            NameForeground = _firebrick
        Else
            NameForeground = SystemColors.WindowTextBrush
        End If
    End Sub

    ''' <summary>
    ''' Client role. In Reference state, telephone, kana and name are shown plain in grey-blue. The
    ''' address is not touched in that branch, so it keeps the grey-blue set by SetControlColor.
    ''' When editing, name colours follow SetColorCustomerName, and address and telephone are
    ''' highlighted only while validation is on.
    ''' </summary>
    Private Sub SetColorClient()
        If _EditState = EditState.Reference Then
            TelBackground = _inactiveCaptionText
            TelForeground = SystemColors.WindowTextBrush
            KanaBackground = _inactiveCaptionText
            KanaForeground = SystemColors.WindowTextBrush
            NameBackground = _inactiveCaptionText
            NameForeground = SystemColors.WindowTextBrush
        Else
            SetColorCustomerName()
            If SystemInfo.HasInstance AndAlso SystemInfo.IsValidateUpdateCustomerInfo Then
                AddressBackground = _peachPuff
                AddressForeground = _firebrick
                TelBackground = _peachPuff
                TelForeground = _firebrick
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the required-field style to kana and name. Example: RequiredCustomerKana False on a
    ''' Receipt panel gives kana a grey-blue background with window text, while RequiredCustomerName
    ''' True gives name peach with red. The name check for EditType.Modify is true only when
    ''' SetControlColor calls this from its Modify branch; that branch returns before any role
    ''' method can call it.
    ''' </summary>
    Private Sub SetColorCustomerName()
        If Me.RequiredCustomerKana Then
            KanaBackground = _peachPuff
            KanaForeground = _firebrick
        Else
            KanaBackground = GetBackgroundBrush()
            KanaForeground = SystemColors.WindowTextBrush
        End If

        If Me.RequiredCustomerName Then
            NameBackground = _peachPuff
            NameForeground = _firebrick
        Else
            If _EditType = EditType.Modify Then
                NameBackground = _peachPuff
                NameForeground = _firebrick
            Else
                NameBackground = GetBackgroundBrush()
                NameForeground = SystemColors.WindowTextBrush
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deliver role ignores EditState. The telephone background keeps the value SetControlColor
    ''' gave it, and only the foreground is reset.
    ''' </summary>
    Private Sub SetColorDeliver()
        TelForeground = SystemColors.WindowTextBrush
        KanaBackground = _inactiveCaptionText
        KanaForeground = SystemColors.WindowTextBrush
        NameBackground = _inactiveCaptionText
        NameForeground = SystemColors.WindowTextBrush
    End Sub

    ''' <summary>
    ''' Receipt role: kana and name are plain in Reference state and follow the required rules
    ''' otherwise. The telephone foreground is reset in both cases, and the address is never
    ''' highlighted.
    ''' </summary>
    Private Sub SetColorReceipt()
        If _EditState = EditState.Reference Then
            KanaBackground = _inactiveCaptionText
            KanaForeground = SystemColors.WindowTextBrush
            NameBackground = _inactiveCaptionText
            NameForeground = SystemColors.WindowTextBrush
        Else
            SetColorCustomerName()
        End If
        TelForeground = SystemColors.WindowTextBrush
    End Sub

    ''' <summary>
    ''' Stop-at role is the only role that always highlights the address while editing, whatever the
    ''' validation setting. Example: EditState Started, EditType Add gives address peach with red,
    ''' and telephone grey-blue with window text.
    ''' </summary>
    Private Sub SetColorStopAt()
        If _EditState = EditState.Reference Then
            AddressBackground = _inactiveCaptionText
            AddressForeground = SystemColors.WindowTextBrush
            KanaBackground = _inactiveCaptionText
            KanaForeground = SystemColors.WindowTextBrush
            NameBackground = _inactiveCaptionText
            NameForeground = SystemColors.WindowTextBrush
        Else
            AddressBackground = _peachPuff
            AddressForeground = _firebrick
            SetColorCustomerName()
        End If
        TelForeground = SystemColors.WindowTextBrush
    End Sub

    ''' <summary>
    ''' Recomputes every field colour. The three backgrounds are first reset to the role colour.
    ''' EditType.Modify then applies the full required style to name, kana, address and telephone
    ''' for any role and returns. Foregrounds are not reset here, so any foreground a role method
    ''' does not set keeps its earlier value. Its only caller is the CustomerType setter, so later
    ''' changes to EditState, EditType or the Required flags show only after CustomerType changes.
    ''' </summary>
    Private Sub SetControlColor()
        AddressBackground = GetBackgroundBrush()
        TelBackground = GetBackgroundBrush()
        OtherBackground = GetBackgroundBrush()
        If _EditType = EditType.Modify Then
            SetColorCustomerName()
            AddressBackground = _peachPuff
            AddressForeground = _firebrick
            TelBackground = _peachPuff
            TelForeground = _firebrick
            Return
        End If
        Select Case CustomerType
            Case dss.Business.CustomerType.Client
                SetColorClient()
            Case dss.Business.CustomerType.Receipt
                SetColorReceipt()
            Case dss.Business.CustomerType.Deliver
                SetColorDeliver()
            Case dss.Business.CustomerType.StopAt
                SetColorStopAt()
            Case dss.Business.CustomerType.Account
                SetColorAccount()
        End Select
    End Sub

#End Region

#Region "Constractors"

    ''' <summary>
    ''' Setting Customer through the property runs the full setter: the new customer is copied,
    ''' passed to SetCustomer and notified. Because CustomerId is 0 at that point,
    ''' SetIsPropertyChanged leaves at once.
    ''' </summary>
    Public Sub New(ByVal operatorInfo As Forms2.OperatorInfo)
        Me.OperatorInfo = operatorInfo
        Me.Customer = New dss.Business.Customer
        ' IsReadOnly already defaults to False, so its setter sees no change and UpdateCommands
        ' does not run.
        IsReadOnly = False
        UsePackingAndWeight = True
        If SystemInfo.HasInstance Then
            KanaFormat = SystemInfo.GcTextKanaFormat
            Prefectures = SystemInfo.PrefectureCollection
            IsShowCustomerCode = SystemInfo.IsShowCustomerCode
            ' CBool raises InvalidCastException if the stored setting cannot be converted to
            ' Boolean.
            Me.RequiredCustomerKana = CBool(SystemInfo.Value("RequiredCustomerKana"))
            Me.RequiredCustomerName = CBool(SystemInfo.Value("RequiredCustomerName"))
            ' The True set just above stays in place only when SystemInfo has no instance;
            ' otherwise this setting replaces it before SetPackings reads it.
            Me.UsePackingAndWeight = SystemInfo.UsePackingAndWeight
            SetPackings()
            ' CustomerId comes from the customer assigned above, so the lock applies only when
            ' that customer already has a nonzero Id.
            IsLocked = SystemInfo.IsCustomerLocked AndAlso (CustomerId <> 0)
            ' When SystemInfo has no instance, SearchCommand stays Nothing. UpdateCommands also
            ' returns early in that case, so it never reads SearchCommand.ExecuteAction on
            ' Nothing.
            InitializeCommands()
        End If
    End Sub

#End Region

#Region "Dispose"

    ''' <summary>
    ''' The base class is disposed first, then this object drops its order lists, customer, operator
    ''' and prefecture references. The prefecture collection is cleared through the reference that
    ''' the constructor took from SystemInfo.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

        If _CustomerOrder IsNot Nothing Then
            If _CustomerOrder.PersonList IsNot Nothing Then _CustomerOrder.PersonList.Clear()
            If _CustomerOrder.TelephoneList IsNot Nothing Then _CustomerOrder.TelephoneList.Clear()
            _CustomerOrder = Nothing
        End If

        If _Customer IsNot Nothing Then _Customer = Nothing

        If _OperatorInfo IsNot Nothing Then _OperatorInfo = Nothing

        If _Prefectures IsNot Nothing Then
            _Prefectures.Clear()
            _Prefectures = Nothing
        End If

    End Sub

#End Region

#Region "宣言"

    ''' <summary>
    ''' Neither EditState nor EditType raises a notification or recolours the fields when set; the
    ''' new value is used only when SetControlColor next runs.
    ''' </summary>
    Private _EditState As EditState = EditState.Started

    Public Property EditState As EditState
        <DebuggerNonUserCode()> Get
            Return _EditState
        End Get
        Set(ByVal value As EditState)
            _EditState = value
        End Set
    End Property

    Private _EditType As Forms2.EditType = Forms2.EditType.Add

    Public Property EditType As Forms2.EditType
        <DebuggerNonUserCode()> Get
            Return _EditType
        End Get
        Set(ByVal value As Forms2.EditType)
            _EditType = value
        End Set
    End Property

#End Region

#Region "Address 住所"

    ''' <summary>
    ''' Read-only and never notified by name. AddressSearch and JustifyAddress put it in front of
    ''' Address to form the full address text.
    ''' </summary>
    Public ReadOnly Property PrefectureName As String
        Get
            If _Customer Is Nothing Then
                Return ""
            End If
            Return _Customer.PrefectureName
        End Get
    End Property

    ''' <summary>
    ''' The getter returns "" when there is no customer, but this setter needs _Customer to be set.
    ''' Each real change is also compared against the stored record.
    ''' </summary>
    Public Property Address As String
        <DebuggerNonUserCode()> Get
            If _Customer Is Nothing Then
                Return ""
            End If
            Return _Customer.Address
        End Get
        Set
            If Not Object.Equals(_Customer.Address, value) Then
                _Customer.Address = value
                Me.RaisePropertyChanged("Address")
                Me.SetIsPropertyChanged()
            End If
        End Set
    End Property

#End Region

#Region "Branch  支店 "

    Public Property Branch As String
        <DebuggerNonUserCode()> Get
            If _Customer Is Nothing Then
                Return ""
            End If
            Return _Customer.Branch
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_Customer.Branch, value) Then
                _Customer.Branch = value
                Me.RaisePropertyChanged("Branch")
                Me.SetIsPropertyChanged()
            End If
        End Set
    End Property

#End Region

#Region "ClientViewModel 依頼主ＶｉｅｗＭｏｄｅｌ "

    ''' <summary>
    ''' Points at the client panel's view model, which CopyClient copies from. It raises no
    ''' notification and is Nothing unless the owner assigns it.
    ''' </summary>
    Private _ClientViewModel As CustomerViewModel

    Public Property ClientViewModel As CustomerViewModel
        Get
            Return _ClientViewModel
        End Get
        Set(ByVal value As CustomerViewModel)
            _ClientViewModel = value
        End Set
    End Property

#End Region

#Region "Customer 顧客"

    Private _Customer As dss.Business.Customer

    ''' <summary>
    ''' The getter returns the live _Customer instance. On each read it stamps the current
    ''' CustomerType and order number onto it, so callers always see the current role.
    ''' </summary>
    Public Property Customer As dss.Business.Customer
        Get
            If _Customer Is Nothing Then
                Return Nothing
            End If
            _Customer.CustomerType = Me.CustomerType
            _Customer.SetOrderNo(Me.CustomerType)
            Return _Customer
        End Get
        Set(ByVal value As dss.Business.Customer)
            If Not Object.Equals(_Customer, value) Then
                ' Both sides are Boolean?; when either customer is Nothing the condition is
                ' Nothing or False, and If treats that as False. Example: old empty and new empty
                ' re-raise the notifications and keep the old instance. Old Nothing and new empty
                ' take the full path through SetCustomer.
                If (value?.IsEmpty) AndAlso (_Customer?.IsEmpty) Then
                    Me.RaisePropertyChanged("Customer")
                    Me.RaisePropertyChanged("PrefectureId")
                    Me.RaisePropertyChanged("Address")
                    Me.RaisePropertyChanged("SubAddress")
                    Me.RaisePropertyChanged("CustomerKana")
                    Me.RaisePropertyChanged("CustomerName")
                    Me.RaisePropertyChanged("Telephone")
                    Me.RaisePropertyChanged("Post")
                    Me.RaisePropertyChanged("Branch")
                    Me.RaisePropertyChanged("Person")
                    Me.RaisePropertyChanged("Note")
                    Exit Property
                End If
                If value IsNot Nothing Then
                    ' The incoming customer is wrapped in a new Customer built from it, so
                    ' _Customer is never the caller's instance. CopyClient therefore does not
                    ' leave two panels sharing one object.
                    value = New dss.Business.Customer(value)
                End If
                Me.SetCustomer(value)
                Me.SetIsPropertyChanged()
                EditCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' 顧客をＢｕｓｉｎｅｓｓ.Customer型で設定する
    ''' </summary>
    ''' <param name="value"></param>
    Public Sub SetCustomer(ByVal value As dss.Business.Customer)
        ' Public way in that skips the copy and the change check done by the Customer setter. Here
        ' IsLocked is True only for a saved customer (Id not 0) while the system locks customers.
        ' For Nothing it is cleared.
        _Customer = value
        If _Customer Is Nothing Then
            IsLocked = False
        Else
            IsLocked = Not (_Customer.Id = 0) AndAlso SystemInfo.IsCustomerLocked
            ' Assigning CustomerOrder raises a notification whose handlers run before the next
            ' line. Person and Telephone are saved first and written back afterwards so they keep
            ' their values from entry.
            Dim person As String = _Customer.Person
            Dim telephone As String = _Customer.Telephone
            Me.CustomerOrder = New CustomerOrderModel With {.CustomerId = _Customer.Id}
            _Customer.Person = person
            _Customer.Telephone = telephone
            _Customer.CustomerType = Me.CustomerType
            _Customer.SetOrderNo(Me.CustomerType)
            ' Identifications becomes Code, a line break and CompanyCode. With no Code it is set
            ' to Nothing, and its setter then also clears IdentificationsInfo.
            If String.IsNullOrEmpty(_Customer.Code) Then
                Me.Identifications = Nothing
            Else
                Me.Identifications = _Customer.Code & vbCrLf & _Customer.CompanyCode
            End If
        End If
        ' These notifications are raised even when the customer is Nothing, so bindings read the
        ' getters again and receive "" or 0.
        Me.RaisePropertyChanged("Customer")
        Me.RaisePropertyChanged("PrefectureId")
        Me.RaisePropertyChanged("Address")
        Me.RaisePropertyChanged("SubAddress")
        Me.RaisePropertyChanged("CustomerKana")
        Me.RaisePropertyChanged("CustomerName")
        Me.RaisePropertyChanged("Telephone")
        Me.RaisePropertyChanged("Post")
        Me.RaisePropertyChanged("Branch")
        Me.RaisePropertyChanged("Person")
        Me.RaisePropertyChanged("Note")
    End Sub

#End Region

#Region "CustomerId 顧客ID"

    ''' <summary>
    ''' A value of 0 means either no customer or one not yet saved. CanEdit, SetIsPropertyChanged
    ''' and the lock rule all treat it as "nothing stored to compare or edit".
    ''' </summary>
    Public ReadOnly Property CustomerId As Integer
        Get
            If _Customer Is Nothing Then
                Return 0
            End If
            Return _Customer.Id
        End Get
    End Property

#End Region

#Region "CustomerCode お客様コード"

    ''' <summary>
    ''' Held on the view model and not written into _Customer.
    ''' </summary>
    Private _CustomerCode As String

    Public Property CustomerCode As String
        <DebuggerNonUserCode()> Get
            Return _CustomerCode
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_CustomerCode, value) Then
                _CustomerCode = value
                Me.RaisePropertyChanged("CustomerCode")
            End If
        End Set
    End Property

#End Region

#Region "CustomerKana 顧客 フリガナ"

    Public Property CustomerKana As String
        <DebuggerNonUserCode()> Get
            If _Customer Is Nothing Then
                Return ""
            End If
            Return _Customer.Kana
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_Customer.Kana, value) Then
                _Customer.Kana = value
                Me.RaisePropertyChanged("CustomerKana")
                Me.SetIsPropertyChanged()
            End If
        End Set
    End Property

#End Region

#Region "CustomerName 顧客名"

    Public Property CustomerName As String
        Get
            If _Customer Is Nothing Then
                Return ""
            End If
            Return _Customer.Name
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_Customer.Name, value) Then
                _Customer.Name = value
                Me.RaisePropertyChanged("CustomerName")
                Me.SetIsPropertyChanged()
            End If
        End Set
    End Property

#End Region

#Region "CustomerOrder 顧客注文"

    Private _CustomerOrder As CustomerOrderModel

    ''' <summary>
    ''' Compared by serialized content, not by reference. Example: calling SetCustomer twice for the
    ''' same Id builds a new CustomerOrderModel each time, but the second one equals the first, so
    ''' the first instance stays and no notification is raised.
    ''' </summary>
    Public Property CustomerOrder As CustomerOrderModel
        <DebuggerNonUserCode()> Get
            Return _CustomerOrder
        End Get
        Set(ByVal value As CustomerOrderModel)
            If Not CommonModule.SerializedEqual(value, _CustomerOrder) Then
                _CustomerOrder = value
                Me.RaisePropertyChanged("CustomerOrder")
            End If
        End Set
    End Property

#End Region

#Region "CustomerRelayMode 顧客コピーモード"

    Private _CustomerRelayMode As CustomerRelayMode

    ''' <summary>
    ''' Also raises IsEqualClient, because that property is computed from this mode.
    ''' </summary>
    Public Property CustomerRelayMode As CustomerRelayMode
        <DebuggerNonUserCode()> Get
            Return _CustomerRelayMode
        End Get
        Set(ByVal value As CustomerRelayMode)
            _CustomerRelayMode = value
            RaisePropertyChanged("CustomerRelayMode")
            RaisePropertyChanged("IsEqualClient")
        End Set
    End Property

#End Region

#Region "CustomerType 顧客種別"

    Private _CustomerType As dss.Business.CustomerType

    ''' <summary>
    ''' Setting the value it already holds returns at once, with no relay-mode change and no
    ''' recolouring.
    ''' </summary>
    Public Property CustomerType As dss.Business.CustomerType
        <DebuggerNonUserCode()> Get
            Return _CustomerType
        End Get
        Set(ByVal value As dss.Business.CustomerType)
            If value = _CustomerType Then Exit Property
            _CustomerType = value
            RaisePropertyChanged("CustomerType")
            ' Receipt panels copy from the client by default unless the DontCopyClientToRecipt
            ' setting says otherwise, and account panels load the client's account. Other roles
            ' keep their current relay mode.
            Select Case value
                Case dss.Business.CustomerType.Receipt
                    If SystemInfo.DontCopyClientToRecipt Then
                        Me.CustomerRelayMode = CustomerRelayMode.None
                    Else
                        Me.CustomerRelayMode = CustomerRelayMode.IsClient
                    End If
                Case dss.Business.CustomerType.Account
                    Me.CustomerRelayMode = CustomerRelayMode.IsClientAccount
            End Select
            SetControlColor()
        End Set
    End Property

#End Region

#Region "ErrorMessage エラーメッセージ"

    Private _ErrorMessage As String

    Public Property ErrorMessage As String
        <DebuggerNonUserCode()> Get
            Return _ErrorMessage
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_ErrorMessage, value) Then
                _ErrorMessage = value
                Me.RaisePropertyChanged("ErrorMessage")
            End If
        End Set
    End Property

#End Region

#Region "GroupCode グループコード"

    Private _GroupCode As String

    Public Property GroupCode As String
        <DebuggerNonUserCode()> Get
            Return _GroupCode
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_GroupCode, value) Then
                _GroupCode = value
                Me.RaisePropertyChanged("GroupCode")
            End If
        End Set
    End Property

#End Region

#Region "Identifications 識別ＩＤ"

    ''' <summary>
    ''' The text of IdentificationsInfo is built from _Customer's Code and CompanyCode, not from the
    ''' value passed in. It should therefore be set only while _Customer holds those codes;
    ''' SetCustomer keeps this order. A Nothing or empty value clears IdentificationsInfo.
    ''' </summary>
    Public Property Identifications As String
        <DebuggerNonUserCode()> Get
            Return _Identifications
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_Identifications, value) Then
                _Identifications = value
                Me.RaisePropertyChanged("Identifications")
                If String.IsNullOrEmpty(_Identifications) Then
                    Me.IdentificationsInfo = Nothing
                Else
                    Me.IdentificationsInfo = String.Format("顧客ｺｰﾄﾞ：{0}{1}顧客ｸﾞﾙｰﾌﾟｺｰﾄﾞ：{2}",
                                                           _Customer.Code, vbCrLf, _Customer.CompanyCode)
                End If
            End If
        End Set
    End Property

    Private _Identifications As String

#End Region

#Region "IdentificationsInfo 識別情報"

    Private _IdentificationsInfo As String

    Public Property IdentificationsInfo As String
        <DebuggerNonUserCode()> Get
            Return _IdentificationsInfo
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_IdentificationsInfo, value) Then
                _IdentificationsInfo = value
                Me.RaisePropertyChanged("IdentificationsInfo")
            End If
        End Set
    End Property

#End Region

#Region "IsAccept 受入"

    Private _IsAccept As Boolean

    Public Property IsAccept As Boolean
        <DebuggerNonUserCode()> Get
            Return _IsAccept
        End Get
        Set(ByVal value As Boolean)
            If _IsAccept <> value Then
                _IsAccept = value
                Me.RaisePropertyChanged("IsAccept")
            End If
        End Set
    End Property

#End Region

#Region "IsEqualClient 依頼主と同一"

    ''' <summary>
    ''' True only in IsClient mode. Setting False selects None even when the mode was
    ''' IsClientAccount. The field is written directly, so only IsEqualClient is notified and
    ''' CustomerRelayMode is not.
    ''' </summary>
    Public Property IsEqualClient As Boolean
        Get
            Return _CustomerRelayMode = CustomerRelayMode.IsClient
        End Get
        Set(ByVal value As Boolean)
            If value Then
                _CustomerRelayMode = CustomerRelayMode.IsClient
            Else
                _CustomerRelayMode = CustomerRelayMode.None
            End If
            RaisePropertyChanged("IsEqualClient")
        End Set
    End Property

#End Region

#Region "IsFocusAddress 住所にフォーカスする"

    ''' <summary>
    ''' The focus flags are raised by ValidateInput. A flag that is already True raises nothing when
    ''' set True again, so a second failed check on the same field does not notify unless the flag
    ''' was cleared in between.
    ''' </summary>
    Private _IsFocusAddress As Boolean

    Public Property IsFocusAddress As Boolean
        <DebuggerNonUserCode()> Get
            Return _IsFocusAddress
        End Get
        Set(ByVal value As Boolean)
            If Not Object.Equals(_IsFocusAddress, value) Then
                _IsFocusAddress = value
                Me.RaisePropertyChanged("IsFocusAddress")
            End If
        End Set
    End Property

#End Region

#Region "IsFocusName 名称にフォーカスする"

    Private _IsFocusName As Boolean

    Public Property IsFocusName As Boolean
        <DebuggerNonUserCode()> Get
            Return _IsFocusName
        End Get
        Set(ByVal value As Boolean)
            If Not Object.Equals(_IsFocusName, value) Then
                _IsFocusName = value
                Me.RaisePropertyChanged("IsFocusName")
            End If
        End Set
    End Property

#End Region

#Region "IsFocusKana かなふりがなにフォーカスする"

    Private _IsFocusKana As Boolean

    Public Property IsFocusKana As Boolean
        <DebuggerNonUserCode()> Get
            Return _IsFocusKana
        End Get
        Set(ByVal value As Boolean)
            If Not Object.Equals(_IsFocusKana, value) Then
                _IsFocusKana = value
                Me.RaisePropertyChanged("IsFocusKana")
            End If
        End Set
    End Property

#End Region

#Region "IsFocusTelephone 電話番号にフォーカスする"

    Private _IsFocusTelephone As Boolean

    Public Property IsFocusTelephone As Boolean
        <DebuggerNonUserCode()> Get
            Return _IsFocusTelephone
        End Get
        Set(ByVal value As Boolean)
            If Not Object.Equals(_IsFocusTelephone, value) Then
                _IsFocusTelephone = value
                Me.RaisePropertyChanged("IsFocusTelephone")
            End If
        End Set
    End Property

#End Region

#Region "IsLocked ロック中"

    Private _IsLocked As Boolean

    ''' <summary>
    ''' Raises a notification on every assignment, changed or not.
    ''' </summary>
    Public Property IsLocked As Boolean
        Get
            Return _IsLocked
        End Get
        Set(ByVal value As Boolean)
            _IsLocked = value
            Me.RaisePropertyChanged("IsLocked")
        End Set
    End Property

#End Region

#Region "IsPropertyChanged 変更"

    Private _IsPropertyChanged As Boolean

    ''' <summary>
    ''' Written by SetIsPropertyChanged: True when the panel differs from the stored record in any
    ''' compared field.
    ''' </summary>
    Public Property IsPropertyChanged As Boolean
        <DebuggerNonUserCode()> Get
            Return _IsPropertyChanged
        End Get
        Set(ByVal value As Boolean)
            _IsPropertyChanged = value
            Me.RaisePropertyChanged("IsPropertyChanged")
        End Set
    End Property

#End Region

#Region "IsReadOnly 読み取りのみ"

    ''' <summary>
    ''' A real change refreshes the CanExecute of every command, since CanExecute depends only on
    ''' this flag.
    ''' </summary>
    Public Property IsReadOnly As Boolean
        <DebuggerNonUserCode()> Get
            Return _IsReadOnly
        End Get
        Set(ByVal value As Boolean)
            If _IsReadOnly <> value Then
                _IsReadOnly = value
                RaisePropertyChanged("IsReadOnly")
                UpdateCommands()
            End If
        End Set
    End Property

    Private _IsReadOnly As Boolean

#End Region

#Region "IsSelected コントロールの選択状態"

    ''' <summary>
    ''' A change also runs UpdateCommands, although no CanExecute in this class reads IsSelected.
    ''' </summary>
    Public Property IsSelected As Boolean
        Get
            Return _IsSelected
        End Get
        Set(ByVal value As Boolean)
            If _IsSelected <> value Then
                _IsSelected = value
                RaisePropertyChanged("IsSelected")
                UpdateCommands()
            End If
        End Set
    End Property

    Private _IsSelected As Boolean

#End Region

#Region "IsShowCustomerCode お客様コード表示"

    Public Property IsShowCustomerCode As Boolean
        <DebuggerNonUserCode()> Get
            Return _IsShowCustomerCode
        End Get
        Set(ByVal value As Boolean)
            If _IsShowCustomerCode <> value Then
                _IsShowCustomerCode = value
                RaisePropertyChanged("IsShowCustomerCode")
            End If
        End Set
    End Property

    Private _IsShowCustomerCode As Boolean

#End Region

#Region "IsUseCopyToOrderNote 作業連絡表にコピー"

    Public Property IsUseCopyToOrderNote As Boolean
        <DebuggerNonUserCode()> Get
            Return _IsUseCopyToOrderNote
        End Get
        Set(ByVal value As Boolean)
            If _IsUseCopyToOrderNote <> value Then
                _IsUseCopyToOrderNote = value
                RaisePropertyChanged("IsUseCopyToOrderNote")
            End If
        End Set
    End Property

    Private _IsUseCopyToOrderNote As Boolean

#End Region

#Region "KanaFormat かなふりがな入力フォーマット"

    Private _KanaFormat As String

    ''' <summary>
    ''' Only the constructor sets it, from SystemInfo.
    ''' </summary>
    Public Property KanaFormat As String
        <DebuggerNonUserCode()> Get
            Return _KanaFormat
        End Get
        Private Set(ByVal value As String)
            If Not Object.Equals(_KanaFormat, value) Then
                _KanaFormat = value
                Me.RaisePropertyChanged("KanaFormat")
            End If
        End Set
    End Property

#End Region

#Region "Note 注意"

    ''' <summary>
    ''' Edits to the note do not run SetIsPropertyChanged, and the note is not among the compared
    ''' fields.
    ''' </summary>
    Public Property Note As String
        Get
            If _Customer Is Nothing Then
                Return ""
            End If
            Return _Customer.Note
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_Customer.Note, value) Then
                _Customer.Note = value
                Me.RaisePropertyChanged("Note")
            End If
        End Set
    End Property

#End Region

#Region "Packings パッケージリスト"

    Private _Packings As ObservableCollection(Of Packing)

    Public Property Packings As ObservableCollection(Of Packing)
        Get
            Return _Packings
        End Get
        Set(ByVal value As ObservableCollection(Of Packing))
            If Not Object.Equals(_Packings, value) Then
                _Packings = value
                Me.RaisePropertyChanged("Packings")
            End If
        End Set
    End Property

#End Region

#Region "Person 顧客担当者"

    ''' <summary>
    ''' Not part of the change comparison either, and its setter also needs _Customer to be set.
    ''' </summary>
    Public Property Person As String
        Get
            If _Customer Is Nothing Then
                Return ""
            End If
            Return _Customer.Person
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_Customer.Person, value) Then
                _Customer.Person = value
                Me.RaisePropertyChanged("Person")
            End If
        End Set
    End Property

#End Region

#Region "Post 顧客郵便番号"

    Public Property Post As String
        Get
            If _Customer Is Nothing Then
                Return ""
            End If
            Return _Customer.Post
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_Customer.Post, value) Then
                _Customer.Post = value
                Me.RaisePropertyChanged("Post")
                Me.SetIsPropertyChanged()
            End If
        End Set
    End Property

#End Region

#Region "PrefectureId 都道府県ＩＤ"

    ''' <summary>
    ''' Assumes a customer is set. A real change is notified and compared against the stored record.
    ''' </summary>
    Public Property PrefectureId As Integer
        Get
            If _Customer Is Nothing Then
                Return 0
            End If
            Return _Customer.PrefectureId
        End Get
        Set(ByVal value As Integer)
            If _Customer.PrefectureId <> value Then
                _Customer.PrefectureId = value
                Me.RaisePropertyChanged("PrefectureId")
                Me.SetIsPropertyChanged()
            End If
        End Set
    End Property

#End Region

#Region "Prefectures 都道府県リスト"

    Private _Prefectures As Collection(Of Prefecture)

    Public Property Prefectures As Collection(Of Prefecture)
        <DebuggerNonUserCode()> Get
            Return _Prefectures
        End Get
        Set(ByVal value As Collection(Of Prefecture))
            If Not Object.Equals(_Prefectures, value) Then
                _Prefectures = value
                Me.RaisePropertyChanged("Prefectures")
            End If
        End Set
    End Property

#End Region

#Region "RequiredCustomerKana 必須項目のかなふりがな"

    Public Property RequiredCustomerKana As Boolean
        <DebuggerNonUserCode()> Get
            Return _RequiredCustomerKana
        End Get
        Set(ByVal value As Boolean)
            If Not Object.Equals(_RequiredCustomerKana, value) Then
                _RequiredCustomerKana = value
                Me.RaisePropertyChanged("RequiredCustomerKana")
            End If
        End Set
    End Property

    Private _RequiredCustomerKana As Boolean

#End Region

#Region "RequiredCustomerName 必須項目の顧客名"

    Public Property RequiredCustomerName As Boolean
        <DebuggerNonUserCode()> Get
            Return _RequiredCustomerName
        End Get
        Set(ByVal value As Boolean)
            If _RequiredCustomerName <> value Then
                _RequiredCustomerName = value
                Me.RaisePropertyChanged("RequiredCustomerName")
            End If
        End Set
    End Property

    Private _RequiredCustomerName As Boolean

#End Region

#Region "SelectedPacking 選択されたパッケージ"

    ''' <summary>
    ''' Keeps _Customer.PackingId in step with the selection. Nothing writes 0, but only when a
    ''' customer exists. A packing writes its Id and needs _Customer to be set.
    ''' </summary>
    Public Property SelectedPacking As Packing
        Get
            Return _SelectedPacking
        End Get
        Set(ByVal value As Packing)
            If Not Object.Equals(_SelectedPacking, value) Then
                _SelectedPacking = value
                If _SelectedPacking Is Nothing Then
                    If _Customer IsNot Nothing Then
                        _Customer.PackingId = 0
                    End If
                Else
                    _Customer.PackingId = _SelectedPacking.Id
                End If
                Me.RaisePropertyChanged("SelectedPacking")
            End If
        End Set
    End Property

    Private _SelectedPacking As Packing

#End Region

#Region "SubAddress 番地"

    Public Property SubAddress As String
        Get
            If _Customer Is Nothing Then Return ""
            Return _Customer.SubAddress
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_Customer.SubAddress, value) Then
                _Customer.SubAddress = value
                Me.RaisePropertyChanged("SubAddress")
                Me.SetIsPropertyChanged()
            End If
        End Set
    End Property

#End Region

#Region "Telephone 電話番号"

    ''' <summary>
    ''' The only field setter that checks for a missing customer; with no customer the value is
    ''' dropped. The telephone is not part of the change comparison.
    ''' </summary>
    Public Property Telephone As String
        Get
            If _Customer Is Nothing Then Return ""
            Return _Customer.Telephone
        End Get
        Set(ByVal value As String)
            If _Customer IsNot Nothing Then
                If Not Object.Equals(_Customer.Telephone, value) Then
                    _Customer.Telephone = value
                    Me.RaisePropertyChanged("Telephone")
                End If
            End If
        End Set
    End Property

#End Region

#Region "ToOrderNote 作業連絡表にコピー"

    Private _ToOrderNote As String

    Public Property ToOrderNote As String
        <DebuggerNonUserCode()> Get
            Return _ToOrderNote
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_ToOrderNote, value) Then
                _ToOrderNote = value
                Me.RaisePropertyChanged("ToOrderNote")
            End If
        End Set
    End Property

#End Region

#Region "UsePackingAndWeight 資材と重量を使用する"

    Private _UsePackingAndWeight As Boolean

    Public Property UsePackingAndWeight As Boolean
        Get
            Return _UsePackingAndWeight
        End Get
        Set(ByVal value As Boolean)
            If _UsePackingAndWeight <> value Then
                _UsePackingAndWeight = value
                RaisePropertyChanged("UsePackingAndWeight")
            End If
        End Set
    End Property

#End Region

#Region "コマンド"

    ''' <summary>
    ''' Shared CanExecute for every command except EditCommand.
    ''' </summary>
    Private Function CanExecute() As Boolean
        Return Not (IsReadOnly)
    End Function

#Region "AddressSearchCommand 住所検索コマンド"

    Private _AddressSearchCommand As ViewModelCommand

    ''' <summary>
    ''' Each command is created on first read. UpdateCommands reads all of them, so they all exist
    ''' after its first run.
    ''' </summary>
    Public ReadOnly Property AddressSearchCommand As ViewModelCommand
        Get
            If _AddressSearchCommand Is Nothing Then
                _AddressSearchCommand = New ViewModelCommand(AddressOf AddressSearch, AddressOf CanExecute)
            End If
            Return _AddressSearchCommand
        End Get
    End Property

    ''' <summary>
    ''' Opens the address search dialog with the prefecture and address joined as the starting text.
    ''' If the user accepts, the chosen address is split back into a prefecture Id and the rest of
    ''' the address.
    ''' </summary>
    Private Sub AddressSearch()
        Using w As New AddressSearchWindow With {
                .OperatorInfo = Me.OperatorInfo
        }
            w.SearchAddress = PrefectureName & Address
            w.ShowDialog()
            If w.IsAccept Then
                ' Takes the first prefecture whose name appears anywhere in the chosen text; First
                ' raises InvalidOperationException if none does. Example: for a chosen address
                ' "PX", where P is a prefecture name, PrefectureId becomes P's Id and Address
                ' becomes "X". Replace removes every occurrence of P, not just the leading one.
                Dim p As Prefecture = SystemInfo.PrefectureCollection.First(Function(p2) w.SelectedAddress.Contains(p2.Name))
                PrefectureId = p.Id
                Address = w.SelectedAddress.Replace(p.Name, "")
                ' The house number is emptied through the property, so the view is notified and
                ' the change check runs.
                Me.SubAddress = ""
            End If
        End Using
    End Sub

#End Region

#Region "ClearCommand クリアコマンド"

    Private _ClearCommand As ViewModelCommand

    Public ReadOnly Property ClearCommand As ViewModelCommand
        Get
            If _ClearCommand Is Nothing Then
                _ClearCommand = New ViewModelCommand(AddressOf Clear, AddressOf CanExecute)
            End If
            Return _ClearCommand
        End Get
    End Property

    ''' <summary>
    ''' Resets the panel. The wait cursor is restored in Finally even if a step throws.
    ''' </summary>
    Public Sub Clear()
        Mouse.OverrideCursor = Cursors.Wait
        Try
            ' If the current customer is already empty, the setter only re-raises notifications
            ' and keeps the existing instance. The lines below then reset that same object.
            Me.Customer = New dss.Business.Customer
            Me.SelectedPacking = Nothing
            ' These writes go straight to the live customer returned by the getter, so no
            ' notification is raised for them.
            Me.Customer.PackingCount = 0
            Me.Customer.Weight = 0
            ' This already sets the mode to None without notifying CustomerRelayMode. The Account
            ' branch below assigns None again through the property, which does raise that
            ' notification.
            IsEqualClient = False
            If Me.CustomerType = dss.Business.CustomerType.Account Then
                Me.CustomerRelayMode = CustomerRelayMode.None
            End If
        Finally
            Mouse.OverrideCursor = Nothing
        End Try
    End Sub

#End Region

#Region "CopyClientCommand 依頼主コピーコマンド"

    Private _CopyClientCommand As ViewModelCommand

    Public ReadOnly Property CopyClientCommand As ViewModelCommand
        Get
            If _CopyClientCommand Is Nothing Then
                _CopyClientCommand = New ViewModelCommand(AddressOf CopyClient, AddressOf CanExecute)
            End If
            Return _CopyClientCommand
        End Get
    End Property

    ''' <summary>
    ''' Copies from the client panel according to CustomerRelayMode. IsClient takes the client's
    ''' customer, which the Customer setter copies. IsClientAccount loads the customer found by the
    ''' client's AccountId. None does nothing. An empty source leaves this panel as it is, and
    ''' because Exit Sub runs inside Try, Finally still restores the cursor.
    ''' </summary>
    Private Sub CopyClient()
        If ClientViewModel Is Nothing Then Exit Sub
        Mouse.OverrideCursor = Cursors.Wait
        Try
            Select Case CustomerRelayMode
                Case CustomerRelayMode.IsClient
                    If ClientViewModel.Customer.IsEmpty Then Exit Sub
                    Me.Customer = ClientViewModel.Customer
                Case CustomerRelayMode.IsClientAccount
                    Dim c As dss.Business.Customer = dss.Business.Customer.Create(ClientViewModel.Customer.AccountId)
                    If c.IsEmpty Then Exit Sub
                    Me.Customer = c
            End Select
        Finally
            Mouse.OverrideCursor = Nothing
        End Try
    End Sub

#End Region

#Region "CopyToOrderNoteCommand 作業連絡表にコピーコマンド"

    Private _CopyToOrderNoteCommand As ViewModelCommand

    Public ReadOnly Property CopyToOrderNoteCommand As ViewModelCommand
        Get
            If _CopyToOrderNoteCommand Is Nothing Then
                _CopyToOrderNoteCommand = New ViewModelCommand(AddressOf CopyToOrderNote, AddressOf CanExecute)
            End If
            Return _CopyToOrderNoteCommand
        End Get
    End Property

    ''' <summary>
    ''' Copies the customer's note text into ToOrderNote for the owner to pick up.
    ''' </summary>
    Private Sub CopyToOrderNote()
        Me.ToOrderNote = Me.Note
    End Sub

#End Region

#Region "EditCommand 顧客編集コマンド"

    Private _EditCommand As ViewModelCommand

    Public ReadOnly Property EditCommand As ViewModelCommand
        Get
            If _EditCommand Is Nothing Then
                _EditCommand = New ViewModelCommand(AddressOf Edit, AddressOf CanEdit)
            End If
            Return _EditCommand
        End Get
    End Property

    ''' <summary>
    ''' Depends only on the customer having an Id, not on IsReadOnly. The Customer setter refreshes
    ''' it after each assignment.
    ''' </summary>
    Private Function CanEdit() As Boolean
        Return Me.CustomerId <> 0
    End Function

    Private Sub Edit()
        Const caption As String = "顧客編集"
        Const message As String =
            "この機能を使って顧客を編集した場合、表示中の同じ顧客に変更が反映されます。" & vbCrLf &
            vbCrLf &
            "たとえば荷受先・請求先で同じ顧客が設定されている場合、" & vbCrLf &
            "荷受先を変更すると、ただちに請求先の内容が変わります。" & vbCrLf &
            "請求先が独自に編集されている場合、更新内容で上書きされます。"
        ' SHMessageBoxCheck shows a message box that the user can choose never to see again. The
        ' last argument names the stored value that remembers that choice.
        NativeMethods.SHMessageBoxCheck(
            WindowHelper.GetCurrentWindowHandle(),
            message,
            caption,
            0,
            0,
            "Belmeren.Mivetia.Order.CustomerViewModel.Edit")
        ' Since CanEdit requires an Id, the form normally gets a customer freshly loaded by Id. It
        ' therefore works on the stored record, not on this panel's unsaved edits.
        Dim cu As dss.Business.Customer
        If Me.CustomerId = 0 Then
            cu = New dss.Business.Customer
            Me.Customer.CopyTo(cu)
        Else
            cu = dss.Business.Customer.Create(Me.CustomerId)
        End If

        Using w As New CustomerEditForm(cu) With {
                .IsCloseAfterUpdate = True,
                .IsDisableDelete = True
        }
            w.OperatorInfo = Me.OperatorInfo
            If w.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' After OK the record is reloaded by the Id of the saved record, so edits made in
                ' this panel and not yet saved are replaced by the stored data.
                Me.Customer = dss.Business.Customer.Create(cu.Id)
                ' Set to True after a saved edit and never set back to False here, so later edits
                ' raise no further notification.
                IsAfterEdit = True
            End If
        End Using
    End Sub

    Private _IsAfterEdit As Boolean

    Public Property IsAfterEdit As Boolean
        <DebuggerNonUserCode()> Get
            Return _IsAfterEdit
        End Get
        Set(ByVal value As Boolean)
            If _IsAfterEdit <> value Then
                _IsAfterEdit = value
                Me.RaisePropertyChanged("IsAfterEdit")
            End If
        End Set
    End Property

#End Region

#Region "JustifyAddressCommand 住所を正す"

    Private _JustifyAddressCommand As ViewModelCommand

    Public ReadOnly Property JustifyAddressCommand As ViewModelCommand
        Get
            If _JustifyAddressCommand Is Nothing Then
                _JustifyAddressCommand = New ViewModelCommand(AddressOf JustifyAddress,
                                                              AddressOf CanExecute)
            End If
            Return _JustifyAddressCommand
        End Get
    End Property

    ''' <summary>
    ''' Checks the address against the address validator. Nothing happens when the validator is
    ''' bypassed by setting or the address is empty.
    ''' </summary>
    Private Sub JustifyAddress()
        If SystemInfo.ThroughAddressValidator Then Return
        If String.IsNullOrEmpty(Me.Address) Then Return

        Mouse.OverrideCursor = Cursors.Wait
        Try
            Using av As New AddressValidator(Me.OperatorInfo)
                Dim appropriate As String = ""
                ' On success the address becomes the justified text with the prefecture name
                ' removed. This happens only when a prefecture name is present; otherwise Address
                ' is left unchanged.
                If av.Validate(PrefectureName & Address) Then
                    appropriate = av.JustifyAddress
                    If Not String.IsNullOrEmpty(PrefectureName) Then
                        Address = appropriate.Replace(PrefectureName, "")
                    End If
                Else
                    ' A temporary top-most window owns the message box so that the box appears
                    ' above other windows. The window is closed once the box is dismissed.
                    Dim owner As New Window With {.Topmost = True}
                    MessageBox.Show(owner,
                                    "指定された住所は、地図サーバーに登録されておりません。確認してください。",
                                    "住所確認",
                                    MessageBoxButton.OK,
                                    MessageBoxImage.Exclamation)
                    owner.Close()
                    ' The unknown address is moved to the front of the house number before Address
                    ' is cleared; doing it the other way round would lose it. Example: Address "A"
                    ' and SubAddress "1-2" become SubAddress "A1-2" and Address "".
                    Me.SubAddress = (Address & SubAddress).Trim
                    Me.Address = ""
                End If
            End Using
        Finally
            Mouse.OverrideCursor = Nothing
        End Try
    End Sub

#End Region

#Region "SearchCommand 検索コマンド"

    Private _SearchCommand As RelayCommand

    ''' <summary>
    ''' Its execute action is supplied from outside. UpdateCommands replaces the command instead of
    ''' changing it, and this setter raises no notification.
    ''' </summary>
    Public Property SearchCommand As RelayCommand
        Get
            Return _SearchCommand
        End Get
        Set(ByVal value As RelayCommand)
            _SearchCommand = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Returns a new Customer built from the current one and stamped with the role and order
    ''' number, so the caller gets an instance separate from the panel's own.
    ''' </summary>
    Public Function GetCustomer() As dss.Business.Customer
        Dim cu As New dss.Business.Customer(Me.Customer) With {
                .CustomerType = Me.CustomerType
        }
        cu.SetOrderNo(Me.CustomerType)
        Return cu
    End Function

    Private Sub InitializeCommands()
        ' Created with no execute action; any action must be assigned by the owner through the
        ' SearchCommand property.
        SearchCommand = New RelayCommand(Nothing, AddressOf CanExecute)
    End Sub

    ''' <summary>
    ''' Refreshes CanExecute on every command. Does nothing without SystemInfo, which matches the
    ''' constructor only building SearchCommand when SystemInfo exists.
    ''' </summary>
    Private Sub UpdateCommands()
        If Not SystemInfo.HasInstance Then Return
        AddressSearchCommand.RaiseCanExecuteChanged()
        ClearCommand.RaiseCanExecuteChanged()
        CopyClientCommand.RaiseCanExecuteChanged()
        CopyToOrderNoteCommand.RaiseCanExecuteChanged()
        EditCommand.RaiseCanExecuteChanged()
        JustifyAddressCommand.RaiseCanExecuteChanged()
        ' The search command is rebuilt around its existing ExecuteAction, so the assigned action
        ' survives while CanExecute is bound again.
        SearchCommand = New RelayCommand(SearchCommand.ExecuteAction, AddressOf CanExecute)
    End Sub

#End Region

#Region "メソッド"

#Region "SetIsPropertyChanged 変更プロパティ判定"
    ''' <summary>
    ''' 変更プロパティ判定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetIsPropertyChanged()
        ' Compares the panel against the stored record for a saved customer; an unsaved customer
        ' leaves the flag as it was. The flag is cleared and then set again if any of seven fields
        ' differ, using a fresh Customer.Create for each call. Example: stored Address "A" and
        ' typed "B" gives True, and typing "A" again gives False.
        If Me.Customer Is Nothing OrElse Me.CustomerId = 0 Then Exit Sub
        Me.IsPropertyChanged = False
        Dim c As dss.Business.Customer = dss.Business.Customer.Create(Me.CustomerId)
        If Not (Me.Customer.PrefectureName = c.PrefectureName) _
                OrElse Not (Me.Customer.Address = c.Address) _
                OrElse Not (Me.Customer.SubAddress = c.SubAddress) _
                OrElse Not (Me.Customer.Name = c.Name) _
                OrElse Not (Me.Customer.Kana = c.Kana) _
                OrElse Not (Me.Customer.Branch = c.Branch) _
                OrElse Not (Me.Customer.Post = c.Post) Then
            Me.IsPropertyChanged = True
        End If
    End Sub
#End Region

#Region "SetPackings パッケージリスト設定"
    ''' <summary>
    ''' パッケージリスト設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetPackings()
        ' Only when packing and weight are in use. A blank Packing is put at index 0 as the "no
        ' packing" choice, so Any is always True here. The customer's PackingId is set to the Id
        ' of that blank entry.
        If Me.UsePackingAndWeight Then
            Dim col As ObservableCollection(Of Packing) = Common.Packings.Create()
            col.Insert(0, New Packing)
            Me.Packings = col
            If Me.Customer IsNot Nothing AndAlso Me.Packings.Any Then
                Me.Customer.PackingId = Me.Packings.First.Id
            End If
        End If
    End Sub
#End Region

#Region "ValidateInput 入力検証"
    ''' <summary>
    ''' 入力検証
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ValidateInput() As Boolean
        ' Validates the customer as returned by the getter, which is stamped with the role, using
        ' the current EditType. Focus flags are set only on failure, one per empty field the
        ' validator reports. ErrorMessage is replaced with the validator's message on success as
        ' well as on failure.
        Dim cv As New CustomerValidator(Me.Customer) With {.EditType = Me.EditType}
        Dim result As Boolean = cv.Validate
        If Not result Then
            Me.IsFocusKana = cv.EmptyKana
            Me.IsFocusName = cv.EmptyName
            Me.IsFocusAddress = cv.EmptyAddress
            Me.IsFocusTelephone = cv.EmptyTelephon
        End If
        Me.ErrorMessage = cv.ErrorMessage
        Return result
    End Function
#End Region

#End Region

End Class
