Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Xunit

''' <summary>
''' The delivery pattern window and the price windows it opens: their view models' commands against the database.
''' </summary>
<Collection("Database")>
Public Class PriceWindowTests

    <Fact>
    Public Sub ThePatternListLoadsForTheOperatorAndKeepsTheSelectionOnReload()
        Dim first = NewPattern("種別A")
        Dim second = NewPattern("種別B")
        Using vm As New DeliverPatternViewModel With {.OperatorInfo = NewOperator()}
            Assert.Contains(vm.Patterns, Function(p) p.Id = first)
            ' The second pattern is selected so the reload can show that the selection is kept.
            vm.PatternInfo = vm.Patterns.Single(Function(p) p.Id = second)

            vm.LoadPatterns()

            ' After the reload the selection still points at the same id, and its name comes from
            ' the fresh data.
            Assert.Equal(second, vm.PatternInfo.Id)
            Assert.Equal("種別B", vm.PatternInfo.Name)
        End Using
    End Sub

    <Fact>
    Public Sub NoPriceWindowOpensWithoutASelectedPattern()
        Using vm As New DeliverPatternViewModel()
            ' A view model with no pattern selected enables none of the three price windows.
            Assert.False(vm.BasePriceCommand.CanExecute)
            Assert.False(vm.AreaCommand.CanExecute)
            Assert.False(vm.DistanceCommand.CanExecute)
        End Using
    End Sub

    <Fact>
    Public Sub TheAreaTableShowsTheStoredPricesAndClearEmptiesThem()
        ' Saving (AreaPrices.Insert/Update) sets WPF's wait cursor, so the update command does not run under Mono.
        Dim pattern = PatternInfo.Create(NewPattern("区間"))
        ' The stored row is the Suginami-to-Chiyoda price that the view model exposes as
        ' SuginamiToChiyoda.
        RunSql("insert into m_area_price (pattern_id, area_name_1, area_name_2, price) values (@p0, '東京都杉並区', '東京都千代田区', 3200)", pattern.Id)
        Using vm As New AreaTableViewModel(pattern)
            Assert.True(vm.AreaPrices.HasData)
            Assert.Equal(3200D, vm.AreaPrices.SuginamiToChiyoda.Price)
            ' Copy is enabled once the table holds data.
            Assert.True(vm.CopyCommand.CanExecute)

            ' Clear resets the loaded price to 0 in the view model; only that in-memory value is
            ' checked.
            vm.ClearCommand.Execute()

            Assert.Equal(0D, vm.AreaPrices.SuginamiToChiyoda.Price)
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyAreaTableCanBeNeitherCopiedNorDeleted()
        Using vm As New AreaTableViewModel(PatternInfo.Create(NewPattern("区間なし")))
            ' For a pattern with no stored prices, neither Copy nor Delete is enabled.
            Assert.False(vm.CopyCommand.CanExecute)
            Assert.False(vm.DeleteCommand.CanExecute)
        End Using
    End Sub

    <Fact>
    Public Sub TheAreaCopyOffersEveryOtherPatternAndCopiesOnlyOnceOneIsChosen()
        Dim origin = PatternInfo.Create(NewPattern("複写元"))
        Dim target = NewPattern("複写先")
        Using vm As New AreaCopyViewModel With {.OperatorInfo = NewOperator(), .AreaPrices = AreaPrices.Create(origin), .OriginInfo = origin}
            ' The origin pattern is not offered as a copy target.
            Assert.DoesNotContain(vm.Infos, Function(p) p.Id = origin.Id)
            Assert.False(vm.CopyCommand.CanExecute)

            vm.ActiveInfo = vm.Infos.Single(Function(p) p.Id = target)

            Assert.True(vm.CopyCommand.CanExecute)
            ' Choosing a target also moves the area prices onto that pattern.
            Assert.Equal(target, vm.AreaPrices.PatternInfo.Id)
        End Using
    End Sub

    <Fact>
    Public Sub TheDistanceCopyLeavesTheOriginOutAndNeedsAnotherTarget()
        Dim origin = PatternInfo.Create(NewPattern("距離元"))
        ' The candidate list comes from the operator's patterns, and the view model drops the
        ' origin from it.
        Dim patterns = PatternInfos.Create(NewOperator(), False)
        Using vm As New DistanceCopyViewModel(origin, patterns)
            Assert.DoesNotContain(vm.Infos, Function(p) p.Id = origin.Id)
            Assert.False(vm.CopyCommand.CanExecute)

            ' This needs at least one pattern in the database besides the origin, or First throws.
            vm.ActiveInfo = vm.Infos.First()

            Assert.True(vm.CopyCommand.CanExecute)
        End Using
    End Sub

    <Fact>
    Public Sub TheBasePriceIsSavedByPriceTypeAndReadBack()
        Dim id = NewPattern("基本")
        Using New AnsweredDialogs("Belmeren.dss.Business.BasePriceViewModel.Update01", "Belmeren.dss.Business.BasePriceViewModel.Update02")
            Using vm As New BasePriceViewModel With {.OperatorInfo = NewOperator(), .PatternInfo = PatternInfo.Create(id)}
                Assert.Equal("基本", vm.Price.PatternName)
                ' The new pattern loads with a first distance price of 1000, and the test checks
                ' that this value survives the save.
                Assert.Equal(1000D, vm.Price.BasicDistancePrice1)
                vm.Price.WaitLoadUnit = 30
                vm.Price.WaitLoadPrice = 500D
                vm.Price.CancelPrice = 2000D

                vm.UpdateCommand.Execute()

                ' The wait-load price is stored under its price type id. The other values are
                ' checked through a fresh Load.
                Assert.Equal(500D, Convert.ToDecimal(ReadSql("select price from m_ryoukin_kihon where pattern_id = @p0 and ryoukin_kbn_id = @p1", id, CInt(PriceTypes.WaitLoad))))
                Dim stored = BasePriceViewModel.Load(id)
                Assert.Equal(30, stored.WaitLoadUnit)
                Assert.Equal(2000D, stored.CancelPrice)
                Assert.Equal(1000D, stored.BasicDistancePrice1)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DecliningToShortenTheDistanceTableKeepsItsLength()
        Belmeren.Tests.WpfStandIns.Install()
        Using vm As New DistanceWindowViewModel(PatternInfo.Create(NewPattern("距離")))
            vm.Initialize()
            Assert.Equal(100, vm.MaxDistance)

            ' Declining means the shorter maximum must not be applied.
            Belmeren.Tests.WpfStandIns.AnswerYes = False
            Try
                vm.MaxDistance = 50
            Finally
                ' ClearShown runs even if the setter throws, so the next test does not see dialogs
                ' shown in this one.
                Belmeren.Tests.WpfStandIns.ClearShown()
            End Try

            ' The table keeps its 100 rows, and MaxDistance goes back to 100.
            Assert.Equal(100, vm.DistancePrices.Count)
            Assert.Equal(100, vm.MaxDistance)
        End Using
    End Sub

End Class
