Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Drivers
Imports Belmeren.Tests.VB.Forms
Imports Xunit

Namespace Drivers

    ''' <summary>
    ''' The drivers' allowances (menu 15040) and the allowance master (menu 15050): listed from the master and the
    ''' drivers' settings, generated for a driver, edited and stored for the next bill.
    ''' </summary>
    <Collection("Database")>
    Public Class DriverAllowanceTests
        Implements IDisposable

        ''' <summary>
        ''' Each fact calls DriverData.Prepare itself, and Dispose runs after every fact to call
        ''' DriverData.Restore.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            DriverData.Restore()
        End Sub

        <Fact>
        Public Sub TheAllowanceWindowListsTheMastersAllowancesAndEachDriversOwnFromTheirSettings()
            DriverData.Prepare()
            Dim rider = DriverData.AddDriver("DRV41", "手当一郎")
            ' The last argument becomes the amount this driver is paid for the allowance, which
            ' the list below reads back as 3000.
            DriverData.AddAllowance(rider, "DRV燃料手当", True, 0D, 3000D)

            Using viewModel As New DriverAllowanceViewModel With {.OperatorInfo = FormTesting.SignedIn}
                Assert.Contains("DRV燃料手当", viewModel.Allowances.Select(Function(a) a.Name))
                Dim own = viewModel.BillAllowances.Single(Function(a) a.DriverId = rider)
                Assert.Equal({"DRV燃料手当", "3000"}, {own.AllowanceName, own.Price.ToString("0")})
                ' An allowance taken from the driver's settings and not yet stored for a bill has
                ' Id 0, and the later tests pick out stored rows by testing Id <> 0.
                Assert.Equal(0, own.Id)
            End Using
        End Sub

        <Fact>
        Public Sub AllowancesGeneratedForADriverAreStoredEditedForTheNextBillAndDeletedWhenTakenOffTheList()
            DriverData.Prepare()
            Dim rider = DriverData.AddDriver("DRV42", "手当二郎")
            DriverData.AddSlip("RPT-D421", rider, #5/10/2024#, 6000D, 4000D)
            DriverData.AddAllowance(rider, "DRV燃料手当", True, 0D, 3000D)
            DriverData.AddAllowance(rider, "DRV通信手当", True, 0D, 1000D)

            ' The first Generate returns both allowances set for the driver, and a second call
            ' right after returns none, so generating cannot hand out the same allowances twice.
            Dim generated = BillAllowances.Generate(rider)
            Assert.Equal(2, generated.Count)
            Assert.Empty(BillAllowances.Generate(rider))

            ' The list as the window's update command stores it: one allowance taken off, the other's amount changed.
            Dim edited = Belmeren.Tools.Utilities.CommonModule.DeepCopy(generated.Where(Function(a) a.AllowanceName = "DRV燃料手当").ToList())
            ' The deep copy leaves the generated list as it was, so Update receives the edited
            ' list next to the unchanged one and can see both the changed price and the allowance
            ' that was taken off.
            edited.Single().Price = 5000D
            BillAllowances.Update(edited, generated, rider)

            ' Create returns the stored allowances, which have a non-zero Id, together with the
            ' ones still taken from the settings, which have Id 0.
            Dim stored = BillAllowances.Create(rider)
            Assert.Equal({"DRV燃料手当"}, stored.Where(Function(a) a.Id <> 0).Select(Function(a) a.AllowanceName))
            ' The next bill takes the stored amount: 4,000 + 5,000 + the settings' 1,000 for the one taken off, taxed.
            Assert.Equal(10000D, DriverData.SearchBills().Single().SubTotal)
        End Sub

        <Fact>
        Public Sub TheAllowanceListShowsTheMastersAllowancesInTheirOrder()
            DriverData.Prepare()
            ' The rows are inserted in the reverse of their priorities, -1 then -2, so the list
            ' below can only show the -2 row first if it is sorted by priority and not by
            ' insertion.
            ReportData.Execute("insert into m_allowance (allowance_name, calculate_subject_type, default_price, subject_percent, is_tax, is_payment, priority) values ('DRV後手当', 0, 100, 0, 1, 1, -1), ('DRV先手当', 1, 0, 5, 0, 1, -2)")

            Using viewModel As New AllowanceListViewModel()
                Dim ours = viewModel.Allowances.Where(Function(a) a.Name.StartsWith("DRV")).ToList()
                Assert.Equal({"DRV先手当", "DRV後手当"}, ours.Select(Function(a) a.Name))
                ' The inserted calculate_subject_type values 1 and 0 come back as SalesSubtotal
                ' and None.
                Assert.Equal({CInt(CalculateSubjectType.SalesSubtotal), CInt(CalculateSubjectType.None)}, ours.Select(Function(a) CInt(a.CalculateSubjectType)))
                Assert.Equal(5D, ours(0).SubjectPercent)
            End Using
        End Sub

        <Fact>
        Public Sub AnEditMadeInTheListAfterAnUpdateIsStoredByTheNextUpdate()
            DriverData.Prepare()
            ' The scope names the view model's Add and Update, the two commands this test runs.
            Using New AnsweredDialogs("Belmeren.dss.Business.AllowanceListViewModel.Add", "Belmeren.dss.Business.AllowanceListViewModel.Update")
                Using viewModel As New AllowanceListViewModel()
                    ' The grid shows the collection the view model last announced.
                    Dim shown = viewModel.Allowances
                    ' Without following the replaced collection, the edit below would change an
                    ' object the view model no longer holds, and the second update would have
                    ' nothing to store.
                    AddHandler viewModel.PropertyChanged, Sub(sender, e) If e.PropertyName = "Allowances" Then shown = viewModel.Allowances
                    viewModel.NewName = "DRV新手当"
                    viewModel.AddCommand.Execute()
                    viewModel.UpdateCommand.Execute()

                    shown.Single(Function(a) a.Name = "DRV新手当").DefaultPrice = 500D
                    viewModel.UpdateCommand.Execute()

                    ' The stored value is read back through Allowances.Create, separately from the
                    ' view model, so it shows what the second update wrote.
                    Assert.Equal(500D, Allowances.Create().Single(Function(a) a.Name = "DRV新手当").DefaultPrice)
                End Using
            End Using
        End Sub

        <Fact>
        Public Sub AnAllowanceIsAddedToTheListOpenedWithoutTheSystemSettings()
            DriverData.Prepare()
            ' The settings are cleared before the view model is built, and the Finally block sets
            ' the instance flag again for the tests that come after.
            SystemInfo.Terminate()
            Try
                Using New AnsweredDialogs("Belmeren.dss.Business.AllowanceListViewModel.Add")
                    Using viewModel As New AllowanceListViewModel()
                        viewModel.NewName = "DRV新手当"
                        viewModel.AddCommand.Execute()

                        ' After Add, the list is expected to hold only the new allowance.
                        Assert.Equal({"DRV新手当"}, viewModel.Allowances.Select(Function(a) a.Name))
                    End Using
                End Using
            Finally
                ' Reset reloads the settings but leaves the instance flag Terminate cleared.
                GetType(SystemInfo).GetField("_hasInstance", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, True)
            End Try
        End Sub

        <Fact>
        Public Sub AnAllowanceOfTheMasterRenamedToANameInUseOrToNothingIsAnError()
            DriverData.Prepare()
            ' The two master rows have different names and priorities 1 and 2.
            ReportData.Execute("insert into m_allowance (allowance_name, calculate_subject_type, default_price, subject_percent, is_tax, is_payment, priority) values ('DRV甲手当', 0, 0, 0, 1, 1, 1), ('DRV乙手当', 0, 0, 0, 1, 1, 2)")

            Using viewModel As New AllowanceListViewModel()
                ' The error appears as soon as the name is set, with no command executed.
                viewModel.Allowances.Single(Function(a) a.Name = "DRV乙手当").Name = "DRV甲手当"
                Assert.Equal("編集した手当名は他で使用中です。", viewModel.Error)

                ' First is used because, after the rename above, two rows share that name.
                viewModel.Allowances.First(Function(a) a.Name = "DRV甲手当").Name = ""
                Assert.Equal("手当名は空にできません。", viewModel.Error)
            End Using
        End Sub

        <Fact>
        Public Sub AnAllowanceRenamedToANameInUseAfterAnUpdateIsAnError()
            DriverData.Prepare()
            ReportData.Execute("insert into m_allowance (allowance_name, calculate_subject_type, default_price, subject_percent, is_tax, is_payment, priority) values ('DRV甲手当', 0, 0, 0, 1, 1, 1)")
            ' Both Add and Update run here, so the renamed allowance is already stored when its
            ' name is changed.
            Using New AnsweredDialogs("Belmeren.dss.Business.AllowanceListViewModel.Add", "Belmeren.dss.Business.AllowanceListViewModel.Update")
                Using viewModel As New AllowanceListViewModel()
                    viewModel.NewName = "DRV乙手当"
                    viewModel.AddCommand.Execute()
                    viewModel.UpdateCommand.Execute()

                    ' The new name is already used by the master row inserted above.
                    viewModel.Allowances.Single(Function(a) a.Name = "DRV乙手当").Name = "DRV甲手当"

                    Assert.Equal("編集した手当名は他で使用中です。", viewModel.Error)
                End Using
            End Using
        End Sub

        <Fact>
        Public Sub AnAllowancesChangedCalculationSubjectIsStored()
            DriverData.Prepare()
            Dim rider = DriverData.AddDriver("DRV43", "手当三郎")
            DriverData.AddAllowance(rider, "DRV歩合手当", True, 5D, 0D)

            Dim generated = BillAllowances.Generate(rider)
            ' The whole generated list is copied, because the driver has only the one allowance.
            Dim edited = Belmeren.Tools.Utilities.CommonModule.DeepCopy(generated.ToList())
            edited.Single().CalculateSubjectType = CalculateSubjectType.SalesSubtotal
            BillAllowances.Update(edited, generated, rider)

            ' Only the stored row has a non-zero Id, so this reads what Update wrote, not the copy
            ' taken from the settings.
            Assert.Equal(CalculateSubjectType.SalesSubtotal, BillAllowances.Create(rider).Single(Function(a) a.Id <> 0).CalculateSubjectType)
        End Sub

    End Class

End Namespace
