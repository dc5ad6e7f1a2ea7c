' Holds one option line for a vehicle as a serializable, bindable object: the owning VehicleId, an
' OptionId, a sort OrderNo, a Summary text, an Apply flag and a screen IsChecked flag. Each setter
' raises PropertyChanged with the property's name only when the new value differs from the stored
' one. Equals compares all six properties, so two options are equal only if their flags match too.
Imports Livet

<Serializable()> _
Public NotInheritable Class VehicleOption
    Inherits NotificationObject
    Implements IEquatable(Of VehicleOption)

#Region " Private Fields "

    Private _Apply As Boolean
    Private _IsChecked As Boolean
    Private _OptionId As Integer
    Private _OrderNo As Integer
    ''' <summary>
    ''' Starts as Nothing; it is the only reference-typed field here, so it is the only one whose
    ''' comparisons must cope with Nothing.
    ''' </summary>
    Private _Summary As String
    Private _VehicleId As Integer

#End Region 'Private Fields

#Region " Properties "

    Public Property Apply() As Boolean
        <Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _Apply
        End Get
        Set(ByVal value As Boolean)
            If _Apply <> value Then
                _Apply = value
                RaisePropertyChanged("Apply")
            End If
        End Set
    End Property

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

    Public Property OptionId() As Integer
        <Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _OptionId
        End Get
        Set(ByVal value As Integer)
            If _OptionId <> value Then
                _OptionId = value
                RaisePropertyChanged("OptionId")
            End If
        End Set
    End Property

    Public Property OrderNo() As Integer
        <Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _OrderNo
        End Get
        Set(ByVal value As Integer)
            If _OrderNo <> value Then
                _OrderNo = value
                RaisePropertyChanged("OrderNo")
            End If
        End Set
    End Property

    Public Property Summary() As String
        <Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _Summary
        End Get
        Set(ByVal value As String)
            ' Object.Equals handles Nothing on either side and treats Nothing and "" as different.
            ' The setter therefore announces that change, while Equals below, using VB's string =,
            ' sees the two as the same.
            If Not Object.Equals(_Summary, value) Then
                _Summary = value
                RaisePropertyChanged("Summary")
            End If
        End Set
    End Property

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
    ''' Nothing is never equal. Summary is compared with VB's string =, which treats Nothing as "".
    ''' </summary>
    Public Overloads Function Equals(ByVal other As VehicleOption) As Boolean Implements IEquatable(Of VehicleOption).Equals
        ' Apply and IsChecked are both compared, so toggling either flag makes an otherwise
        ' identical option unequal. The chain stops at the first mismatch, and the leading Nothing
        ' test guards every later read of other.
        Return other IsNot Nothing AndAlso Me.Apply = other.Apply AndAlso _
        Me.IsChecked = other.IsChecked AndAlso _
        Me.OptionId = other.OptionId AndAlso _
        Me.OrderNo = other.OrderNo AndAlso _
        Me.Summary = other.Summary AndAlso _
        Me.VehicleId = other.VehicleId
    End Function

#End Region 'Methods

End Class
