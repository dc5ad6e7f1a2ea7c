Imports System.ComponentModel
Imports System.Windows.Data

''' <summary>
''' 顧客を一覧から選ぶ画面 (CustomerDuplicateWindow) のビューモデルです。一覧 (Customers) の現在行の顧客を
''' SetCustomer で Customer に読み込みます。一覧の列 id が顧客IDです。
''' </summary>
Public NotInheritable Class CustomerSearchViewModel
    Inherits Belmeren.Mivetia.Windows.BaseViewModel

    Private _Customers As DataView
    ''' <summary>一覧に表示する顧客</summary>
    Public Property Customers As DataView
        Get
            Return _Customers
        End Get
        Set(ByVal value As DataView)
            If Not Object.Equals(_Customers, value) Then
                _Customers = value
                Me.RaisePropertyChanged("Customers")
                ' HasData has no setter and is computed from _Customers, so it is raised here too;
                ' without this, bindings on HasData would keep showing the old list's state.
                Me.RaisePropertyChanged("HasData")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts as a new Customer, so the property is not Nothing before a row is chosen.
    ''' </summary>
    Private _Customer As Customer = New Customer()
    ''' <summary>選ばれた顧客 (選ぶまでは ID 0 の顧客)</summary>
    Public Property Customer As Customer
        Get
            Return _Customer
        End Get
        Set(ByVal value As Customer)
            If Not Object.Equals(_Customer, value) Then
                _Customer = value
                Me.RaisePropertyChanged("Customer")
            End If
        End Set
    End Property

    ''' <summary>一覧に行があるか</summary>
    Public ReadOnly Property HasData As Boolean
        Get
            ' This is False for a missing view and for an empty one. SetCustomer relies on it so
            ' that reading row 0 never runs past the end.
            Return _Customers IsNot Nothing AndAlso _Customers.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' 一覧の現在行 (グリッドで選ばれた行) の顧客を読み込みます。現在行がなければ先頭行です。
    ''' </summary>
    Public Sub SetCustomer()
        If Not HasData Then
            Return
        End If
        ' GetDefaultView returns the shared default view of this DataView, so its CurrentItem
        ' follows the selection of a grid bound straight to Customers. TryCast gives Nothing when
        ' no row is current.
        Dim row = TryCast(CollectionViewSource.GetDefaultView(_Customers).CurrentItem, DataRowView)
        If row Is Nothing Then
            row = _Customers(0)
        End If
        ' Assigning through the property raises the change event. CInt throws if the id cell is
        ' DBNull.
        Me.Customer = Customer.Create(CInt(row("id")))
    End Sub

End Class
