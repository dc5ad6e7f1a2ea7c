' Holds one vehicle enter-and-leave record: the vehicle and record ids, enter and leave dates,
' odometer reading, place, price, a free-text note and a checked flag. Each setter stores a value
' and raises PropertyChanged with the property's name only when the value differs from the field,
' so data-bound screens see one notification per real change. The class is marked serializable and
' implements typed equality across all nine properties.
Imports Livet
Imports Belmeren.Tools.Utilities

''' <summary>
''' 車両入出庫情報
''' </summary>
<Serializable()> _
Public NotInheritable Class VehicleHistory
    Inherits NotificationObject
    Implements System.IEquatable(Of VehicleHistory)

#Region " Private Fields "

    ''' <summary>
    ''' Both dates default to what ServerDate.Now() returns at construction. The two fields are set
    ''' by separate calls in declaration order, so EnterDate and LeaveDate of a new record need not
    ''' be identical.
    ''' </summary>
    Private _EnterDate As Date = ServerDate.Now()
    Private _HistoryId As Integer
    Private _IsChecked As Boolean
    Private _LeaveDate As Date = ServerDate.Now()
    ''' <summary>
    ''' Note and Place start as Nothing, not "", unlike VehicleGroup.Name, so readers must allow for
    ''' Nothing until they are set.
    ''' </summary>
    Private _Note As String
    ''' <summary>
    ''' Setters accept any Integer here, including zero and negatives, without range checks.
    ''' </summary>
    Private _Odometer As Integer
    Private _Place As String
    Private _Price As Decimal
    Private _VehicleId As Integer

#End Region 'Private Fields

#Region " Properties "

    ''' <summary>
    ''' EnterDateを取得または設定します。
    ''' </summary>
    Public Property EnterDate() As Date
        <Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _EnterDate
        End Get
        Set(ByVal value As Date)
            ' Date <> compares ticks only, so a value that differs just in DateTimeKind counts as
            ' unchanged and is neither stored nor announced.
            If _EnterDate <> value Then
                _EnterDate = value
                RaisePropertyChanged("EnterDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' HistoryIdを取得または設定します。
    ''' </summary>
    Public Property HistoryId() As Integer
        <Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _HistoryId
        End Get
        Set(ByVal value As Integer)
            If _HistoryId <> value Then
                _HistoryId = value
                RaisePropertyChanged("HistoryId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsCheckedを取得または設定します。
    ''' </summary>
    Public Property IsChecked() As Boolean
        <Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _IsChecked
        End Get
        Set(ByVal value As Boolean)
            If _IsChecked <> value Then
                _IsChecked = value
                RaisePropertyChanged("IsChecked")
            End If
        End Set
    End Property

    ''' <summary>
    ''' LeaveDateを取得または設定します。
    ''' </summary>
    Public Property LeaveDate() As Date
        <Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _LeaveDate
        End Get
        Set(ByVal value As Date)
            If _LeaveDate <> value Then
                _LeaveDate = value
                RaisePropertyChanged("LeaveDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Noteを取得または設定します。
    ''' </summary>
    Public Property Note() As String
        <Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _Note
        End Get
        Set(ByVal value As String)
            ' Object.Equals compares string contents and accepts Nothing on either side, so moving
            ' from Nothing to "" counts as a change and raises an event, even though Equals below
            ' treats the two as equal.
            If Not Object.Equals(_Note, value) Then
                _Note = value
                RaisePropertyChanged("Note")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Odometerを取得または設定します。
    ''' </summary>
    Public Property Odometer() As Integer
        <Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _Odometer
        End Get
        Set(ByVal value As Integer)
            If _Odometer <> value Then
                _Odometer = value
                RaisePropertyChanged("Odometer")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Placeを取得または設定します。
    ''' </summary>
    Public Property Place() As String
        <Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _Place
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_Place, value) Then
                _Place = value
                RaisePropertyChanged("Place")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Priceを取得または設定します。
    ''' </summary>
    Public Property Price() As Decimal
        <Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _Price
        End Get
        Set(ByVal value As Decimal)
            ' Decimal comparison ignores scale: setting 1.00 when Price holds 1.0 is seen as no
            ' change, so the stored value keeps its single decimal digit.
            If _Price <> value Then
                _Price = value
                RaisePropertyChanged("Price")
            End If
        End Set
    End Property

    ''' <summary>
    ''' VehicleIdを取得または設定します。
    ''' </summary>
    Public Property VehicleId() As Integer
        <Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _VehicleId
        End Get
        Set(ByVal value As Integer)
            If _VehicleId <> value Then
                _VehicleId = value
                RaisePropertyChanged("VehicleId")
            End If
        End Set
    End Property

#End Region 'Properties

#Region " Methods "

    ''' <summary>
    ''' Compares every property, including the screen flag IsChecked, so ticking a row makes it
    ''' unequal to an otherwise identical entry. Nothing is never equal. Note and Place use VB's
    ''' string =, where Nothing equals "".
    ''' </summary>
    Public Overloads Function Equals(ByVal other As VehicleHistory) As Boolean Implements IEquatable(Of VehicleHistory).Equals
        ' AndAlso stops at the first failing test, so the Nothing check shields every later read
        ' of other. Values are read through the property getters, not the backing fields.
        Return other IsNot Nothing AndAlso Me.EnterDate = other.EnterDate _
            AndAlso Me.HistoryId = other.HistoryId _
            AndAlso Me.IsChecked = other.IsChecked _
            AndAlso Me.LeaveDate = other.LeaveDate _
            AndAlso Me.Note = other.Note _
            AndAlso Me.Odometer = other.Odometer _
            AndAlso Me.Place = other.Place _
            AndAlso Me.Price = other.Price _
            AndAlso Me.VehicleId = other.VehicleId
    End Function

    Public Sub Regist()
        Throw New NotImplementedException("VehicleHistory.Regist が実装されていません。")
    End Sub

#End Region 'Methods
End Class
