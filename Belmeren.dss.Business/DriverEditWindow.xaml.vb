' Code-behind for a driver edit window whose state lives in a DriverEditViewModel read from the
' DataContext, with DriverId, IsUpdate and OperatorInfo passing straight through to it. The
' constructor hands the grid to the base window, registers a weak Loaded listener and sets scroll
' bar visibility, which the Loaded handler applies again once layout exists. After the first
' render, the loaded driver's IsLock flag is cleared.
Option Explicit On
Option Strict On

Imports System.Windows
Imports Belmeren.dss.Forms2
Imports Livet

Public Class DriverEditWindow
    Inherits Belmeren.Mivetia.Windows.BaseWindow

    Private _viewModel As DriverEditViewModel


    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me._viewModel = CType(Me.DataContext, DriverEditViewModel)

        Me.MainGrid = Me.XamDataGrid1

        '呼び出しリスナーの初期化
        Me.AddListeners()

        ' ユーザー選択によるスクロールバー表示
        Me.SetVerticalScrollBarVisibility()
    End Sub

    Public Overrides Property OperatorInfo() As OperatorInfo
        Get
            Return Me._viewModel.OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            ' While no view model is present, the assigned value is dropped.
            If Not _viewModel Is Nothing Then
                Me._viewModel.OperatorInfo = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The driver's lock flag is cleared only after the first render, and only when a driver is
    ''' loaded.
    ''' </summary>
    ''' <summary>
    ''' 編集するドライバーの ID (ビューモデルの DriverId)。
    ''' </summary>
    Public Property DriverId As Integer
        Get
            Return Me._viewModel.DriverId
        End Get
        Set(value As Integer)
            Me._viewModel.DriverId = value
        End Set
    End Property

    ''' <summary>
    ''' 登録または削除したか (ビューモデルの IsUpdate)。
    ''' </summary>
    Public ReadOnly Property IsUpdate As Boolean
        Get
            Return Me._viewModel.IsUpdate
        End Get
    End Property

    Protected Overrides Sub OnContentRendered(e As EventArgs)
        MyBase.OnContentRendered(e)

        ' Both checks are needed because the window can render before a view model or driver
        ' exists.
        If Not (Me._viewModel Is Nothing) AndAlso Not (Me._viewModel.Driver Is Nothing) Then
            Me._viewModel.Driver.IsLock = False
        End If
    End Sub
    ''' <summary>
    ''' Keeps _viewModel in step when the DataContext is replaced later; DirectCast throws if the
    ''' new context is another type.
    ''' </summary>
    Private Sub OnDataContextChanged(sender As Object, e As DependencyPropertyChangedEventArgs) Handles Me.DataContextChanged
        Me._viewModel = DirectCast(Me.DataContext, DriverEditViewModel)
    End Sub

    ' コントローラ表示からスクロールバー含めたコンテンツ表示に変更
    Private Sub OnLoaded(sender As Object, e As Windows.RoutedEventArgs)
        ' ユーザー選択によるスクロールバー表示
        Me.SetVerticalScrollBarVisibility()
    End Sub


    Protected Overrides Sub AddListeners()
        ' Adding the listener to the base window's composite disposable ties detaching the Loaded
        ' handler to the disposal of that collection.
        MyBase._compositeDisposable.Add(New Livet.EventListeners.WeakEvents.LivetWeakEventListener(Of EventHandler, Windows.RoutedEventArgs)(
            Function(h) New EventHandler(Function() h),
            Sub(h) AddHandler Me.Loaded, AddressOf Me.OnLoaded,
            Sub(h) RemoveHandler Me.Loaded, AddressOf Me.OnLoaded,
            AddressOf Me.OnLoaded))

    End Sub
End Class
