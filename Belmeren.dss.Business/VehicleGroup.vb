' Holds a vehicle group's numeric id, display name, sort position and a checked flag as a bindable
' object built on Livet's NotificationObject. Each setter compares the incoming value with its
' backing field. It stores the value and raises PropertyChanged, named after the property, only
' when the two differ, so bound views refresh once per real change.
Imports Livet

''' <summary>
''' 車両グループ
''' </summary>
Public NotInheritable Class VehicleGroup
    Inherits NotificationObject

#Region " Private Fields "

    Private _GroupId As Integer
    Private _IsChecked As Boolean
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so Name reads as "" before any assignment.
    ''' </summary>
    Private _Name As String = ""
    Private _OrderNo As Integer

#End Region 'Private Fields

#Region " Properties "

    ''' <summary>
    ''' GroupIdを取得または設定します。
    ''' </summary>
    Public Property GroupId() As Integer
        Get
            Return _GroupId
        End Get
        Set(ByVal value As Integer)
            If _GroupId <> value Then
                _GroupId = value
                ' The string must match the property name exactly, or bound views listening for
                ' Name-style changes will not refresh.
                RaisePropertyChanged("GroupId")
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
    ''' Nameを取得または設定します。
    ''' </summary>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            ' VB's string <> treats Nothing as "", so assigning Nothing while Name is "" neither
            ' stores it nor raises an event, and Name stays "".
            If _Name <> value Then
                _Name = value
                RaisePropertyChanged("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' OrderNoを取得または設定します。
    ''' </summary>
    Public Property OrderNo() As Integer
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

#End Region 'Properties
End Class
