Imports System.Windows.Input
Imports Livet.Messaging
Imports Belmeren.Mivetia.Reports
Imports Belmeren.Tools.Presentation

' The batch print that BatchPrintCommand names and no file of the part held.
Partial Public NotInheritable Class DriverBillSearchViewModel

    ''' <summary>
    ''' 一覧に表示中の請求書を一括印刷する: 下払先と請求日を一括印刷画面で受け、表紙 (全員の請求額) の後に
    ''' 一人ずつの請求書を続けて一つのプレビューにする。
    ''' </summary>
    Private Sub BatchPrint()
        ' ToArray fixes the set of bills that passed the grid's current filter, so the cover and
        ' the per-driver loop both use the same bills in the same order.
        Dim bills = DataPresenterHelper.GetFilteredInItems(Of DriverBill)(DataPresenter).ToArray()

        Using viewmodel As New BacthPrintViewModel With {
            .OperatorInfo = OperatorInfo,
            .SubcontractorName = If(SelectedGroup Is Nothing OrElse SelectedGroup.Enpty, "", SelectedGroup.Name)}
            Messenger.Raise(New TransitionMessage(viewmodel, "BatchPrintCommand"))
            ' If the dialog does not return a positive result, nothing is printed.
            If Not viewmodel.Result Then Return

            Mouse.OverrideCursor = Cursors.Wait
            IsWorking = True
            Try
                ' The first biller is used for both the cover and every bill, or Nothing if there
                ' is none.
                Dim biller = dss.Business.Billers.Create().FirstOrDefault()
                Using cover As New DriverBillCoverReport(biller, viewmodel.SubcontractorName, viewmodel.SubmitDate) With {.OperatorInfo = OperatorInfo, .Bills = bills}
                    cover.Run(False)
                    For Each bill In bills
                        Dim driver = dss.Business.Driver.Create(bill.DriverId)
                        ' The chosen submit date is written onto the listed bill objects
                        ' themselves.
                        bill.SubmitDate = viewmodel.SubmitDate
                        Using report As New DriverBillReport(biller, driver, False, True, False) With {
                            .OperatorInfo = OperatorInfo,
                            .Bill = bill,
                            .Details = DriverBillDetails.Create(bill.DriverId, bill.BeginDate, bill.EndDate, dss.Forms2.SystemInfo.ShowNoChargeOfDriverBillDetail)}
                            report.Run(False)
                            ' Pages are appended while the report is still open, so the preview
                            ' shows the cover first and then each driver's pages in list order.
                            cover.Document.Pages.AddRange(report.Document.Pages.Clone())
                        End Using
                    Next
                    ReportWindow.PrintPreview(cover, "下払請求書一括印刷", OperatorInfo, True)
                End Using
            Finally
                ' Runs even when a report fails, so the busy flag and wait cursor are always
                ' reset.
                IsWorking = False
                Mouse.OverrideCursor = Nothing
            End Try
        End Using
    End Sub

End Class
