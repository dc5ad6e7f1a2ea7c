' Code-behind for a grid window whose logic lives in a DriverAttendViewModel read from
' DataContext. The window passes that view model its native window handle and the XamDataGrid1
' control, and repeats this when DataContext changes. Operator info is written both to the base
' window and to the view model. In the IsAttend column's filter drop-down, the true/false entries
' are relabelled as attend/leave choices. When a record filter changes, the filter is applied at
' once and the view model's command availability is refreshed.
Imports Infragistics.Windows.DataPresenter.Events
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Interop
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Infragistics.Windows.DataPresenter
Imports Infragistics.Windows.Editors

Public NotInheritable Class DriverAttendWindow
    Inherits BaseWindow

    ''' <summary>
    ''' Replaced whenever DataContext gets a non-null value; IsUpdate and the OperatorInfo getter
    ''' read through whichever instance is current.
    ''' </summary>
    Private _viewModel As DriverAttendViewModel

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me._viewModel = CType(Me.DataContext, DriverAttendViewModel)
    End Sub

    Public ReadOnly Property IsUpdate As Boolean
        Get
            Return Me._viewModel.IsUpdate
        End Get
    End Property

    ''' <summary>
    ''' The getter reads only from the view model, so a value set on the base alone would not be
    ''' returned here.
    ''' </summary>
    Public Overrides Property OperatorInfo() As OperatorInfo
        Get
            Return Me._viewModel.OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            MyBase.OperatorInfo = value
            Me._viewModel.OperatorInfo = value
        End Set
    End Property

    Private Sub OnDataContextChanged(sender As Object, e As DependencyPropertyChangedEventArgs)
        If e.NewValue IsNot Nothing Then
            ' Reads DataContext rather than e.NewValue; the cast throws if the new context is not
            ' a DriverAttendViewModel.
            Me._viewModel = CType(Me.DataContext, DriverAttendViewModel)

            ' WindowInteropHelper.Handle is zero until the window has a native source, so a change
            ' before the window loads hands over zero; OnLoad sets it again.
            Dim helper = New WindowInteropHelper(Me)
            Me._viewModel.Handle = helper.Handle

            If Me.XamDataGrid1 IsNot Nothing Then
                Me._viewModel.DataPresenter = Me.XamDataGrid1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs once the native window exists, so the handle given to the view model is real and the
    ''' grid is guaranteed to be created.
    ''' </summary>
    Private Sub OnLoad(sender As Object, e As EventArgs) Handles Me.Loaded
        Dim helper = New WindowInteropHelper(Me)
        Me._viewModel.Handle = helper.Handle

        If Me.XamDataGrid1 IsNot Nothing Then
            Me._viewModel.DataPresenter = Me.XamDataGrid1
        End If
    End Sub

    'フィルタドロップダウンにて
    Private Sub OnRecordFilterDropDownOpening(sender As Object, e As RecordFilterDropDownOpeningEventArgs) Handles XamDataGrid1.RecordFilterDropDownOpening

        '出勤・退勤対象のカラムであれば
        If (CType(e.Field, FieldItem).Name = "IsAttend") Then
            'フィルタリスト取得
            Dim list As ObservableCollection(Of FilterDropDownItem) = e.DropDownItems
            ' Only entries whose Value is a boxed Boolean match the checks below; other entries
            ' keep their text.
            For Each li As ComboBoxDataItem In list
                If Object.Equals(li.Value, True) Then
                    '表示名を上書き 
                    li.DisplayText = "「出勤」のみ表示"
                End If
                If Object.Equals(li.Value, False) Then
                    '表示名を上書き 
                    li.DisplayText = "「退勤」のみ表示"
                End If
            Next
        End If

    End Sub

    Private Sub OnRecordFilterChanged(sender As Object, e As RecordFilterChangedEventArgs)

        'フィルタを適用 
        e.RecordFilter.ApplyPendingFilter()
        ' The visible records have just changed, so commands that depend on them must re-evaluate
        ' whether they can run.
        Me._viewModel.RaiseCanExecuteChanged()

    End Sub

End Class
