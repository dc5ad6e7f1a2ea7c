Imports System.IO
Imports System.Xml.Linq
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Order
Imports Belmeren.Mivetia.Order2
Imports Belmeren.Tests.VB.Forms
Imports Belmeren.Tests.VB.Forms.FormTesting
Imports Livet.Messaging
Imports Xunit
Imports WpfStandIns = Belmeren.Tests.WpfStandIns

Namespace Order

    ''' <summary>
    ''' The charge panel's commands as ChargeControl starts them (its context menu): the tax dialog gives the sales
    ''' tollway its amount without tax, the discount dialog edits the order's own charge, and the tollway doubles for
    ''' a return trip up to its limit. The dialogs are answered the way the windows the messages open would.
    ''' </summary>
    <Collection("Database")>
    Public Class ChargeTests
        Implements IDisposable

        Public Sub New()
            FormTesting.Prepare()
            WpfStandIns.ClearShown()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            WpfStandIns.ClearShown()
        End Sub

        <Fact>
        Public Sub TheDialogsAndTheReturnTollwayChangeTheOrdersCharge()
            Dim viewModel As New ChargeViewModel(SignedIn)
            Dim charge As New Charge()
            charge.SetTaxRate(New Date(2024, 4, 1))
            viewModel.Charge = charge
            Dim receiver As Action(Of InteractionMessage) =
                Sub(message)
                    Dim transition = TryCast(message, TransitionMessage)
                    Dim tax = TryCast(transition?.TransitionViewModel, TaxViewModel)
                    If tax IsNot Nothing Then
                        tax.TargetDate = New Date(2024, 4, 1)
                        tax.IncludedPrice = 1100D
                        tax.Ok()
                    End If
                    Dim discount = TryCast(transition?.TransitionViewModel, CustomerDiscountViewModel)
                    If discount IsNot Nothing Then
                        discount.Charge.CustomerDiscount = 500D
                    End If
                End Sub
            Ark.ArkData.Listen(viewModel.Messenger, receiver)

            Assert.True(viewModel.TaxCommand.CanExecute)
            viewModel.TaxCommand.Execute()
            Assert.Equal(1000D, charge.PriceSalesTollway.GetValueOrDefault())
            viewModel.DiscountCommand.Execute()
            Assert.Equal(500D, charge.CustomerDiscount.GetValueOrDefault())

            charge.PriceTollWay = 4000000D
            viewModel.TollwayCommand.Execute()
            Assert.Equal(8000000D, charge.PriceTollWay.GetValueOrDefault())
            viewModel.TollwayCommand.Execute()
            Assert.Equal(8000000D, charge.PriceTollWay.GetValueOrDefault())
            Assert.Equal({"高速料金: 高速料金の上限値 10,000,000 円を超えるため、往復料金の設定はできません。"}, WpfStandIns.Shown)
            GC.KeepAlive(receiver)
        End Sub

        ''' <summary>
        ''' The pattern picked in the panel's combo reaches its view model through the binding ChargeControl.xaml
        ''' declares.
        ''' </summary>
        <Fact>
        Public Sub APatternPickedInTheComboReachesTheViewModel()
            Dim viewModel As New ChargeViewModel(SignedIn)
            viewModel.Initialize()
            Dim picked = viewModel.Patterns.Last()

            PickInCombo(viewModel, picked)

            Assert.Same(picked, viewModel.PatternInfo)
        End Sub

        ''' <summary>
        ''' A pattern picked in the combo runs the command ChargeControl hands its ChangePattern (a new charge with that
        ''' pattern's unit and rates); a stored order's pattern, set while the order windows lock the panel for the
        ''' load, does not, so the order's charge stays.
        ''' </summary>
        <Fact>
        Public Sub APickedPatternRunsChangePatternAndALoadedOneKeepsTheCharge()
            Dim firstId = NewPattern("距離制")
            Dim pickedId = NewPattern("個数制")
            Dim viewModel As New ChargeViewModel(SignedIn)
            viewModel.Initialize()
            Dim ran As New List(Of PatternInfo)
            viewModel.ChangePatternCommand.ExecuteAction = Sub() ran.Add(viewModel.PatternInfo)
            Dim picked = viewModel.Patterns.Single(Function(p) p.Id = pickedId)

            PickInCombo(viewModel, picked)
            viewModel.IsLock = True
            viewModel.SetPattern(firstId, ValidEvent.Valid)
            viewModel.IsLock = False

            Assert.Equal({picked}, ran)
            Assert.Equal(firstId, viewModel.PatternInfo.Id)
        End Sub

        ''' <summary>
        ''' Counts and the option price typed in an order window's charge panel, through the bindings of ChargeControl.xaml's
        ''' 距離外, 中間, 待機 and オプション料金 boxes, are priced, registered with the order and shown again when it is opened;
        ''' the panel's nine unit boxes show the unit of the picked pattern.
        ''' </summary>
        <Fact>
        Public Sub CountsTypedInThePanelArePricedStoredAndShownAgain()
            Dim patternId = NewPattern("個数制")
            Execute("update m_ryoukin_kihon set calculate_type = @p1 where pattern_id = @p0", patternId, CInt(Belmeren.dss.Map.CalculateType.Count))
            Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name, unit_size, price, calculate_type) values (@p0, @p1, '個数制', 10, 500, @p2)", patternId, CInt(PriceTypes.WaitLoad), CInt(Belmeren.dss.Map.CalculateType.Count))
            Dim customer = Belmeren.dss.Business.Customer.Create(NewCustomer(Unique("K"), Unique("料金欄"), "リョウキンラン", billedToItself:=True))
            customer.Telephone = "03-1111-2222"
            Dim order As New OrderViewModel(Nothing, SignedIn) With {.AccountDate = Date.Today, .IsAccept = True, .IsAcceptButtonEnabled = True}
            For Each place In {order.ClientViewModel, order.ReceiptViewModel, order.DeliverViewModel, order.AccountViewModel}
                place.Customer = customer
            Next
            order.ReceiptScheduleViewModel.Schedule = Date.Today.AddHours(10)
            order.DeliverScheduleViewModel.Schedule = Date.Today.AddHours(15)
            Dim panel = order.ChargeViewModel
            ' What ChargeControl hands the command and runs when it loads (its ChangePattern): a new charge with the pattern's rates.
            panel.ChangePatternCommand.ExecuteAction = Sub()
                                                           panel.Charge = New Charge With {.TaxRate = Tax.Create(Date.Today).Rate}
                                                           panel.SetRate(panel.PatternInfo.Id)
                                                       End Sub
            panel.ChangePatternCommand.Execute(Nothing)
            PickInCombo(panel, panel.Patterns.Single(Function(p) p.Id = patternId))
            Dim rows = {"gridBasic", "gridOutside", "gridExtra", "gridStopat", "gridWait", "gridAgent", "gridHand", "gridStorage", "gridAssist"}
            Assert.All(rows, Sub(row) Assert.Equal("個", Bound(panel, Paths(row)(1))))

            For Each typed In {("gridBasic", 10D), ("gridOutside", 10D), ("gridExtra", 20D), ("gridWait", 30D), ("gridOption", 700D)}
                TypeIn(panel, Paths(typed.Item1)(0), typed.Item2)
            Next
            Assert.Equal({1000D, 2000D, 1500D}, {"gridOutside", "gridExtra", "gridWait"}.Select(Function(row) CDec(Bound(panel, Paths(row)(2)))))
            Assert.Equal(15200D, panel.Charge.PriceSubSales.GetValueOrDefault())
            Using New AnsweredDialogs("Belmeren.Mivetia.Order.OrderViewModel.Register", "Belmeren.Mivetia.Order.OrderWindow.ValidateDriver")
                order.RegisterCommand.Execute()
            End Using

            ' The order opened again in the cleared window, as OrderWindow.SetOrderData loads it.
            panel.Clear()
            panel.IsLock = True
            panel.SetPattern(patternId, ValidEvent.Valid)
            panel.SetCharge(order.PreviewId, order.AccountDate)
            panel.IsLock = False
            Assert.Equal({10D, 20D, 30D, 700D}, {"gridOutside", "gridExtra", "gridWait", "gridOption"}.Select(Function(row) CDec(Bound(panel, Paths(row)(0)))))
            Assert.Equal(1500D, CDec(Bound(panel, Paths("gridWait")(2))))
            Assert.Equal("個", Bound(panel, Paths("gridBasic")(1)))
        End Sub

        ''' <summary>
        ''' Picks the pattern through the binding ChargeControl.xaml declares on its combo (WPF does not run here: the
        ''' binding is applied as WPF applies it).
        ''' </summary>
        Private Shared Sub PickInCombo(viewModel As ChargeViewModel, picked As PatternInfo)
            Dim combo = Named("comboPattern")
            Dim binding = combo.Attributes().Single(Function(a) a.Name.LocalName.StartsWith("Selected") AndAlso a.Value.StartsWith("{Binding "))
            CallByName(viewModel, binding.Value.Substring(9).TrimEnd("}"c), CallType.Let, If(binding.Name.LocalName = "SelectedItem", CObj(picked), picked.Id))
        End Sub

        ''' <summary>ChargeControl.xaml, read once.</summary>
        Private Shared ReadOnly Xaml As XDocument = XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "Belmeren.Mivetia.Order", "ChargeControl.xaml"))

        ''' <summary>The element of ChargeControl.xaml with the name.</summary>
        Private Shared Function Named(name As String) As XElement
            Return Xaml.Descendants().Single(Function(e) e.Attributes().Any(Function(a) a.Name.LocalName = "Name" AndAlso a.Value = name))
        End Function

        ''' <summary>The binding paths of the boxes (Text or Value) of a row of the panel, in the XAML's order: count, unit, price.</summary>
        Private Shared Function Paths(row As String) As String()
            Return Named(row).Descendants().Attributes().Where(Function(a) (a.Name.LocalName = "Text" OrElse a.Name.LocalName = "Value") AndAlso a.Value.StartsWith("{Binding ")).
                Select(Function(a) a.Value.Substring(9).TrimEnd("}"c)).ToArray()
        End Function

        ''' <summary>What a binding path names on the view model, as WPF's binding reads it.</summary>
        Private Shared Function Bound(viewModel As Object, path As String) As Object
            Return path.Split("."c).Aggregate(viewModel, Function(source, name) CallByName(source, name, CallType.Get))
        End Function

        ''' <summary>Sets what a binding path names on the view model, as WPF's binding does when its box is typed in.</summary>
        Private Shared Sub TypeIn(viewModel As Object, path As String, value As Object)
            Dim owner = path.Substring(0, path.LastIndexOf("."c))
            CallByName(Bound(viewModel, owner), path.Substring(owner.Length + 1), CallType.Let, value)
        End Sub

    End Class

End Namespace
