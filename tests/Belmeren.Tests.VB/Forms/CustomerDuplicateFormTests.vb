Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Forms

    <Collection("Database")>
    Public Class CustomerDuplicateFormTests

        Private ReadOnly _address As String = "重複町" & Unique("")
        Private ReadOnly _ids As New List(Of Integer)

        ''' <summary>Two customers at the same address, and what a new customer at that address finds.</summary>
        Public Sub New()
            Prepare()
            For Each name In {"重複一", "重複二"}
                Dim code = Unique("W")
                Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, juusho1_id, juusho2, shiharai_houhou_id, sakujo_flg) values (@p0, @p1, 13, @p2, 1, 0)", code, name, _address)
                _ids.Add(CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", code)))
            Next
        End Sub

        Private Function Duplicates() As DataTable
            Return New CustomerDuplicateSearcher(New Customer With {.Name = "新規", .PrefectureId = 13, .Address = _address}).GetCustomers()
        End Function

        <Fact>
        Public Sub ChoosingARegisteredCustomerGivesItsId()
            Open(New CustomerDuplicateForm(Duplicates()), Sub(form)
                Dim grid = Find(Of DataGridView)(form, "gridCustomer")
                Assert.Equal(2, grid.Rows.Count)
                Dim row = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CInt(r.Cells("customer_id").Value) = _ids(1))
                Assert.Equal("重複二", row.Cells("customer_name").Value)
                grid.CurrentCell = row.Cells("customer_name")

                Find(Of Button)(form, "btnFixed").PerformClick()

                Assert.Equal(_ids(1), form.CustomerId)
                Assert.Equal(DialogResult.OK, form.DialogResult)
            End Sub)
        End Sub

        <Fact>
        Public Sub ChoosingWithoutARowIsRefusedAndANewCustomerGivesNoId()
            Open(New CustomerDuplicateForm(Duplicates()), Sub(form)
                Find(Of DataGridView)(form, "gridCustomer").CurrentCell = Nothing

                Dim captions = Answering(Sub() Find(Of Button)(form, "btnFixed").PerformClick())

                Assert.Equal({"登録済み顧客検索"}, captions)
                Assert.Equal(0, form.CustomerId)

                Find(Of Button)(form, "btnNew").PerformClick()
                Assert.Equal(DialogResult.OK, form.DialogResult)
                Assert.Equal(0, form.CustomerId)
            End Sub)
        End Sub

        <Fact>
        Public Sub ACustomerOfTheSameNameInAnotherWardIsNoDuplicate()
            Dim name = Unique("同名")
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, kokyaku_mei_kana, shiten_mei, busho_mei, juusho1_id, juusho2, shiharai_houhou_id, sakujo_flg) values (@p0, @p1, 'ドウメイ', '', '', 13, '千代田区1-1', 1, 0)", Unique("W"), name)
            Execute("insert into m_kokyaku_tel (kokyaku_code, kokyaku_tel_id, tel) select kokyaku_code, 1, '06-9876-0001' from m_kokyaku where kokyaku_mei = @p0", name)

            Dim found = New CustomerDuplicateSearcher(New Customer With {
                .Name = name, .Kana = "ドウメイ", .Branch = "", .Post = "", .PrefectureId = 13, .Address = "中央区", .Telephone = "06-9876-0002"}).GetCustomers()

            Assert.Equal(0, found.Rows.Count)
        End Sub

    End Class

End Namespace
