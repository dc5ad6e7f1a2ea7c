Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Forms

    ''' <summary>
    ''' Classes in the same xUnit collection never run in parallel, so database tests can't disturb
    ''' each other's rows.
    ''' </summary>
    <Collection("Database")>
    Public Class BillHistorySearchFormTests

        Public Sub New()
            ' The constructor runs before each test, because xUnit builds a new instance for every
            ' test.
            Prepare()
        End Sub

        <Fact>
        Public Sub SearchListsTheIssuedBillsOfTheCustomerWithTheirTotals()
            Dim code = Unique("H")
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, shime_bi, sakujo_flg) values (@p0, '請求履歴テスト', 20, 0)", code)
            Execute("insert into d_seikyuu (seikyuu_code, account_code, begin_date, end_date, submit_date, pay_plan_date, sakujo_flg) values (@p0, @p1, '2024-04-21', '2024-05-20', '2024-05-25', '2024-06-30', 0)", "B" & code, code)
            ' MySQL's last_insert_id() gives the id of the d_seikyuu row just inserted. The detail
            ' row therefore shares its bill's id, so this insert must come directly after that
            ' one.
            Execute("insert into d_seikyuu_detail (id, previous_balance, previous_receipt, previous_adjustment, carry_over, present_charge, tax, present_balance) values (last_insert_id(), 1000, 1000, 0, 0, 5500, 500, 5500)")

            Open(New BillHistorySearchForm(), Sub(form)
                Find(Of ExGcDate)(form, "dtSubmitBeginDate").Value = New Date(2024, 5, 1)
                Find(Of ExGcDate)(form, "dtSubmitEndDate").Value = New Date(2024, 5, 31)
                Find(Of ExGcTextBox)(form, "ctxtCustomerCode").Text = code
                ' The captions of the messages shown during the click are collected, and an empty
                ' list means the search raised no warning.
                Dim captions = Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())

                Assert.Empty(captions)
                Dim grid = Find(Of ExGcMultiRow)(form, "cMultiRow")
                Assert.Equal(1, grid.RowCount)
                Assert.Equal("B" & code, grid.Rows(0).Cells("seikyuu_code").Value)
                Assert.Equal(5500D, CDec(grid.Rows(0).Cells("present_charge").Value))
                ' The footer sums present_balance over the rows, so with one bill it equals that
                ' bill's 5,500.
                Assert.Equal(5500D, CDec(grid.ColumnFooters(0).Cells("f_present_balance").Value))
                ' A hit enables the detail button.
                Assert.True(Find(Of ExButton)(form, "cbtnDetail").Enabled)
            End Sub)
        End Sub

        <Fact>
        Public Sub APeriodThatEndsBeforeItBeginsIsNotSearched()
            Open(New BillHistorySearchForm(), Sub(form)
                Find(Of ExGcDate)(form, "dtSubmitBeginDate").Value = New Date(2024, 6, 1)
                ' The end of the period is set before its beginning.
                Find(Of ExGcDate)(form, "dtSubmitEndDate").Value = New Date(2024, 5, 1)

                Dim captions = Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())

                ' The search is refused with the period warning as its only message.
                Assert.Equal({Belmeren.Tools.Utilities.Message.Caption.WarnSettingPeriod}, captions)
                ' A DataSource of Nothing shows that the grid was never bound, so no query ran.
                Assert.Null(Find(Of ExGcMultiRow)(form, "cMultiRow").DataSource)
            End Sub)
        End Sub

    End Class

End Namespace
