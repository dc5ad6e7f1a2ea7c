' A user control that shows a driver choice held in a DriverControlViewModel taken from its
' DataContext. The constructor reads the view model once the markup is loaded, and
' OnDataContextChanged swaps in a new one when a DriverControlViewModel is assigned later.
' DriverCode and HasDriver read the current driver, and Clear resets both the view model and the
' combo box text.
Imports Livet.EventListeners
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Threading
Imports Belmeren.dss.Business
Public NotInheritable Class DriverControl

    Private _viewModel As DriverControlViewModel   'ビューモデル

    Public ReadOnly Property DriverCode As String
        Get
            ' With no driver selected, the guard returns an empty string instead of dereferencing
            ' a null Driver.
            If Not HasDriver Then
                Return ""
            End If
            Return _viewModel.Driver.DriverCode
        End Get
    End Property

    Public ReadOnly Property HasDriver As Boolean
        Get
            ' This depends on _viewModel having been assigned, either in the constructor or by
            ' OnDataContextChanged.
            Return (_viewModel.Driver IsNot Nothing)
        End Get
    End Property

    '依存関係プロパティ -------------------------------------------------------------
    Public Shared ReadOnly IsReadOnlyProperty As DependencyProperty = DependencyProperty.Register("IsReadOnly", GetType(Boolean), GetType(DriverControl), New PropertyMetadata(False))

    Public Sub New()
        InitializeComponent()
        _viewModel = CType(DataContext, DriverControlViewModel)
    End Sub

    ' データコンテキスト変更時にビューモデル取得
    Private Sub OnDataContextChanged(sender As Object, e As DependencyPropertyChangedEventArgs)
        ' In the designer the handler returns at once, so no view model is replaced there.
        If DesignerProperties.GetIsInDesignMode(Me) = True Then Return
        ' If the DataContext holds another type, the previous view model stays in use.
        If TypeOf (Me.DataContext) Is DriverControlViewModel Then
            _viewModel = CType(Me.DataContext, DriverControlViewModel)
        End If
    End Sub

    '--------------------------------------------------------------------------
    'クリア
    '--------------------------------------------------------------------------
    Public Sub Clear()
        _viewModel.Clear()
        ' The combo box text is reset separately from the view model, so the box shows nothing
        ' after Clear.
        comboDriverCode.Text = ""
    End Sub

End Class
