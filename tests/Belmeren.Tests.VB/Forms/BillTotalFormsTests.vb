Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Forms

    <Collection("Database")>
    Public Class BillTotalFormsTests

        ''' <summary>
        ''' The group code names the company and is also the suffix of both customer codes.
        ''' </summary>
        Private ReadOnly _group As String = Unique("K")

        ''' <summary>A customer group of two customers, billed 5,500 and 3,300 yen on 2024-05-20, and 1,100 yen on 2023-05-20.</summary>
        Public Sub New()
            Prepare()
            Execute("insert into m_kaisha_code (kaisha_code, kaisha_mei, juusho1_id, juusho2, tel, current_flg, sakujo_flg) values (@p0, '合算テスト商事', 13, '千代田区1-1', '03-0000-0000', 1, 0)", _group)
            ' Each tuple holds a customer prefix, a closing date and a charge. Customer A appears
            ' twice, once for an earlier closing.
            For Each bill In {("A", "2024-05-20", 5500D), ("B", "2024-05-20", 3300D), ("A", "2023-05-20", 1100D)}
                Dim code = bill.Item1 & _group
                ' A customer row is inserted only on first sight, so A's second bill reuses it.
                If Scalar("select count(*) from m_kokyaku where kokyaku_code = @p0", code).ToString() = "0" Then
                    Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, kaisha_code, shime_bi, sakujo_flg) values (@p0, @p1, @p2, 20, 0)", code, "合算先" & bill.Item1, _group)
                End If
                ' MySQL interval arithmetic on the closing date builds a period of one month
                ' ending on it and a payment date one month after.
                Execute("insert into d_seikyuu (seikyuu_code, account_code, begin_date, end_date, submit_date, pay_plan_date, sakujo_flg) values (@p0, @p1, @p2 - interval 1 month, @p2, @p2, @p2 + interval 1 month, 0)", Unique("S"), code, bill.Item2)
                ' last_insert_id() ties the detail to the bill just inserted, and the charge and
                ' present balance are the same amount.
                Execute("insert into d_seikyuu_detail (id, previous_balance, previous_receipt, previous_adjustment, carry_over, present_charge, tax, present_balance) values (last_insert_id(), 0, 0, 0, 0, @p0, 0, @p0)", bill.Item3)
            Next
        End Sub

        ''' <summary>
        ''' The search window takes the two bills of the later closing and leaves out A's 1,100 from
        ''' the earlier one.
        ''' </summary>
        Private Sub Search(ByVal form As BillTotalSearchForm)
            Find(Of ExGcDate)(form, "cdtSubmitBeginDate").Value = New Date(2024, 5, 1)
            Find(Of ExGcDate)(form, "cdtSubmitEndDate").Value = New Date(2024, 5, 31)
            Find(Of ComboBox)(form, "cboGroupCode").Text = _group
            Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())
        End Sub

        <Fact>
        Public Sub SearchSumsTheBillsOfEachCustomerOfTheGroupInThePeriod()
            Open(New BillTotalSearchForm(), Sub(form)
                Search(form)

                Dim grid = Find(Of ExGcMultiRow)(form, "cMultiRow")
                ' There are two rows, one per customer, with A first.
                Assert.Equal(2, grid.RowCount)
                Assert.Equal("A" & _group, grid.Rows(0).Cells("txtCustomerCode").Value)
                ' A's charge is 5,500, not 6,600, so the bill outside the period is not summed in.
                Assert.Equal(5500D, CDec(grid.Rows(0).Cells("txtPresentCharge").Value))
                Assert.Equal(3300D, CDec(grid.Rows(1).Cells("txtPresentCharge").Value))
            End Sub)
        End Sub

        <Fact>
        Public Sub TheDetailOpensForTheTickedCustomersOnly()
            Open(New BillTotalSearchForm(), Sub(form)
                Search(form)
                Dim grid = Find(Of ExGcMultiRow)(form, "cMultiRow")
                ' With both rows unticked, the detail button opens nothing, so no caption is
                ' collected.
                grid.Rows(0).Cells("chkVisible").Value = False
                grid.Rows(1).Cells("chkVisible").Value = False
                Assert.Empty(Answering(Sub() Find(Of ExButton)(form, "btnDetail").PerformClick(), DialogResult.Cancel))
                ' Only the first row is ticked again, and the detail opens for it.
                grid.Rows(0).Cells("chkVisible").Value = True

                Dim captions = Answering(Sub() Find(Of ExButton)(form, "btnDetail").PerformClick(), DialogResult.Cancel)

                Assert.Equal({"合算請求書詳細"}, captions)
            End Sub)
        End Sub

        <Fact>
        Public Sub TheDetailShowsTheGroupThePeriodAndTheSumOfTheBills()
            ' The rows the detail form reads are built by hand, so the form is tested without a
            ' search.
            Dim table As New DataTable()
            table.Columns.Add("kokyaku_code", GetType(String))
            table.Columns.Add("kokyaku_mei", GetType(String))
            table.Columns.Add("present_charge", GetType(Decimal))
            table.Rows.Add("A" & _group, "合算先A", 5500D)
            table.Rows.Add("B" & _group, "合算先B", 3300D)

            Open(New BillTotalDetailForm(_group, "合算テスト商事", New Date(2024, 5, 1), New Date(2024, 5, 31), table), Sub(form)
                Assert.Equal(_group, Find(Of Label)(form, "lblCompanyCode").Text)
                Assert.Equal("合算テスト商事", Find(Of Label)(form, "lblCompanyName").Text)
                Assert.Equal("2024/05/01 ～ 2024/05/31", Find(Of Label)(form, "lblPeriod").Text)
                ' The balance is 5,500 + 3,300 = 8,800, in the current culture's currency format.
                Assert.Equal(8800D.ToString("C"), Find(Of Label)(form, "lblBalance").Text)
                Assert.Equal(2, Find(Of DataGridView)(form, "grdDetail").Rows.Count)
            End Sub)
        End Sub

        <Fact>
        Public Sub NothingFoundIsTold()
            Open(New BillTotalSearchForm(), Sub(form)
                ' No bill of the group is submitted in this window, so the search finds nothing.
                Find(Of ExGcDate)(form, "cdtSubmitBeginDate").Value = New Date(2022, 5, 1)
                Find(Of ExGcDate)(form, "cdtSubmitEndDate").Value = New Date(2022, 5, 31)
                Find(Of ComboBox)(form, "cboGroupCode").Text = _group
                Dim captions = Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())

                Assert.Equal({Belmeren.Tools.Utilities.Message.Caption.WarnNomal}, captions)
                Assert.Equal(0, Find(Of ExGcMultiRow)(form, "cMultiRow").RowCount)
            End Sub)
        End Sub

    End Class

End Namespace
