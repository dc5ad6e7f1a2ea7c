Imports Belmeren.dss.Business
Imports Xunit

''' <summary>
''' The driver windows: list, edit, select and attendance, through their view models against the database.
''' </summary>
<Collection("Database")>
Public Class DriverWindowTests

    <Fact>
    Public Sub TheDriverListShowsDriversInServiceOrRetiredAsChosen()
        Dim active = NewDriver("在職ドライバー")
        Dim retired = NewDriver("退職ドライバー", retired:=True)
        Using vm As New DriverListViewModel With {.OperatorInfo = NewOperator()}
            ' IsIncumbent lists drivers in service only, and IsRetired switches the list to
            ' retired drivers only.
            vm.IsIncumbent = True
            Assert.Contains(vm.Drivers, Function(d) d.DriverId = active)
            Assert.DoesNotContain(vm.Drivers, Function(d) d.DriverId = retired)

            vm.IsRetired = True

            Assert.Contains(vm.Drivers, Function(d) d.DriverId = retired)
            Assert.DoesNotContain(vm.Drivers, Function(d) d.DriverId = active)
            ' Once the list shows retired drivers, Edit is not available.
            Assert.False(vm.EditCommand.CanExecute)
        End Using
    End Sub

    <Fact>
    Public Sub ANewDriverIsRegisteredUnderTheFreeCode()
        Using New AnsweredDialogs("Belmeren.dss.Business.DriverEditViewModel.Regist")
            ' DriverId 0 opens the window for a new driver, and a code is already filled in when
            ' the view model is built.
            Using vm As New DriverEditViewModel With {.OperatorInfo = NewOperator(), .DriverId = 0}
                Dim code = vm.Driver.DriverCode
                Assert.False(String.IsNullOrEmpty(code))
                vm.Driver.Name = "新規ドライバー"

                vm.RegistCommand.Execute()

                ' IsUpdate turns true once the save has gone through.
                Assert.True(vm.IsUpdate)
                Assert.Equal("新規ドライバー", Convert.ToString(ReadSql("select rider_mei from m_rider where rider_code = @p0 and sakujo_flg = 0", code)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ADriverIsNotRegisteredWithoutANameOrUnderAnotherDriversCode()
        Dim other = NewDriver("先にいるドライバー")
        Dim code = Convert.ToString(ReadSql("select rider_code from m_rider where id = @p0", other))
        Using vm As New DriverEditViewModel With {.OperatorInfo = NewOperator(), .DriverId = 0}
            ' With no name entered, this message is what Validate returns.
            Assert.Equal("ドライバー名を入力してください。", vm.Validate())

            vm.Driver.Name = "重複ドライバー"
            vm.Driver.DriverCode = code

            ' A code already held by another driver makes the message name that code.
            Assert.Contains(code, vm.Validate())
        End Using
    End Sub

    <Fact>
    Public Sub AStoredDriverIsLoadedWithItsVehiclesLockedAndCanBeDeleted()
        Dim id = NewDriver("削除ドライバー")
        Using New AnsweredDialogs("Belmeren.dss.Business.DriverEditViewModel.Delete")
            Using vm As New DriverEditViewModel With {.OperatorInfo = NewOperator(), .DriverId = id}
                Assert.Equal("削除ドライバー", vm.Driver.Name)
                ' A stored driver loads with IsLock set.
                Assert.True(vm.Driver.IsLock)
                Assert.True(vm.DeleteCommand.CanExecute)

                vm.DeleteCommand.Execute()

                Assert.True(vm.IsUpdate)
                ' Deleting only sets sakujo_flg to 1, so the row stays in the table.
                Assert.Equal(1, Convert.ToInt32(ReadSql("select sakujo_flg from m_rider where id = @p0", id)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AStoredDriverChangedAndThenRetiredKeepsItsOneRow()
        Dim id = NewDriver("変更前ドライバー")
        Dim code = Convert.ToString(ReadSql("select rider_code from m_rider where id = @p0", id))
        Using New AnsweredDialogs("Belmeren.dss.Business.DriverEditViewModel.Regist")
            Using vm As New DriverEditViewModel With {.OperatorInfo = NewOperator(), .DriverId = id}
                vm.Driver.Name = "変更後ドライバー"
                vm.RegistCommand.Execute()
            End Using
            Using vm As New DriverEditViewModel With {.OperatorInfo = NewOperator(), .DriverId = id}
                vm.Driver.IsRetired = True
                vm.RegistCommand.Execute()
            End Using
        End Using

        ' Two saves under the same code leave one row, so editing updates the stored driver in
        ' place.
        Assert.Equal(1, Convert.ToInt32(ReadSql("select count(*) from m_rider where rider_code = @p0", code)))
        ' The retiring save kept the name from the first edit and set taishoku_flg to 1.
        Assert.Equal("変更後ドライバー", Convert.ToString(ReadSql("select rider_mei from m_rider where id = @p0 and taishoku_flg = 1", id)))
    End Sub

    <Fact>
    Public Sub AStoredDriverChangedKeepsItsSecondVehicle()
        Dim id = NewDriver("保有車2ドライバー")
        ' The second vehicle is written straight to the table so that the edit below does not
        ' touch it.
        RunSql("update m_rider set vehicle_mei2 = '軽バン', vehicle_no2 = '品川480あ1234' where id = @p0", id)
        Using New AnsweredDialogs("Belmeren.dss.Business.DriverEditViewModel.Regist")
            Using vm As New DriverEditViewModel With {.OperatorInfo = NewOperator(), .DriverId = id}
                Assert.Equal("軽バン", vm.Driver.VehicleName2)
                vm.Driver.Telephone = "03-1234-5678"
                vm.RegistCommand.Execute()
            End Using
        End Using

        ' Saving another field must leave the second vehicle's name and number as stored.
        Assert.Equal("品川480あ1234", Convert.ToString(ReadSql("select vehicle_no2 from m_rider where id = @p0 and vehicle_mei2 = '軽バン'", id)))
    End Sub

    <Fact>
    Public Sub AChosenDriverIsAcceptedAndAnUnchosenOneIsNot()
        Dim id = NewDriver("選択ドライバー")
        Using vm As New DriverSelectViewModel With {.OperatorInfo = NewOperator()}
            ' Accept stays disabled until a driver is chosen.
            Assert.False(vm.AcceptCommand.CanExecute)
            vm.Driver = vm.Drivers.Single(Function(d) d.DriverId = id)
            Assert.Equal("選択ドライバー", vm.DriverName)

            vm.AcceptCommand.Execute()

            Assert.True(vm.IsSelect)
            ' After Accept, the view model reports the chosen driver's id.
            Assert.Equal(id, vm.DriverId)
        End Using
    End Sub

    <Fact>
    Public Sub TheAttendanceListLoadsTheDriversInServiceOffDuty()
        ' Registering attendance (Drivers.UpdateAttend/UpdateLeave, Driver.UpdateAttend) holds WPF message boxes, so the
        ' attend and leave commands do not run under Mono.
        Dim id = NewDriver("出勤前ドライバー")
        ' A retired driver is created to check that the attendance list leaves it out.
        Dim retired = NewDriver("退職後ドライバー", retired:=True)
        Using vm As New DriverAttendViewModel With {.OperatorInfo = NewOperator()}
            Assert.False(vm.Drivers.Single(Function(d) d.DriverId = id).IsAttend)
            Assert.DoesNotContain(vm.Drivers, Function(d) d.DriverId = retired)
            Assert.True(vm.AttendCommand.CanExecute)
            ' Nothing has been saved yet, so IsUpdate is still false.
            Assert.False(vm.IsUpdate)
        End Using
    End Sub

End Class
