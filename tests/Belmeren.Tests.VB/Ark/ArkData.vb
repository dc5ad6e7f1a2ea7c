Imports System.Reflection
Imports Belmeren.Tests.VB.Drivers
Imports Belmeren.Tests.VB.Forms

Namespace Ark

    ''' <summary>
    ''' Rows the daily bill tests insert: drivers with a daily wage cap (through <see cref="DriverData"/>, codes
    ''' starting with "DRV"), the finished slips of their day (codes "RPT-A...") and the daily bills made of them.
    ''' </summary>
    Friend Module ArkData

        ''' <summary>The day the tests bill.</summary>
        Public ReadOnly Day As Date = #7/10/2024#

        ''' <summary>Signs in and clears earlier test rows; the WPF message boxes shown so far are forgotten.</summary>
        Public Sub Prepare()
            FormTesting.Prepare()
            ClearRows()
            DriverData.Prepare()
            Belmeren.Tests.WpfStandIns.ClearShown()
        End Sub

        Public Sub Restore()
            ClearRows()
            DriverData.Restore()
        End Sub

        Private Sub ClearRows()
            FormTesting.Execute("delete from d_seikyuu_driver_daily where driver_id in (select id from m_rider where rider_code like 'DRV%')")
        End Sub

        ''' <summary>A driver whose salary in force now caps the daily wage (the rest of the agreed amount is paid monthly).</summary>
        Public Function AddDriver(code As String, name As String, maxDailyWages As Decimal) As Integer
            Dim riderId = DriverData.AddDriver(code, name)
            FormTesting.Execute("insert into m_rider_salary (rider_id, contract_base, rate, deduction, max_daily_wages, begin_date, end_date) " &
                                "values (@p0, 0, 60, 0, @p1, '2000-01-01', '2099-12-31')", riderId, maxDailyWages)
            Return riderId
        End Function

        ''' <summary>
        ''' A finished slip of the day that the driver drove for a client, paid in cash or monthly: its sales (the base
        ''' charge), the agreed amount, the tollway charge, the driver's advance and first extra charge.
        ''' </summary>
        Public Function AddOrder(code As String, riderId As Integer, day As Date, sales As Decimal, agreed As Decimal, cash As Boolean,
                                 Optional tollway As Decimal = 0D, Optional advance As Decimal = 0D, Optional extra1 As Decimal = 0D) As Integer
            Dim slipId = DriverData.AddSlip(code, riderId, day, sales, agreed, extra1, advance)
            FormTesting.Execute("update d_denpyou set shiharai_houhou_id = @p1 where id = @p0", slipId, If(cash, 1, 2))
            FormTesting.Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_mei) values (@p0, 4, -1, '依頼商事')", slipId)
            If tollway <> 0D Then
                FormTesting.Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, price) values (@p0, 23, @p1)", slipId, tollway)
            End If
            Return slipId
        End Function

        ''' <summary>The daily bill screen for the driver and day, searched as the operator does.</summary>
        Public Function Search(riderId As Integer, day As Date) As Belmeren.Mivetia.Ark.DriverBillDailyViewModel
            Dim viewModel As New Belmeren.Mivetia.Ark.DriverBillDailyViewModel With {.OperatorInfo = FormTesting.SignedIn}
            viewModel.Driver = viewModel.Drivers.Single(Function(d) d.DriverId = riderId)
            viewModel.AccountDate = day
            viewModel.SearchCommand.Execute()
            Return viewModel
        End Function

        ''' <summary>The driver's day searched and confirmed; returns the bill's code.</summary>
        Public Function Confirm(riderId As Integer, day As Date) As String
            Using viewModel = Search(riderId, day)
                viewModel.RegisterCommand.Execute()
                Return viewModel.AccountCode
            End Using
        End Function

        ''' <summary>
        ''' Listens to a view model's messenger the way a window's message trigger does (the trigger itself is WPF,
        ''' which Mono lacks). The messenger holds the receiver weakly, so the caller keeps it alive.
        ''' </summary>
        Public Sub Listen(messenger As Livet.Messaging.InteractionMessenger, receiver As Action(Of Livet.Messaging.InteractionMessage))
            GetType(Livet.Messaging.InteractionMessenger).GetMethod("Subscribe", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(messenger, {receiver})
        End Sub

    End Module

End Namespace
