Imports System.IO
Imports System.Xml.Linq
Imports Belmeren.dss.Business
Imports Belmeren.Mivetia.Order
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
        ''' Picks the pattern through the binding ChargeControl.xaml declares on its combo (WPF does not run here: the
        ''' binding is applied as WPF applies it).
        ''' </summary>
        Private Shared Sub PickInCombo(viewModel As ChargeViewModel, picked As PatternInfo)
            Dim xaml = XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "020_BelmerenMivetiaOrder", "src", "ChargeControl.xaml"))
            Dim combo = xaml.Descendants().Single(Function(e) e.Attributes().Any(Function(a) a.Name.LocalName = "Name" AndAlso a.Value = "comboPattern"))
            Dim binding = combo.Attributes().Single(Function(a) a.Name.LocalName.StartsWith("Selected") AndAlso a.Value.StartsWith("{Binding "))
            CallByName(viewModel, binding.Value.Substring(9).TrimEnd("}"c), CallType.Let, If(binding.Name.LocalName = "SelectedItem", CObj(picked), picked.Id))
        End Sub

    End Class

End Namespace
