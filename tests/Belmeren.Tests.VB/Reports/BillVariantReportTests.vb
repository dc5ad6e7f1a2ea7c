Imports Belmeren.dss.Business
Imports Xunit

''' <summary>
''' The bill's variants over the same statement: the courier bill, and the combined bill of the
''' Quaveto layout.
''' </summary>
<Collection("Database")>
Public Class BillVariantReportTests
    Implements IDisposable

    ''' <summary>
    ''' Restore pairs with the Prepare call that opens each test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ReportData.Restore()
    End Sub

    <Fact>
    Public Sub TheCourierBillListsEachSlipsParcelsWithTheirCountsAndPrices()
        ReportData.Prepare()
        ReportData.AddCustomer("RPT001", "ベルメ商事", "1000005")
        ' Each tuple is a parcel name, a count and a unit price: 2 × 1,000 + 1 × 1,200 = 3,200,
        ' and 3,200 + 320 = 3,520.
        ReportData.AddCourierSlip("RPT-3001", "RPT001", #5/12/2024#, ("RPT宅配60", 2, 1000D), ("RPT宅配80", 1, 1200D))
        Dim bill = ReportData.SearchStatement("RPT001", #5/1/2024#, #5/31/2024#, #6/1/2024#)

        ' Built from the searched statement, just like the plain bill.
        Using report As New BillHomeDeliveryReport(False, ReportData.AddBiller("RPT本社"), New BillCustomer With {.AccountCode = "RPT001"}, bill)
            report.Run()

            Dim page = ReportData.Texts(report, 1)
            ' 3,200 of parcels and 10% tax.
            Assert.Contains(ReportData.Money(3520D), page)
            ' Each column's entries are one text, with lines joined by CR LF in the order the
            ' parcels were added.
            Assert.Contains("RPT宅配60" & vbCrLf & "RPT宅配80", page)
            Assert.Contains("2" & vbCrLf & "1", page)
            Assert.Contains("\1,000" & vbCrLf & "\1,200", page)
            Assert.Contains("宅配便", page)
        End Using
    End Sub

    <Fact>
    Public Sub TheCourierBillsHeaderNamesTheTaxRateOfItsClosingDay()
        ReportData.Prepare("IsVisiblePreviousCharge", "0", "IsShowTaxOfBillHeader", "1")
        ReportData.AddCustomer("RPT001", "ベルメ商事", "1000005")
        ' One parcel kind is enough here, since only the header is checked.
        ReportData.AddCourierSlip("RPT-3001", "RPT001", #5/12/2019#, ("RPT宅配60", 2, 1000D))
        Dim bill = ReportData.SearchStatement("RPT001", #5/1/2019#, #5/31/2019#, #6/1/2019#)

        Using report As New BillHomeDeliveryReport(False, ReportData.AddBiller("RPT本社"), New BillCustomer With {.AccountCode = "RPT001"}, bill)
            report.Run()

            ' The period closed before the rate went from 8% to 10% on 2019-10-01.
            Assert.Contains("内消費税(8%)", ReportData.Texts(report, 1))
        End Using
    End Sub

    <Fact>
    Public Sub AReissuedQuavetoBillIsMarkedAndNotesTheTaxItsPricesHold()
        ' With tax inside, the 22,000 slip holds 22,000 × 10 / 110 = 2,000 of tax, the figure
        ' checked below.
        ReportData.Prepare("ZeiType", "inside", "IsQuaveto", "1")
        ReportData.AddCustomer("RPT001", "ベルメ商事", "1000005")
        ReportData.AddSlip("RPT-1001", "RPT001", #5/10/2024#, 22000D)
        Dim bill = ReportData.SearchStatement("RPT001", #5/1/2024#, #5/31/2024#, #6/1/2024#)

        ' The first argument is True here, and the page carries 再発行.
        Using report As New QuadetoBillAllDeliverReport(True, ReportData.AddBiller("RPT本社"), New BillCustomer With {.AccountCode = "RPT001"}, bill)
            report.Run()

            Dim page = ReportData.Texts(report, 1)
            Assert.Contains("再発行", page)
            Assert.Contains(String.Format("内消費税10％ ({0})", ReportData.Money(2000D)), page)
            Assert.Contains(page, Function(text) text.StartsWith("RPT-1001"))
        End Using
    End Sub

    <Fact>
    Public Sub AQuavetoBillPrintsNoBarcodeForAZipCodeWithAHyphen()
        ReportData.Prepare("ZeiType", "inside", "IsQuaveto", "1")
        ' The zip code keeps its hyphen, unlike the seven plain digits the other tests use.
        ReportData.AddCustomer("RPT001", "ベルメ商事", "100-0005")
        ReportData.AddSlip("RPT-1001", "RPT001", #5/10/2024#, 22000D)
        Dim bill = ReportData.SearchStatement("RPT001", #5/1/2024#, #5/31/2024#, #6/1/2024#)

        Using report As New QuadetoBillReport(False, ReportData.AddBiller("RPT本社"), New BillCustomer With {.AccountCode = "RPT001"}, bill)
            report.Run()

            ' As in the window tests, 0000000 is the barcode's placeholder, and it must not
            ' appear.
            Assert.DoesNotContain("0000000", ReportData.Texts(report, 1))
        End Using
    End Sub

    <Fact>
    Public Sub AQuavetoCombinedBillPrintsNoBarcodeForAZipCodeWithAHyphen()
        ReportData.Prepare("ZeiType", "inside", "IsQuaveto", "1")
        ReportData.AddCustomer("RPT001", "ベルメ商事", "100-0005")
        ReportData.AddSlip("RPT-1001", "RPT001", #5/10/2024#, 22000D)
        Dim bill = ReportData.SearchStatement("RPT001", #5/1/2024#, #5/31/2024#, #6/1/2024#)

        ' The combined layout gets the same check as the plain one above.
        Using report As New QuadetoBillAllDeliverReport(False, ReportData.AddBiller("RPT本社"), New BillCustomer With {.AccountCode = "RPT001"}, bill)
            report.Run()

            Assert.DoesNotContain("0000000", ReportData.Texts(report, 1))
        End Using
    End Sub

End Class
