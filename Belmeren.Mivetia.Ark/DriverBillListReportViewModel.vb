''' <summary>
''' Holds the data for a printed list of daily driver bills: the period text, the bill collection
''' and the creation time, each a property that raises change notification only when its value
''' differs. The caller fills these before the view is shown, as Print in the history screen does,
''' and Initialize does nothing. SetTitle builds the title from the operator's division and name
''' only when OperatorInfo is set and does not call the base version, so otherwise the title is left
''' as it was. Dispose only passes on to the base.
''' </summary>
Public NotInheritable Class DriverBillListReportViewModel
    Inherits Windows.BaseViewModel

    Public Sub New()
    End Sub

#Region "【オーバーライド】Dispose - Dispose()"

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "プロパティ"

    Public Property AccountPeriod() As String
        Get
            Return Me._AccountPeriod
        End Get
        Set(value As String)
            If Not Equals(Me._AccountPeriod, value) Then
                Me._AccountPeriod = value
                Me.RaisePropertyChanged("AccountPeriod")
            End If
        End Set
    End Property
    Private _AccountPeriod As String

    Public Property Bills() As ObjectModel.ObservableCollection(Of DriverDailyBill)
        Get
            Return Me._Bills
        End Get
        Set(value As ObjectModel.ObservableCollection(Of DriverDailyBill))
            If Not Equals(Me._Bills, value) Then
                Me._Bills = value
                Me.RaisePropertyChanged("Bills")
            End If
        End Set
    End Property
    Private _Bills As ObjectModel.ObservableCollection(Of DriverDailyBill)

    Public Property CreateDate() As Date
        Get
            Return Me._CreateDate
        End Get
        Set(value As Date)
            If Not Me._CreateDate = value Then
                Me._CreateDate = value
                Me.RaisePropertyChanged("CreateDate")
            End If
        End Set
    End Property
    Private _CreateDate As Date

#End Region

    Public Sub Initialize()
    End Sub

    Protected Overrides Sub SetTitle()
        If Me._OperatorInfo IsNot Nothing Then
            MyBase.Title = $"ドライバー請求(日次)一覧 - [{Me._OperatorInfo.DivisionName} - {Me._OperatorInfo.OperatorName}]"
        End If
    End Sub
End Class
