' Holds what a driver sales report window binds to: the sales rows and the report header entries.
' Each setter stores the reference it is given and raises PropertyChanged, so bindings refresh
' whenever a caller assigns new data.
Imports Livet

Public NotInheritable Class DriverSalesReportWindowViewModel

    Inherits ViewModel

    Public Sub New()

    End Sub

#Region "プロパティ"
    Private _SalesList As Collections.ObjectModel.ObservableCollection(Of DriverSales)
    ''' <summary>
    ''' The caller may pass a collection it still holds, so later changes to that collection also
    ''' show in the report.
    ''' </summary>
    Public Property SalesList() As Collections.ObjectModel.ObservableCollection(Of DriverSales)
        Get
            Return _SalesList
        End Get
        Set(ByVal value As Collections.ObjectModel.ObservableCollection(Of DriverSales))
            _SalesList = value
            RaisePropertyChanged("SalesList")
        End Set
    End Property

    Private _SalesInfo As Collections.Generic.IEnumerable(Of Belmeren.Mivetia.Order.DriverSalesInfo)
    Public Property SalesInfo() As Collections.Generic.IEnumerable(Of Belmeren.Mivetia.Order.DriverSalesInfo)
        Get
            Return _SalesInfo
        End Get
        Set(ByVal value As Collections.Generic.IEnumerable(Of Belmeren.Mivetia.Order.DriverSalesInfo))
            _SalesInfo = value
            RaisePropertyChanged("SalesInfo")
        End Set
    End Property

#End Region

#Region "コマンド"

#End Region

#Region "プライベートメソッド"

#End Region

End Class
