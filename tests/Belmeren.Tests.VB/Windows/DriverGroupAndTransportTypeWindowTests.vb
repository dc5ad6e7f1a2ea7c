Imports Belmeren.dss.Business
Imports Xunit

''' <summary>
''' The driver group and transport type windows' view models (they build once BaseViewModel has _errors and Error).
''' </summary>
<Collection("Database")>
Public Class DriverGroupAndTransportTypeWindowTests

    <Fact>
    Public Sub AnAddedDriverGroupIsStoredOnUpdateAndAgainAfterAnEdit()
        ' NewId makes the name unique, so reruns do not match groups stored earlier.
        Dim name = "G" & NewId().ToString()
        Using New AnsweredDialogs("Belmeren.Mivetia.Order.DriverGroupViewModel.Add", "Belmeren.Mivetia.Order.DriverGroupViewModel.Update01",
                                  "Belmeren.Mivetia.Order.DriverGroupViewModel.Update02")
            Using vm As New DriverGroupViewModel With {.OperatorInfo = NewOperator()}
                vm.NewName = name
                vm.AddCommand.Execute()
                Dim group = vm.Groups.Single(Function(g) g.Name = name)
                ' An added group takes the highest order number, which places it last.
                Assert.Equal(vm.Groups.Max(Function(g) g.OrderNo), group.OrderNo)

                vm.UpdateCommand.Execute()

                ' GroupId is set by the first Update. The second Update therefore has to change
                ' the stored row rather than add another.
                Assert.NotEqual(0, group.GroupId)
                group.IsSendMail = True
                vm.UpdateCommand.Execute()

                ' The flag is read back through a fresh load, so the check is against the database
                ' and not the view model's copy.
                Assert.True(DriverGroups.Create(NewOperator()).Single(Function(g) g.GroupId = group.GroupId).IsSendMail)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AGroupNeedsANameToBeAddedAndACheckToBeDeleted()
        Using vm As New DriverGroupViewModel With {.OperatorInfo = NewOperator()}
            ' Add stays disabled while NewName is empty.
            Assert.False(vm.AddCommand.CanExecute)
            vm.Groups.Add(New DriverGroup With {.Name = "未登録"})
            Assert.False(vm.DeleteCommand.CanExecute)

            ' Delete becomes available only once a row is checked.
            vm.Groups.Last().IsChecked = True

            Assert.True(vm.DeleteCommand.CanExecute)
        End Using
    End Sub

    <Fact>
    Public Sub AnAddedTransportTypeIsStoredOnUpdate()
        Dim name = "T" & NewId().ToString()
        Using New AnsweredDialogs("Belmeren.Mivetia.Order.TransportTypeModel.Add", "Belmeren.Mivetia.Order.TransportTypeModel.Update01",
                                  "Belmeren.Mivetia.Order.TransportTypeModel.Update02")
            Using vm As New TransportTypeViewModel()
                ' Transport types follow the same rule: Add needs a name first.
                Assert.False(vm.AddCommand.CanExecute)
                vm.NewName = name

                vm.AddCommand.Execute()
                vm.UpdateCommand.Execute()

                ' A fresh load checks that the name reached the database.
                Assert.Contains(TransportTypes.Create(), Function(t) t.Name = name)
            End Using
        End Using
    End Sub

End Class
