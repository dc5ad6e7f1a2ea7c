' Holds one row of a driver's daily bill as properties that raise PropertyChanged, so bound views
' refresh when a value changes. DriverDailyBills.CreateBill fills a new instance from a query row,
' and DriverDailyBills.Delete reads BillId from the instances in a collection to mark rows
' deleted. Every setter follows one pattern: it compares with the current value and returns
' without notifying when they are equal, otherwise it stores the value and raises the event named
' by a string literal. The class computes nothing itself; all amounts arrive as loaded or as set
' by callers.
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Business

''' <summary>
''' ドライバー日払い賃貸伝票のDTOデータを扱うクラスです
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class DriverDailyBill
    Inherits Livet.NotificationObject

    ''' <summary>
    ''' Holds the text read from account_code; Create orders its bill list by that column, so the
    ''' collection's order follows this value.
    ''' </summary>
    Private _AccountCode As String
    ''' <summary>
    ''' 日付+利用者コード+番号で構成される一意なキー+枝番
    ''' </summary>
    Public Property AccountCode As String
        <DebuggerNonUserCode()> Get
            Return _AccountCode
        End Get
        Set(value As String)
            ' Object.Equals is used rather than = because either side may be Nothing; Nothing over
            ' Nothing returns early with no event, and the check is exact, case-sensitive string
            ' equality, so changing "a" to "A" does raise PropertyChanged.
            If Object.Equals(_AccountCode, value) Then Return
            _AccountCode = value
            ' The string passed must match the property name exactly, since bound views look the
            ' property up by it; a rename that skips this literal leaves bindings stale.
            RaisePropertyChanged("AccountCode")
        End Set
    End Property

    Private _AccountDate As Date
    ''' <summary>
    ''' 計上日
    ''' </summary>
    Public Property AccountDate As Date
        <DebuggerNonUserCode()> Get
            Return _AccountDate
        End Get
        Set(value As Date)
            ' Date equality compares the full date and time, so a value on the same day with a
            ' different time of day counts as a change and raises the event.
            If _AccountDate = value Then Return
            _AccountDate = value
            RaisePropertyChanged("AccountDate")
        End Set
    End Property

    ''' <summary>
    ''' Row id from d_seikyuu_driver_daily.id; DriverDailyBills.Delete builds its id list from this
    ''' property, so it must stay the id loaded for this row.
    ''' </summary>
    Private _BillId As Integer
    Public Property BillId As Integer
        <DebuggerNonUserCode()> Get
            Return _BillId
        End Get
        Set(value As Integer)
            If _BillId = value Then Return
            _BillId = value
            RaisePropertyChanged("BillId")
        End Set
    End Property

    ''' <summary>
    ''' Refers to m_rider.id through the join in Create, and DriverName is read from rider_mei in
    ''' the same row.
    ''' </summary>
    Private _DriverId As Integer
    Public Property DriverId As Integer
        <DebuggerNonUserCode()> Get
            Return _DriverId
        End Get
        Set(value As Integer)
            If _DriverId = value Then Return
            _DriverId = value
            RaisePropertyChanged("DriverId")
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

    ''' <summary>
    ''' Neither read from nor written to the database by DriverDailyBills; every new instance starts
    ''' at False.
    ''' </summary>
    Private _IsChecked As Boolean
    Public Property IsChecked As Boolean
        <DebuggerNonUserCode()> Get
            Return _IsChecked
        End Get
        Set(value As Boolean)
            If _IsChecked = value Then Return
            _IsChecked = value
            RaisePropertyChanged("IsChecked")
        End Set
    End Property

    Private _Note As String
    Public Property Note As String
        <DebuggerNonUserCode()> Get
            Return _Note
        End Get
        Set(value As String)
            If Object.Equals(_Note, value) Then Return
            _Note = value
            RaisePropertyChanged("Note")
        End Set
    End Property

    Private _Rate As Decimal
    ''' <summary>
    ''' 単価
    ''' </summary>
    Public Property Rate As Decimal
        <DebuggerNonUserCode()> Get
            Return _Rate
        End Get
        Set(value As Decimal)
            If _Rate = value Then Return
            _Rate = value
            RaisePropertyChanged("Rate")
        End Set
    End Property

    Private _AdvanceTollway As Decimal
    ''' <summary>
    ''' 高速代(仮払い)
    ''' </summary>
    Public Property AdvanceTollway As Decimal
        <DebuggerNonUserCode()> Get
            Return _AdvanceTollway
        End Get
        Set(value As Decimal)
            If _AdvanceTollway = value Then Return
            _AdvanceTollway = value
            RaisePropertyChanged("AdvanceTollway")
        End Set
    End Property

    ''' <summary>
    ''' Held as a Decimal amount loaded from the agreed column, not as a Boolean.
    ''' </summary>
    Private _Agreed As Decimal
    ''' <summary>
    ''' 締め済み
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

    Private _Base As Decimal
    Public Property Base As Decimal
        <DebuggerNonUserCode()> Get
            Return _Base
        End Get
        Set(value As Decimal)
            If _Base = value Then Return
            _Base = value
            RaisePropertyChanged("Base")
        End Set
    End Property

    Private _DailyWages As Decimal
    ''' <summary>
    ''' 日払い(給与計算用)
    ''' </summary>
    Public Property DailyWages As Decimal
        <DebuggerNonUserCode()> Get
            Return _DailyWages
        End Get
        Set(value As Decimal)
            If _DailyWages = value Then Return
            _DailyWages = value
            RaisePropertyChanged("DailyWages")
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
    ''' Kept apart from OrderTollway and AdvanceTollway; the three are loaded from separate columns
    ''' and nothing here reconciles them.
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

    Private _Sales As Decimal
    ''' <summary>
    ''' 通常売上
    ''' </summary>
    Public Property Sales As Decimal
        <DebuggerNonUserCode()> Get
            Return _Sales
        End Get
        Set(value As Decimal)
            If _Sales = value Then Return
            _Sales = value
            RaisePropertyChanged("Sales")
        End Set
    End Property

    Private _Tax As Decimal
    ''' <summary>
    ''' 消費税
    ''' </summary>
    Public Property Tax As Decimal
        <DebuggerNonUserCode()> Get
            Return _Tax
        End Get
        Set(value As Decimal)
            If _Tax = value Then Return
            _Tax = value
            RaisePropertyChanged("Tax")
        End Set
    End Property

    ''' <summary>
    ''' When filled by DriverDailyBills.Create this already includes Extra1 to Extra4, because the
    ''' query adds them to the stored total; e.g. a stored total of 10000 with extras 500, 0, 0 and
    ''' 200 arrives as 10700, so adding the extras again counts them twice.
    ''' </summary>
    Private _Total As Decimal
    ''' <summary>
    ''' 合計
    ''' </summary>
    Public Property Total As Decimal
        <DebuggerNonUserCode()> Get
            Return _Total
        End Get
        Set(value As Decimal)
            ' Decimal equality compares numeric value, so 1.0 replacing 1.00 counts as no change
            ' and raises nothing; the same holds for every Decimal property here.
            If _Total = value Then Return
            _Total = value
            RaisePropertyChanged("Total")
        End Set
    End Property
End Class
