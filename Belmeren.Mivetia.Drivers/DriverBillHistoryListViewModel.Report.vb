Imports Livet.Commands
Imports Belmeren.Database
Imports Belmeren.Mivetia.Reports

' The list report of the submitted bills (DriverBillHistoryReport), which no file of the part started.
Partial Public Class DriverBillHistoryListViewModel

    ''' <summary>
    ''' The command is created on first read and then reused.
    ''' </summary>
    Private _ReportCommand As ViewModelCommand

    ''' <summary>
    ''' 検索条件 (期間・締日/発行日・ドライバー・グループ) の下払請求の一覧表を印刷するコマンド。
    ''' </summary>
    Public ReadOnly Property ReportCommand() As ViewModelCommand
        Get
            If _ReportCommand Is Nothing Then
                ' Printing is allowed under the same condition as searching.
                _ReportCommand = New ViewModelCommand(AddressOf PrintReport, AddressOf CanSearch)
            End If
            Return _ReportCommand
        End Get
    End Property

    Private Sub PrintReport()
        ' The report is disposed once the preview returns.
        Using report = CreateReport()
            ReportWindow.PrintPreview(report, Title, OperatorInfo, False)
        End Using
    End Sub

    ''' <summary>
    ''' 一覧表: 検索と同じ条件の下払請求を、グループで絞って並べる。
    ''' </summary>
    Private Function CreateReport() As DriverBillHistoryReport
        Dim driverId As Integer? = Nothing
        ' No selected driver, or a driver whose DriverId is 0, leaves driverId as Nothing, which
        ' is passed on as the driver condition.
        If SelectedDriver IsNot Nothing AndAlso SelectedDriver.DriverId <> 0 Then driverId = SelectedDriver.DriverId

        Dim bills As DataTable
        ' The connection is closed before the report is built; the filled table stays usable
        ' afterwards.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            bills = db.GetDataTable(DriverBillSelector.GetDriverBillHistory(BeginDate, EndDate, driverId, IsIssue))
        End Using
        ' The group filter runs in memory on the fetched rows rather than in the query.
        If SelectedGroup IsNot Nothing AndAlso Not SelectedGroup.Enpty Then
            bills.DefaultView.RowFilter = String.Format("group_id = {0}", SelectedGroup.GroupId)
            ' ToTable copies only the rows that pass the filter into a new table, which replaces
            ' the unfiltered one.
            bills = bills.DefaultView.ToTable()
        End If

        ' The caption shows both dates as year/month/day with ～ between them.
        Return New DriverBillHistoryReport(String.Format("{0:yyyy/MM/dd} ～ {1:yyyy/MM/dd}", BeginDate, EndDate), bills)
    End Function

End Class
