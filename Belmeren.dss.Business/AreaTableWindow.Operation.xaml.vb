' Moves keyboard focus between GcNumber input boxes laid out in Grid1 when arrow keys are pressed,
' and handles showing and disposing the window. When DataContext changes, the view model is taken
' from it and SetNumbers records each Border-wrapped GcNumber with its grid column and row.
' PreviewKeyDown then searches that list for the neighbouring cell and focuses it.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports GrapeCity.Windows.InputMan
Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class AreaTableWindow
    Inherits System.Windows.Window
    Implements IOperatable

#Region "private member"

    ''' <summary>
    ''' One entry per Border-wrapped GcNumber in Grid1, with its column and row; the arrow-key
    ''' helpers search this list for the neighbouring cell.
    ''' </summary>
    Private _numbers As New List(Of Number)

    Friend Property Grid1 As Grid

    Friend WithEvents Custom As VisualStateGroup

#End Region

#Region "Constructor"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "IDisposable"

    Protected Sub Dispose(disposing As Boolean)
        ' disposedValue is set even when already true, so a second Dispose call neither closes the
        ' window again nor touches the list, which is Nothing by then.
        If Not disposedValue Then
            Close()
            If disposing Then
                _numbers.Clear()
                _numbers = Nothing
            End If
        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Property"

    Public Property CloseParent As Boolean Implements IOperatable.CloseParent

    Public Property OperatorInfo As OperatorInfo Implements IOperatable.OperatorInfo
        <DebuggerNonUserCode()>
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(value As OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

#End Region

#Region "Event handler"

    Private Sub GcNumberPreviewKeyDown(sender As Object, e As KeyEventArgs)
        Dim number As GcNumber = TryCast(e.Source, GcNumber)
        ' Grid position is read from the Border because it, not the GcNumber, is the direct Grid
        ' child carrying Grid.Column and Grid.Row.
        Dim border As Border = TryCast(number?.Parent, Border)

        ' Each helper checks the key itself, so at most one of the three acts and any other key
        ' passes through unchanged.
        If number IsNot Nothing Then
            SetDownFocus(e.Key, border, number)
            SetLeftFocus(e.Key, border, number)
            SetUpFocus(e.Key, border, number)
        End If
    End Sub

    Private Sub OnDataContextChanged(sender As Object, e As DependencyPropertyChangedEventArgs) Handles Me.DataContextChanged
        ' CType throws if DataContext is anything other than an AreaTableViewModel.
        _viewModel = CType(Me.DataContext, AreaTableViewModel)

        ' SetNumbers appends without clearing, so each DataContext change adds the cells again;
        ' lookups use First, which takes the earliest entry.
        SetNumbers()
    End Sub

#End Region


#Region "Private Function"

    Private Sub SetDownFocus(key As Key, border As Border, number As GcNumber)
        If key = Key.Down Then
            Dim column As Integer = Grid.GetColumn(border)
            Dim row As Integer = Grid.GetRow(border)
            ' Example: a box at column 2, row 3 moves focus to column 2, row 4; when no box sits
            ' there, focus stays where it is.
            Dim numbers = (From n In _numbers Where n.Column = column AndAlso n.Row = row + 1 Select n.Instance)

            If (numbers.Any) Then
                numbers.First().Focus()
            End If
        End If
    End Sub

    Private Sub SetLeftFocus(key As Key, border As Border, number As GcNumber)
        If key = Key.Left Then
            Dim column As Integer = Grid.GetColumn(border)
            Dim row As Integer = Grid.GetRow(border)
            ' Left keeps the row and lowers the column by one, so a box in column 0 finds no
            ' target.
            Dim numbers = (From n In _numbers Where n.Column = column - 1 AndAlso n.Row = row Select n.Instance)

            If (numbers.Any) Then
                numbers.First().Focus()
            End If
        End If
    End Sub

    Private Sub SetUpFocus(key As Key, border As Border, number As GcNumber)
        If key = Key.Up Then
            Dim column As Integer = Grid.GetColumn(border)
            Dim row As Integer = Grid.GetRow(border)
            Dim numbers = (From n In _numbers Where n.Column = column AndAlso n.Row = row - 1 Select n.Instance)

            If (numbers.Any) Then
                numbers.First().Focus()
            End If
        End If
    End Sub

    Private Sub SetNumbers()
        For Each child In Grid1.Children

            Dim border As Border = TryCast(child, Border)
            ' Only Borders whose child is a GcNumber are recorded; other children of Grid1 are
            ' skipped.
            If border IsNot Nothing AndAlso TypeOf border.Child Is GcNumber Then

                Dim number As GcNumber = CType(border.Child, GcNumber)

                _numbers.Add(New Number With {
                            .Column = Grid.GetColumn(border),
                            .Row = Grid.GetRow(border),
                            .Instance = number})
            End If
        Next
    End Sub

#End Region

#Region "Public Function"

    Public Sub ShowWindow(parent As Window) Implements IOperatable.ShowWindow
        ' Shows the window modally and returns only after it closes.
        ShowDialog()
    End Sub

#End Region

End Class
