' A WPF control for entering charges that forwards its public properties to a ChargeViewModel
' taken from DataContext. When the constructor or OnDataContextChanged finds a ChargeViewModel, it
' points the view model's ChangePatternCommand at ChangePattern. ChangePattern builds a new Charge
' that keeps the current tax rate, then raises SelectedChanged unless IsLock is set. OnLoaded runs
' ChangePattern once under IsLock and then orders the fee grids' rows and tab stops according to
' IsPriceExtraSalesAll. Getters return defaults when no view model is attached, but setters and
' SetPattern need one.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities

''' <summary>
''' ChargeControl.xaml の相互作用ロジック
''' </summary>
Partial Public NotInheritable Class ChargeControl
    Inherits UserControl
    ''' <summary>
    ''' Set by the constructor and OnDataContextChanged; most members dereference it without a null
    ''' check.
    ''' </summary>
    Dim _viewModel As ChargeViewModel

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        Call InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _viewModel = DirectCast(DataContext, ChargeViewModel)

        If _viewModel IsNot Nothing Then
            If _viewModel.ChangePatternCommand IsNot Nothing Then
                _viewModel.ChangePatternCommand.ExecuteAction =
                    New Action(AddressOf ChangePattern)
            End If
        End If
    End Sub

    Public Sub SetPattern(patternId As Integer, validEvent As ValidEvent)
        _viewModel.SetPattern(patternId, validEvent)
    End Sub

    ''' <summary>
    ''' Raised only from ChangePattern, and only while IsLock is False, so the initial pass in
    ''' OnLoaded never raises it.
    ''' </summary>
    Public Event SelectedChanged(sender As Object, e As EventArgs)

    Public Property Account() As Account
        Get
            Return _viewModel?.Account
        End Get
        Set(value As Account)
            _viewModel.Account = value
        End Set
    End Property

    Public Property BaseCount() As Decimal
        Get
            ' With no view model, the null-conditional yields an empty Nullable and
            ' GetValueOrDefault turns it into 0.
            Return (_viewModel?.Charge.BaseCount).GetValueOrDefault
        End Get
        Set(value As Decimal)
            _viewModel.Charge.BaseCount = value
        End Set
    End Property

    Public ReadOnly Property IsDistance As Boolean
        Get
            ' Reads the combo box selection directly, so with nothing selected the result is
            ' False.
            Dim selectedPattern = DirectCast(comboPattern.SelectedItem, PatternInfo)
            If selectedPattern IsNot Nothing Then
                Return selectedPattern.IsDistance
            Else
                Return False
            End If
        End Get
    End Property

    Public Property IsLock() As Boolean
        Get
            Return If(_viewModel?.IsLock, False)
        End Get
        Set(value As Boolean)
            _viewModel.IsLock = value
        End Set
    End Property

    Public Property PriceBase() As Decimal
        Get
            Return (_viewModel?.Charge.PriceBase).GetValueOrDefault
        End Get
        Set(value As Decimal)
            _viewModel.Charge.PriceBase = value
        End Set
    End Property

    Public ReadOnly Property PriceExtra() As Decimal
        Get
            Return (_viewModel?.Charge.PriceExtra).GetValueOrDefault
        End Get
    End Property

    Public Property PriceTollway() As Decimal
        Get
            Return (_viewModel?.Charge.PriceTollWay).GetValueOrDefault
        End Get
        Set(value As Decimal)
            _viewModel.Charge.PriceTollWay = value
        End Set
    End Property

    Public Property PriceSalesTollway() As Decimal
        Get
            Return (_viewModel?.Charge.PriceSalesTollway).GetValueOrDefault
        End Get
        Set(value As Decimal)
            _viewModel.Charge.PriceSalesTollway = value
        End Set
    End Property

    Private Sub OnDataContextChanged(sender As Object, e As DependencyPropertyChangedEventArgs)
        ' Any other DataContext type leaves the earlier _viewModel and its command wiring in
        ' place.
        If TypeOf DataContext Is ChargeViewModel Then
            _viewModel = DirectCast(DataContext, ChargeViewModel)
            If _viewModel.ChangePatternCommand IsNot Nothing Then
                _viewModel.ChangePatternCommand.ExecuteAction =
                    New Action(AddressOf ChangePattern)
            End If

        End If
    End Sub

    Private Sub OnLoaded(sender As Object, e As RoutedEventArgs)
        ' In the designer the view model may be missing, so no layout or pattern work is done
        ' there.
        If DesignerProperties.GetIsInDesignMode(Me) Then Return

        ' The lock keeps ChangePattern from raising SelectedChanged, and Finally clears it even if
        ' ChangePattern throws.
        _viewModel.IsLock = True
        Try
            ChangePattern()

            If _viewModel.IsPriceExtraSalesAll Then
                SetControlsExtraAll()
            Else
                SetControlsExtraDefault()
            End If
        Finally
            _viewModel.IsLock = False
        End Try

    End Sub

    Private Sub ChangePattern()
        If DataContext Is Nothing OrElse _viewModel.IsDisposed Then Return

        _viewModel.SetPatternInfo()

        ' An existing Charge with rate r hands r to the new Charge. Only when Charge is Nothing is
        ' the rate read from Tax.Create for ServerDate.Now.
        Dim taxRate = If(_viewModel.Charge Is Nothing,
            Tax.Create(ServerDate.Now).Rate, _viewModel.Charge.TaxRate) ' To avoid reset to default rate.
        ' Replacing Charge discards every earlier amount, such as BaseCount, PriceBase and the
        ' tollway prices, so the calls below must run after it.
        _viewModel.Charge = New Charge With {.TaxRate = taxRate}

        ' Depends on the PatternInfo that SetPatternInfo just set, so these two calls must keep
        ' their order.
        _viewModel.SetRate(_viewModel.PatternInfo.Id)
        _viewModel.SetAccount()
        _viewModel.Charge.StopAtCount = _viewModel.StopAtCount

        If _viewModel.IsLock Then Return

        RaiseEvent SelectedChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub SetControlsExtraAll()
        ' Grids are placed every second row starting at row 2. Stopat lands on 2 and Other on 16;
        ' with IsUsePriceOutside, Outside takes 18, Extra 20 and CustomerDiscount 22, and without
        ' it Extra takes 18 and CustomerDiscount 20.
        Dim row = 2
        SetGrid(row, gridStopat)
        row += 2
        SetGrid(row, gridWait)
        row += 2
        SetGrid(row, gridAgent)
        row += 2
        SetGrid(row, gridHand)
        row += 2
        SetGrid(row, gridStorage)
        row += 2
        SetGrid(row, gridAssist)
        row += 2
        SetGrid(row, gridOption)
        row += 2
        SetGrid(row, gridOther)
        If SystemInfo.IsUsePriceOutside Then
            row += 2
            SetGrid(row, gridOutside)
        End If
        row += 2
        SetGrid(row, gridExtra)
        row += 2
        SetGrid(row, gridCustomerDiscount)

        ' Tab indexes follow the row order from 6 to 15; gridOutside gets no index here.
        KeyboardNavigation.SetTabIndex(gridStopat, 6)
        KeyboardNavigation.SetTabIndex(gridWait, 7)
        KeyboardNavigation.SetTabIndex(gridAgent, 8)
        KeyboardNavigation.SetTabIndex(gridHand, 9)
        KeyboardNavigation.SetTabIndex(gridStorage, 10)
        KeyboardNavigation.SetTabIndex(gridAssist, 11)
        KeyboardNavigation.SetTabIndex(gridOption, 12)
        KeyboardNavigation.SetTabIndex(gridOther, 13)
        KeyboardNavigation.SetTabIndex(gridExtra, 14)
        KeyboardNavigation.SetTabIndex(gridCustomerDiscount, 15)
    End Sub

    Private Sub SetControlsExtraDefault()
        ' Outside, when enabled, and Extra come first. With Outside, Outside is 2, Extra 4, Stopat
        ' 6 and CustomerDiscount 22; without it, Extra is 2 and CustomerDiscount 20.
        Dim row = 2
        If SystemInfo.IsUsePriceOutside Then
            SetGrid(row, gridOutside)
            row += 2
        End If
        SetGrid(row, gridExtra)
        row += 2
        SetGrid(row, gridStopat)
        row += 2
        SetGrid(row, gridWait)
        row += 2
        SetGrid(row, gridAgent)
        row += 2
        SetGrid(row, gridHand)
        row += 2
        SetGrid(row, gridStorage)
        row += 2
        SetGrid(row, gridAssist)
        row += 2
        SetGrid(row, gridOption)
        row += 2
        SetGrid(row, gridOther)
        row += 2
        SetGrid(row, gridCustomerDiscount)

        ' Extra gets the first tab index so keyboard order matches its top position.
        KeyboardNavigation.SetTabIndex(gridExtra, 6)
        KeyboardNavigation.SetTabIndex(gridStopat, 7)
        KeyboardNavigation.SetTabIndex(gridWait, 8)
        KeyboardNavigation.SetTabIndex(gridAgent, 9)
        KeyboardNavigation.SetTabIndex(gridHand, 10)
        KeyboardNavigation.SetTabIndex(gridStorage, 11)
        KeyboardNavigation.SetTabIndex(gridAssist, 12)
        KeyboardNavigation.SetTabIndex(gridOption, 13)
        KeyboardNavigation.SetTabIndex(gridOther, 14)
        KeyboardNavigation.SetTabIndex(gridCustomerDiscount, 15)
    End Sub

    Private Sub SetGrid(row As Integer, target As Grid)
        ' A Nothing grid is skipped, but the callers still advance row, so its slot is left empty.
        If target Is Nothing Then Return
        Grid.SetRow(target, row)
    End Sub

End Class
