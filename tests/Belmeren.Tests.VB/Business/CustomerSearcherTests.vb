Imports Belmeren.dss.Business
Imports Belmeren.Tests.VB.Forms.FormTesting
Imports Xunit

''' <summary>
''' The customer search of the order screens' customer boxes: the list of customers of the master that fit what
''' was typed.
''' </summary>
<Collection("Database")>
Public Class CustomerSearcherTests

    Public Sub New()
        Prepare()
    End Sub

    ''' <summary>A client customer in Tokyo (prefecture 13) with the name and telephone numbers; returns its code.</summary>
    Private Shared Function NewClient(ByVal name As String, ByVal ParamArray telephones() As String) As String
        Dim code = Unique("CS")
        NewCustomer(code, name, "")
        Execute("insert into m_kokyaku_kubun (kokyaku_code, kokyaku_kubun_id) values (@p0, 1)", code)
        For i = 0 To telephones.Length - 1
            Execute("insert into m_kokyaku_tel (kokyaku_code, kokyaku_tel_id, tel) values (@p0, @p1, @p2)", code, i + 1, telephones(i))
        Next
        Return code
    End Function

    Private Shared Function Codes(ByVal searcher As CustomerSearcher) As List(Of String)
        Using command = searcher.GetCustomerList(CustomerType.All)
            Using table = searcher.GetDataTable(command)
                Return table.Rows.Cast(Of DataRow)().Select(Function(row) row("kokyaku_code").ToString()).ToList()
            End Using
        End Using
    End Function

    <Fact>
    Public Sub ACustomerIsFoundByTheStartOfItsSecondNumber()
        Dim code = NewClient("電話検索", "03-1111-0000", "090-2222-3333")

        Dim found = Codes(New CustomerSearcher(New Customer With {.PrefectureId = 13, .Telephone = "090-2222"}))

        Assert.Contains(code, found)
    End Sub

    <Fact>
    Public Sub TheListOfNamedCustomersLeavesOutACustomerWithoutAName()
        Dim named = NewClient("名前あり")
        Dim nameless = NewClient("")

        ' As the customer boxes search when nothing was typed.
        Dim found = Codes(New CustomerSearcher(New Customer With {.PrefectureId = 13}) With {.HasAddress = True, .HasName = True})

        Assert.Contains(named, found)
        Assert.DoesNotContain(nameless, found)
    End Sub

End Class
