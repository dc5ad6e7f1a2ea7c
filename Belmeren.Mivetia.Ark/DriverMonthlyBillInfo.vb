''' <summary>
''' Holds the account and driver header values for a monthly driver bill as properties that raise
''' PropertyChanged when set to a different value. Each setter returns early on equal input,
''' comparing strings with Object.Equals so that Nothing is handled, and comparing Date and Decimal
''' values with =. The period start is held as a String while the period end is a Date, so the two
''' are compared and formatted differently, and any conversion is left to whoever fills or reads
''' them. Nothing in the class loads or computes these values.
''' </summary>
Public NotInheritable Class DriverMonthlyBillInfo
    Inherits Livet.NotificationObject

    Private _AccountAddress As String
    Public Property AccountAddress As String
        <DebuggerNonUserCode()> Get
            Return _AccountAddress
        End Get
        Set(value As String)
            If Object.Equals(_AccountAddress, value) Then Return
            _AccountAddress = value
            RaisePropertyChanged("AccountAddress")
        End Set
    End Property

    Private _AccountDate As Date
    Public Property AccountDate As Date
        <DebuggerNonUserCode()> Get
            Return _AccountDate
        End Get
        Set(value As Date)
            If _AccountDate = value Then Return
            _AccountDate = value
            RaisePropertyChanged("AccountDate")
        End Set
    End Property

    Private _AccountName As String
    Public Property AccountName As String
        <DebuggerNonUserCode()> Get
            Return _AccountName
        End Get
        Set(value As String)
            If Object.Equals(_AccountName, value) Then Return
            _AccountName = value
            RaisePropertyChanged("AccountName")
        End Set
    End Property

    Private _AccountZipcode As String
    Public Property AccountZipcode As String
        <DebuggerNonUserCode()> Get
            Return _AccountZipcode
        End Get
        Set(value As String)
            If Object.Equals(_AccountZipcode, value) Then Return
            _AccountZipcode = value
            RaisePropertyChanged("AccountZipcode")
        End Set
    End Property

    Private _BeginDate As String
    Public Property BeginDate As String
        <DebuggerNonUserCode()> Get
            Return _BeginDate
        End Get
        Set(value As String)
            If Object.Equals(_BeginDate, value) Then Return
            _BeginDate = value
            RaisePropertyChanged("BeginDate")
        End Set
    End Property

    Private _DriverCode As String
    Public Property DriverCode As String
        <DebuggerNonUserCode()> Get
            Return _DriverCode
        End Get
        Set(value As String)
            If Object.Equals(_DriverCode, value) Then Return
            _DriverCode = value
            RaisePropertyChanged("DriverCode")
        End Set
    End Property

    Private _DriverName As String
    Public Property DriverName As String
        <DebuggerNonUserCode()> Get
            Return _DriverName
        End Get
        Set(value As String)
            If Object.Equals(_DriverName, value) Then Return
            _DriverName = value
            RaisePropertyChanged("DriverName")
        End Set
    End Property

    Private _DriverTelephone As String
    Public Property DriverTelephone As String
        <DebuggerNonUserCode()> Get
            Return _DriverTelephone
        End Get
        Set(value As String)
            If Object.Equals(_DriverTelephone, value) Then Return
            _DriverTelephone = value
            RaisePropertyChanged("DriverTelephone")
        End Set
    End Property

    Private _DriverRate As Decimal
    Public Property DriverRate As Decimal
        <DebuggerNonUserCode()> Get
            Return _DriverRate
        End Get
        Set(value As Decimal)
            If _DriverRate = value Then Return
            _DriverRate = value
            RaisePropertyChanged("DriverRate")
        End Set
    End Property

    Private _EndDate As Date
    Public Property EndDate As Date
        <DebuggerNonUserCode()> Get
            Return _EndDate
        End Get
        Set(value As Date)
            If _EndDate = value Then Return
            _EndDate = value
            RaisePropertyChanged("EndDate")
        End Set
    End Property
End Class
