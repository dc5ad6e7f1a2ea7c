' Holds a priced option entry (order, option, price type, tax type, unit, unit price, count) with
' change notification through Livet's NotificationObject. Every setter stores the value and raises
' PropertyChanged only when it differs from the current one. Count and UnitPrice are linked to
' Total, which is recomputed as their product whenever either changes. TaxTypeId drives the IsTax
' flag, which has no other public way to be set.
Imports Livet

''' <summary>
''' 実績金種
''' </summary>
''' <remarks></remarks>
Public Class PriceOption
    Inherits NotificationObject

    Private _Count As Integer
    Public Property Count() As Integer
        <DebuggerNonUserCode()>
        Get
            Return Me._Count
        End Get
        Set(ByVal Value As Integer)
            ' Only a real change triggers notification and a Total recompute, so assigning the
            ' same count leaves Total untouched, even if Total was assigned directly in between.
            If Me._Count <> Value Then
                Me._Count = Value
                Me.RaisePropertyChanged("Count")

                ' Total comes from the stored count and the current unit price: UnitPrice 120 and
                ' Count 3 give 360. Assigning through the Total property makes it raise its own
                ' notification.
                Total = UnitPrice * _Count
            End If

        End Set
    End Property

    Private _IsTax As Boolean
    Public Property IsTax() As Boolean
        <DebuggerNonUserCode()>
        Get
            Return Me._IsTax
        End Get
        Private Set(ByVal Value As Boolean)
            If Me._IsTax <> Value Then
                Me._IsTax = Value
                Me.RaisePropertyChanged("IsTax")
            End If

        End Set
    End Property

    Private _Name As String
    Public Property Name() As String
        <DebuggerNonUserCode()>
        Get
            Return Me._Name
        End Get
        Set(ByVal Value As String)
            ' Object.Equals compares the strings by value and accepts Nothing on either side, so
            ' assigning Nothing over Nothing raises no notification.
            If Not Object.Equals(Me._Name, Value) Then
                Me._Name = Value
                Me.RaisePropertyChanged("Name")
            End If
        End Set
    End Property

    Private _OptionId As Integer
    Public Property OptionId() As Integer
        <DebuggerNonUserCode()>
        Get
            Return Me._OptionId
        End Get
        Set(ByVal Value As Integer)
            If Me._OptionId <> Value Then
                Me._OptionId = Value
                Me.RaisePropertyChanged("OptionId")
            End If

        End Set
    End Property

    Private _OrderId As Integer
    Public Property OrderId() As Integer
        <DebuggerNonUserCode()>
        Get
            Return Me._OrderId
        End Get
        Set(ByVal Value As Integer)
            If Me._OrderId <> Value Then
                Me._OrderId = Value
                Me.RaisePropertyChanged("OrderId")
            End If

        End Set
    End Property

    Private _PriceTypeId As Integer
    Public Property PriceTypeId() As Integer
        <DebuggerNonUserCode()>
        Get
            Return Me._PriceTypeId
        End Get
        Set(ByVal Value As Integer)
            If Me._PriceTypeId <> Value Then
                Me._PriceTypeId = Value
                Me.RaisePropertyChanged("PriceTypeId")
            End If

        End Set
    End Property

    Private _PriceTypeName As String
    Public Property PriceTypeName() As String
        <DebuggerNonUserCode()>
        Get
            Return Me._PriceTypeName
        End Get
        Set(ByVal Value As String)
            If Not Object.Equals(Me._PriceTypeName, Value) Then
                Me._PriceTypeName = Value
                Me.RaisePropertyChanged("PriceTypeName")
            End If
        End Set
    End Property

    Private _TaxTypeId As Integer
    Public Property TaxTypeId() As Integer
        <DebuggerNonUserCode()>
        Get
            Return Me._TaxTypeId
        End Get
        Set(ByVal Value As Integer)
            If Me._TaxTypeId <> Value Then
                Me._TaxTypeId = Value
                Me.RaisePropertyChanged("TaxTypeId")

                ' IsTax is true only when the tax type id is 1, and any other id clears it.
                ' Because the outer check skips unchanged ids, a new instance keeps IsTax False
                ' until TaxTypeId is set to something other than 0.
                If _TaxTypeId = 1 Then
                    IsTax = True
                Else
                    IsTax = False
                End If

            End If

        End Set
    End Property

    Private _TaxTypeName As String
    Public Property TaxTypeName() As String
        <DebuggerNonUserCode()>
        Get
            Return Me._TaxTypeName
        End Get
        Set(ByVal Value As String)
            If Not Object.Equals(Me._TaxTypeName, Value) Then
                Me._TaxTypeName = Value
                Me.RaisePropertyChanged("TaxTypeName")
            End If
        End Set
    End Property

    Private _Total As Decimal
    ''' <summary>
    ''' Total also has a public setter, so it can be assigned directly. That value then stands until
    ''' Count or UnitPrice next changes.
    ''' </summary>
    Public Property Total() As Decimal
        <DebuggerNonUserCode()>
        Get
            Return Me._Total
        End Get
        Set(ByVal Value As Decimal)
            If Me._Total <> Value Then
                Me._Total = Value
                Me.RaisePropertyChanged("Total")
            End If

        End Set
    End Property

    Private _Unit As String
    Public Property Unit() As String
        <DebuggerNonUserCode()>
        Get
            Return Me._Unit
        End Get
        Set(ByVal Value As String)
            If Not Object.Equals(Me._Unit, Value) Then
                Me._Unit = Value
                Me.RaisePropertyChanged("Unit")
            End If
        End Set
    End Property

    Private _UnitPrice As Decimal
    Public Property UnitPrice() As Decimal
        <DebuggerNonUserCode()>
        Get
            Return Me._UnitPrice
        End Get
        Set(ByVal Value As Decimal)
            If Me._UnitPrice <> Value Then
                Me._UnitPrice = Value
                Me.RaisePropertyChanged("UnitPrice")

                ' Mirrors the Count setter so Total follows whichever operand changes. For
                ' example, raising UnitPrice from 100 to 110 with Count 4 moves Total from 400 to
                ' 440.
                Total = _UnitPrice * Count
            End If

        End Set
    End Property

End Class
