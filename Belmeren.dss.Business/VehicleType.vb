''' <summary>
''' Holds one vehicle type: its name, numeric ID and sort order, plus a checked flag for selection.
''' Each setter stores and announces a value through the NotificationObject base only when the value
''' actually changes, so bound views refresh just on real edits. Equality compares all four values,
''' so two otherwise identical types differ when only one is checked. The class is marked
''' serializable.
''' </summary>
<Serializable()> _
Public NotInheritable Class VehicleType
    Inherits Livet.NotificationObject
    Implements IEquatable(Of VehicleType)

#Region "設定"
    Private _IsChecked As Boolean
    Public Property IsChecked() As Boolean
        Get
            Return _IsChecked
        End Get
        Set(value As Boolean)
            ' Only a real change is stored and announced, so assigning the current value again
            ' raises no notification; the other setters follow the same pattern.
            If _IsChecked <> value Then
                _IsChecked = value
                RaisePropertyChanged("IsChecked")
            End If
        End Set
    End Property

#End Region

#Region "車種マスタ.*"
    ''' <summary>
    ''' 車種マスタ
    ''' </summary>
    Public ReadOnly Property IsEmpty As Boolean
        Get
            ' OrderNo and IsChecked are ignored here: Name "" with TypeId 0 and OrderNo 5 still
            ' counts as empty, while Name "A" with TypeId 0 does not.
            Return String.IsNullOrEmpty(Name) AndAlso TypeId = 0
        End Get
    End Property
    ''' <summary>
    ''' 並び順
    ''' </summary>
    Private _OrderNo As Integer
    Public Property OrderNo() As Integer
        Get
            Return _OrderNo
        End Get
        Set(ByVal value As Integer)
            If _OrderNo <> value Then
                _OrderNo = value
                Me.RaisePropertyChanged("OrderNo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 車種名
    ''' </summary>
    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            ' Object.Equals tells Nothing from "", so changing Name from Nothing to "" raises a
            ' notification even though Equals treats the two names as equal.
            If Not Object.Equals(_Name, value) Then
                _Name = value
                Me.RaisePropertyChanged("Name")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 車種ID
    ''' </summary>
    Private _TypeId As Integer
    Public Property TypeId() As Integer
        Get
            Return _TypeId
        End Get
        Set(ByVal value As Integer)
            If _TypeId <> value Then
                _TypeId = value
                Me.RaisePropertyChanged("TypeId")
            End If
        End Set
    End Property
#End Region

#Region "IEquatable(Of VehicleType)の実装"
    Public Overloads Function Equals(other As Belmeren.dss.Business.VehicleType) As Boolean Implements System.IEquatable(Of Belmeren.dss.Business.VehicleType).Equals
        ' Check state and order count too, so two copies of one type differ once checked
        ' differently. VB string "=" treats Nothing and "" as equal. Nothing is never equal.
        Return other IsNot Nothing AndAlso IsChecked = other.IsChecked AndAlso
            Name = other.Name AndAlso
            OrderNo = other.OrderNo AndAlso
            TypeId = other.TypeId
    End Function
#End Region
End Class
