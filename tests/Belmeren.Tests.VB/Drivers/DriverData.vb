Imports System.Globalization
Imports Belmeren.Database
Imports Belmeren.Mivetia.Common
Imports Belmeren.Tests.VB.Forms
Imports MySql.Data.MySqlClient

Namespace Drivers

    ''' <summary>
    ''' Rows the drivers' bill tests insert: drivers (codes starting with "DRV"), their salary and allowances,
    ''' finished slips they drove (through <see cref="ReportData"/>, codes "RPT-D..."), and what they submit.
    ''' </summary>
    Friend Module DriverData

        ''' <summary>The period the tests bill.</summary>
        Public ReadOnly BeginDate As Date = #5/1/2024#
        Public ReadOnly EndDate As Date = #5/31/2024#

        ''' <summary>Signs in, clears earlier test rows and loads the settings given (key, value, ...).</summary>
        Public Sub Prepare(ParamArray settings As String())
            FormTesting.Prepare()
            ClearRows()
            ReportData.Prepare(settings)
        End Sub

        ''' <summary>Removes the test rows and puts the settings back.</summary>
        Public Sub Restore()
            ClearRows()
            ReportData.Restore()
        End Sub

        Private Sub ClearRows()
            Const Riders = "(select id from m_rider where rider_code like 'DRV%')"
            Const Bills = "(select id from d_seikyuu_rider where rider_id in " & Riders & ")"
            ReportData.Execute("delete from d_seikyuu_rider_to_denpyou where rider_seikyuu_id in " & Bills)
            ReportData.Execute("delete from d_seikyuu_driver_allowance where driver_id in " & Riders)
            ReportData.Execute("delete from d_seikyuu_rider where rider_id in " & Riders)
            ReportData.Execute("delete from d_denpyou_driver_takuhaibin where denpyou_id in (select denpyou_id from d_denpyou_rider where rider_id in " & Riders & ")")
            ReportData.Execute("delete from m_kokyaku_takuhaibin where takuhaibin_id in (select takuhaibin_id from m_takuhaibin where takuhaibin_mei like 'RPT%')")
            ReportData.Execute("delete from d_denpyou_rider where rider_id in " & Riders)
            ReportData.Execute("delete from m_rider_allowance where rider_id in " & Riders)
            ReportData.Execute("delete from m_rider_salary where rider_id in " & Riders)
            ReportData.Execute("delete from m_rider where rider_code like 'DRV%'")
            ReportData.Execute("delete from m_allowance where allowance_name like 'DRV%'")
            ReportData.Execute("delete from m_driver_group where group_mei like 'DRV%'")
        End Sub

        Private Function LastId(table As String, Optional column As String = "id") As Integer
            Return Convert.ToInt32(FormTesting.Scalar(String.Format("select max({0}) from {1}", column, table)))
        End Function

        ''' <summary>A driver who bills the company (by default a corporation, tax added).</summary>
        Public Function AddDriver(code As String, name As String, Optional type As DriverType = DriverType.Corporation, Optional taxIncluded As Boolean = False, Optional groupId As Integer = 0) As Integer
            ReportData.Execute("insert into m_rider (rider_code, rider_mei, rider_mei_kana, yuubin_bangou, juusho2, juusho3, group_id, driver_type, tax_included) " &
                               "values (@p0, @p1, '', '1400001', '品川区北品川1-1', '', @p2, @p3, @p4)", code, name, groupId, CInt(type), taxIncluded)
            Return LastId("m_rider")
        End Function

        Public Function AddGroup(name As String) As Integer
            ReportData.Execute("insert into m_driver_group (group_mei, order_no) values (@p0, 1)", name)
            Return LastId("m_driver_group")
        End Function

        ''' <summary>The driver's salary row of the year: the base contract amount and the deduction.</summary>
        Public Sub AddSalary(riderId As Integer, contractBase As Decimal, Optional deduction As Decimal = 0D)
            ReportData.Execute("insert into m_rider_salary (rider_id, contract_base, rate, deduction, begin_date, end_date) values (@p0, @p1, 100, @p2, '2024-01-01', '2024-12-31')",
                               riderId, contractBase, deduction)
        End Sub

        ''' <summary>A finished slip of the period that the driver drove: its sales, what the driver is paid and advanced.</summary>
        Public Function AddSlip(code As String, riderId As Integer, day As Date, sales As Decimal, agreed As Decimal, Optional extra1 As Decimal = 0D, Optional advance As Decimal = 0D) As Integer
            Dim slipId = ReportData.AddSlip(code, "RPTDRV", day, sales)
            ReportData.Execute("insert into d_denpyou_rider (denpyou_id, rider_id, rider_order_no, sales, agreed_value, extra_charge1, extra_charge2, extra_charge3, extra_charge4, advance, rate) " &
                               "values (@p0, @p1, 1, @p2, @p3, @p4, 0, 0, 0, @p5, 100)", slipId, riderId, sales, agreed, extra1, advance)
            Return slipId
        End Function

        ''' <summary>Home deliveries the driver carried on the slip for its sender: their name, count and what the driver is paid.</summary>
        Public Sub AddHomeDelivery(slipId As Integer, name As String, count As Integer, pay As Decimal)
            ReportData.Execute("insert into m_takuhaibin (takuhaibin_mei, tanka) values (@p0, 0)", name)
            ReportData.Execute("insert into m_kokyaku_takuhaibin (kokyaku_id, takuhaibin_id) select kokyaku_id, (select max(takuhaibin_id) from m_takuhaibin) from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = 0", slipId)
            ReportData.Execute("insert into d_denpyou_driver_takuhaibin (denpyou_id, sitabarai, count) values (@p0, @p1, @p2)", slipId, pay, count)
        End Sub

        ''' <summary>An allowance of the master and the driver's own percent or amount of it.</summary>
        Public Function AddAllowance(riderId As Integer, name As String, isTax As Boolean, percent As Decimal, price As Decimal) As Integer
            ReportData.Execute("insert into m_allowance (allowance_name, calculate_subject_type, default_price, subject_percent, is_tax, is_payment, priority) values (@p0, 0, @p1, @p2, @p3, 1, 1)",
                               name, price, percent, isTax)
            Dim allowanceId = LastId("m_allowance", "allowance_id")
            ReportData.Execute("insert into m_rider_allowance (rider_id, allowance_id, subject_percent, default_price) values (@p0, @p1, @p2, @p3)", riderId, allowanceId, percent, price)
            Return allowanceId
        End Function

        ''' <summary>The bills the search finds for the period (all drivers), the test drivers' only.</summary>
        Public Function SearchBills() As List(Of Belmeren.Mivetia.Drivers.DriverBill)
            Return Belmeren.Mivetia.Drivers.DriverBills.Create(BeginDate, EndDate, Nothing).Where(Function(b) b.DriverCode.StartsWith("DRV")).ToList()
        End Function

    End Module

End Namespace
