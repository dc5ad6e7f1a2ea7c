''' <summary>
''' Holds one driver allowance row as a bindable object. Each setter stores the new value and raises
''' PropertyChanged through Livet's NotificationObject, but returns early when the value is
''' unchanged, so bound views are told only about real changes. Integer, Boolean, Decimal and most
''' enum setters compare with =, while AllowanceName, CalculateSubjectType and SubjectPercent use
''' Equals. For AllowanceName this means Nothing and an empty string count as different values and
''' do notify. Notification names are string literals, so renaming a property without changing its
''' string stops bound views from updating.
''' </summary>
Public Class DriverAllowance
    Inherits Livet.NotificationObject

    Private _AllowanceId As Integer
    ''' <summary>手当ID</summary>
    Public Property AllowanceId() As Integer
        Get
            Return _AllowanceId
        End Get
        Set(ByVal value As Integer)
            If _AllowanceId = value Then Return
            _AllowanceId = value
            RaisePropertyChanged("AllowanceId")
        End Set
    End Property

    Private _AllowanceName As String
    ''' <summary>手当名称</summary>
    Public Property AllowanceName() As String
        Get
            Return _AllowanceName
        End Get
        Set(ByVal value As String)
            If Equals(_AllowanceName, value) Then Return
            _AllowanceName = value
            RaisePropertyChanged("AllowanceName")
        End Set
    End Property

    Private _AllowanceType As BillAllowanceType
    ''' <summary>手当区分</summary>
    Public Property AllowanceType() As BillAllowanceType
        Get
            Return _AllowanceType
        End Get
        Set(ByVal value As BillAllowanceType)
            If _AllowanceType = value Then Return
            _AllowanceType = value
            RaisePropertyChanged("AllowanceType")
        End Set
    End Property


    Private _CalculateSubjectType As CalculateSubjectType
    ''' <summary>計算対象</summary>
    Public Property CalculateSubjectType() As CalculateSubjectType
        Get
            Return _CalculateSubjectType
        End Get
        Set(ByVal value As CalculateSubjectType)
            If Equals(_CalculateSubjectType, value) Then Return
            _CalculateSubjectType = value
            RaisePropertyChanged("CalculateSubjectType")
        End Set
    End Property

    Private _DriverId As Integer
    ''' <summary>運転者ID</summary>
    Public Property DriverId() As Integer
        Get
            Return _DriverId
        End Get
        Set(ByVal value As Integer)
            If _DriverId = value Then Return
            _DriverId = value
            RaisePropertyChanged("DriverId")
        End Set
    End Property

    Private _IsTax As Boolean
    ''' <summary>税込区分(1:税込)</summary>
    Public Property IsTax() As Boolean
        Get
            Return _IsTax
        End Get
        Set(ByVal value As Boolean)
            If _IsTax = value Then Return
            _IsTax = value
            RaisePropertyChanged("IsTax")
        End Set
    End Property

    Private _Price As Decimal
    ''' <summary>単価</summary>
    Public Property Price() As Decimal
        Get
            Return _Price
        End Get
        Set(ByVal value As Decimal)
            If _Price = value Then Return
            _Price = value
            RaisePropertyChanged("Price")
        End Set
    End Property

    Private _SubjectPercent As Decimal
    ''' <summary>ペーパー分割</summary>
    Public Property SubjectPercent() As Decimal
        Get
            Return _SubjectPercent
        End Get
        Set(ByVal value As Decimal)
            If Equals(_SubjectPercent, value) Then Return
            _SubjectPercent = value
            RaisePropertyChanged("SubjectPercent")
        End Set
    End Property
End Class
