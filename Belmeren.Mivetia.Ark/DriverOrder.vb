' Holds the order-level amounts and details behind a driver daily bill as properties that raise
' PropertyChanged when set to a different value. Strings and Number are compared with
' Object.Equals and other values with =, and an equal value returns without notifying. PriceOther,
' PriceStorage and PriceWait are exposed as Decimal? but backed by plain Decimal fields, so
' Nothing written to them is kept as 0. The class has no methods; it only stores values that
' callers load and read.
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Belmeren.dss.Business.ComboBoxItems
Imports Belmeren.Tools
Imports Belmeren.Tools.Presentation

''' <summary>
''' ドライバー日払い賃貸伝票のオーダー関連の情報を保持するクラスです
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class DriverOrder
    Inherits Livet.NotificationObject

    ''' <summary>
    ''' Nothing and "" are different values for the equality check, so switching between them raises
    ''' PropertyChanged.
    ''' </summary>
    Private _ClientName As String
    Public Property ClientName As String
        <DebuggerNonUserCode()> Get
            Return _ClientName
        End Get
        Set(value As String)
            If Object.Equals(_ClientName, value) Then Return
            _ClientName = value
            RaisePropertyChanged("ClientName")
        End Set
    End Property

    ''' <summary>
    ''' Held as a whole Integer, so fractional distances cannot be stored here.
    ''' </summary>
    Private _Distance As Integer
    Public Property Distance As Integer
        <DebuggerNonUserCode()> Get
            Return _Distance
        End Get
        Set(value As Integer)
            If _Distance = value Then Return
            _Distance = value
            RaisePropertyChanged("Distance")
        End Set
    End Property

    Private _Number As Integer
    ''' <summary>
    ''' 実運行No
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Number As Integer
        <DebuggerNonUserCode()> Get
            Return _Number
        End Get
        Set(value As Integer)
            ' Object.Equals on two Integers boxes them and compares their values, giving the same
            ' result as the = used elsewhere.
            If Object.Equals(_Number, value) Then Return
            _Number = value
            RaisePropertyChanged("Number")
        End Set
    End Property

    Private _OrderCode As String
    Public Property OrderCode As String
        <DebuggerNonUserCode()> Get
            Return _OrderCode
        End Get
        Set(value As String)
            If Object.Equals(_OrderCode, value) Then Return
            _OrderCode = value
            RaisePropertyChanged("OrderCode")
        End Set
    End Property

    Private _PaymentWay As String
    Public Property PaymentWay As String
        <DebuggerNonUserCode()> Get
            Return _PaymentWay
        End Get
        Set(value As String)
            If Object.Equals(_PaymentWay, value) Then Return
            _PaymentWay = value
            RaisePropertyChanged("PaymentWay")
        End Set
    End Property

    ''' <summary>
    ''' PriceBase through PriceWait are independent inputs; no property here sums them, so any total
    ''' must be computed by the code that reads them.
    ''' </summary>
    Private _PriceBase As Decimal
    Public Property PriceBase As Decimal
        <DebuggerNonUserCode()> Get
            Return _PriceBase
        End Get
        Set(value As Decimal)
            If _PriceBase = value Then Return
            _PriceBase = value
            RaisePropertyChanged("PriceBase")
        End Set
    End Property

    Private _PriceCancel As Decimal
    Public Property PriceCancel As Decimal
        <DebuggerNonUserCode()> Get
            Return _PriceCancel
        End Get
        Set(value As Decimal)
            If _PriceCancel = value Then Return
            _PriceCancel = value
            RaisePropertyChanged("PriceCancel")
        End Set
    End Property

    Private _PriceExtra As Decimal
    Public Property PriceExtra As Decimal
        <DebuggerNonUserCode()> Get
            Return _PriceExtra
        End Get
        Set(value As Decimal)
            If _PriceExtra = value Then Return
            _PriceExtra = value
            RaisePropertyChanged("PriceExtra")
        End Set
    End Property

    ''' <summary>
    ''' The backing field is a plain Decimal initialised to 0, so the Decimal? getter never returns
    ''' Nothing even though the property type allows it.
    ''' </summary>
    Private _PriceOther As Decimal = 0
    Public Property PriceOther As Decimal?
        <DebuggerNonUserCode()> Get
            Return _PriceOther
        End Get
        Set(value As Decimal?)
            ' Comparing a Decimal with a Nothing Decimal? yields Nothing, which If treats as
            ' False; setting Nothing therefore always stores 0 and raises PropertyChanged, even
            ' when the field is already 0.
            If _PriceOther = value Then Return
            ' If(value, 0D) turns Nothing into 0, so clearing the value reads back as 0.
            _PriceOther = If(value, 0D)
            RaisePropertyChanged("PriceOther")
        End Set
    End Property

    Private _PriceSales As Decimal
    Public Property PriceSales As Decimal
        <DebuggerNonUserCode()> Get
            Return _PriceSales
        End Get
        Set(value As Decimal)
            If _PriceSales = value Then Return
            _PriceSales = value
            RaisePropertyChanged("PriceSales")
        End Set
    End Property

    Private _PriceStopAt As Decimal
    Public Property PriceStopAt As Decimal
        <DebuggerNonUserCode()> Get
            Return _PriceStopAt
        End Get
        Set(value As Decimal)
            If _PriceStopAt = value Then Return
            _PriceStopAt = value
            RaisePropertyChanged("PriceStopAt")
        End Set
    End Property

    Private _PriceStorage As Decimal = 0
    Public Property PriceStorage As Decimal?
        <DebuggerNonUserCode()> Get
            Return _PriceStorage
        End Get
        Set(value As Decimal?)
            ' Same Nothing handling as PriceOther: a Nothing value is stored as 0 and always
            ' notifies.
            If _PriceStorage = value Then Return
            _PriceStorage = If(value, 0D)
            RaisePropertyChanged("PriceStorage")
        End Set
    End Property

    Private _PriceWait As Decimal = 0
    Public Property PriceWait As Decimal?
        <DebuggerNonUserCode()> Get
            Return _PriceWait
        End Get
        Set(value As Decimal?)
            ' Same handling again; e.g. setting 500 and then Nothing leaves PriceWait reading 0
            ' and raises two change events.
            If _PriceWait = value Then Return
            _PriceWait = If(value, 0D)
            RaisePropertyChanged("PriceWait")
        End Set
    End Property

    Private _Advance As Decimal
    ''' <summary>
    ''' 仮払い
    ''' </summary>
    Public Property Advance As Decimal
        <DebuggerNonUserCode()> Get
            Return _Advance
        End Get
        Set(value As Decimal)
            If _Advance = value Then Return
            _Advance = value
            RaisePropertyChanged("Advance")
        End Set
    End Property

    ''' <summary>
    ''' A Decimal amount, like Agreed on DriverDailyBill.
    ''' </summary>
    Private _Agreed As Decimal
    ''' <summary>
    ''' 承認済み
    ''' </summary>
    Public Property Agreed As Decimal
        <DebuggerNonUserCode()> Get
            Return _Agreed
        End Get
        Set(value As Decimal)
            If _Agreed = value Then Return
            _Agreed = value
            RaisePropertyChanged("Agreed")
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly as given; no sign or range is enforced, so a positive or a negative value is
    ''' kept unchanged.
    ''' </summary>
    Private _Discount As Decimal
    ''' <summary>
    ''' 値引き
    ''' </summary>
    Public Property Discount As Decimal
        <DebuggerNonUserCode()> Get
            Return _Discount
        End Get
        Set(value As Decimal)
            If _Discount = value Then Return
            _Discount = value
            RaisePropertyChanged("Discount")
        End Set
    End Property

    Private _Extra1 As Decimal
    ''' <summary>
    ''' その他1
    ''' </summary>
    Public Property Extra1 As Decimal
        <DebuggerNonUserCode()> Get
            Return _Extra1
        End Get
        Set(value As Decimal)
            If _Extra1 = value Then Return
            _Extra1 = value
            RaisePropertyChanged("Extra1")
        End Set
    End Property

    Private _Extra2 As Decimal
    ''' <summary>
    ''' その他2
    ''' </summary>
    Public Property Extra2 As Decimal
        <DebuggerNonUserCode()> Get
            Return _Extra2
        End Get
        Set(value As Decimal)
            If _Extra2 = value Then Return
            _Extra2 = value
            RaisePropertyChanged("Extra2")
        End Set
    End Property

    Private _Extra3 As Decimal
    ''' <summary>
    ''' その他3
    ''' </summary>
    Public Property Extra3 As Decimal
        <DebuggerNonUserCode()> Get
            Return _Extra3
        End Get
        Set(value As Decimal)
            If _Extra3 = value Then Return
            _Extra3 = value
            RaisePropertyChanged("Extra3")
        End Set
    End Property

    Private _Extra4 As Decimal
    ''' <summary>
    ''' その他4
    ''' </summary>
    Public Property Extra4 As Decimal
        <DebuggerNonUserCode()> Get
            Return _Extra4
        End Get
        Set(value As Decimal)
            If _Extra4 = value Then Return
            _Extra4 = value
            RaisePropertyChanged("Extra4")
        End Set
    End Property

    ''' <summary>
    ''' Shares its name and note with DriverDailyBill.OrderTollway; nothing in this class copies
    ''' values between the two.
    ''' </summary>
    Private _OrderTollway As Decimal
    ''' <summary>
    ''' オーダー単位の合計高速代
    ''' </summary>
    Public Property OrderTollway As Decimal
        <DebuggerNonUserCode()> Get
            Return _OrderTollway
        End Get
        Set(value As Decimal)
            If _OrderTollway = value Then Return
            _OrderTollway = value
            RaisePropertyChanged("OrderTollway")
        End Set
    End Property

    ''' <summary>
    ''' Kept separate from OrderTollway and Advance; nothing in this class compares or combines
    ''' them.
    ''' </summary>
    Private _ReallyTollway As Decimal
    ''' <summary>
    ''' エキスプレスログから読み取った高速代の合計
    ''' </summary>
    Public Property ReallyTollway As Decimal
        <DebuggerNonUserCode()> Get
            Return _ReallyTollway
        End Get
        Set(value As Decimal)
            If _ReallyTollway = value Then Return
            _ReallyTollway = value
            RaisePropertyChanged("ReallyTollway")
        End Set
    End Property
End Class
