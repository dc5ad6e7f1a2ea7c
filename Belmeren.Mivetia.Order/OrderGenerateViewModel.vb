''' <summary>伝票一括作成ビューモデル</summary>
Public Class OrderGenerateViewModel
    Inherits Belmeren.Mivetia.Windows.BaseViewModel


#Region "■ プロパティ"

    ''' <summary>
    ''' Backing field for Orders. Import replaces it wholesale, and the setter raises
    ''' PropertyChanged only when a different collection instance is assigned.
    ''' </summary>
    Private _Orders As System.Collections.ObjectModel.ObservableCollection(Of SpotOrder)
    ''' <summary>表示する伝票の一覧</summary>
    Public Property Orders() As System.Collections.ObjectModel.ObservableCollection(Of SpotOrder)
        Get
            Return _Orders
        End Get
        Set(ByVal value As System.Collections.ObjectModel.ObservableCollection(Of SpotOrder))
            If Not Object.Equals(_Orders, value) Then
                _Orders = value
                Me.RaisePropertyChanged("Orders")
            End If
        End Set
    End Property

    Private _SelectedOrder As SpotOrder
    ''' <summary>
    ''' Weak listener on the selected order's IsChecked. It is kept so it can be removed from
    ''' CompositeDisposable and disposed when the selection changes.
    ''' </summary>
    Private _SelectedOrderListener As Livet.EventListeners.WeakEvents.PropertyChangedWeakEventListener
    ''' <summary>データグリッドで選択した行</summary>
    Public Property SelectedOrder() As SpotOrder
        Get
            Return _SelectedOrder
        End Get
        Set(ByVal value As SpotOrder)
            If Not Object.Equals(_SelectedOrder, value) Then
                _SelectedOrder = value
                Me.RaisePropertyChanged("SelectedOrder")

                ' Only the selected row is watched, so ticking its check box re-evaluates the
                ' commands. Each selection replaces the previous listener, and CompositeDisposable
                ' releases the current one when the view model is disposed.
                If Not _SelectedOrderListener Is Nothing Then
                    Me.CompositeDisposable.Remove(_SelectedOrderListener)
                    _SelectedOrderListener.Dispose()
                    _SelectedOrderListener = Nothing
                End If
                If Not _SelectedOrder Is Nothing Then
                    Dim listener = New Livet.EventListeners.WeakEvents.PropertyChangedWeakEventListener(_SelectedOrder)
                    listener.Add("IsChecked", New System.ComponentModel.PropertyChangedEventHandler(Sub(sender, e) Me.RaiseCanExecuteChanged))
                    Me.CompositeDisposable.Add(listener)
                    _SelectedOrderListener = listener
                End If

                ' Commands are re-queried on every selection change, including when the new
                ' selection is Nothing.
                Me.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

#End Region

#Region "■ コマンド"

#Region "全チェック"

    Private _AllCheckCommand As Livet.Commands.ViewModelCommand
    ''' <summary>すべてチェックする</summary>
    Public ReadOnly Property AllCheckCommand() As Livet.Commands.ViewModelCommand
        Get
            If _AllCheckCommand Is Nothing Then
                _AllCheckCommand = New Livet.Commands.ViewModelCommand(AddressOf AllCheck, AddressOf CanAllCheck)
            End If
            Return _AllCheckCommand
        End Get
    End Property

    ''' <summary>
    ''' Enabled only when at least one order is unchecked. With five orders all checked, the counts
    ''' match and it returns False; an empty list also compares 0 = 0 and disables the command.
    ''' </summary>
    Private Function CanAllCheck() As Boolean

        If Me.IsWorking Then
            Return False
        End If

        If Me.Orders Is Nothing Then
            Return False
        End If

        Return Not Me.Orders.AsParallel.Count(Function(c) c.IsChecked) = Me.Orders.Count
    End Function

    ''' <summary>
    ''' The wait cursor and IsWorking stay set for the whole loop, so every Can* function reports
    ''' False meanwhile. The Finally restores both, including after the early Exit Sub.
    ''' </summary>
    Private Sub AllCheck()

        Try

            System.Windows.Input.Mouse.OverrideCursor = System.Windows.Input.Cursors.Wait
            Me.IsWorking = True

            '1件1件チェックを付ける
            For Each order As SpotOrder In Me.Orders
                order.IsChecked = True
            Next

            '再評価
            Me.RaiseCanExecuteChanged()

            Dim dispatcher = Livet.DispatcherHelper.UIDispatcher
            If dispatcher Is Nothing Then Exit Sub
            ' Invoking an empty action at Background priority blocks until the dispatcher has
            ' handled queued work of higher priority, such as redrawing the changed check boxes,
            ' before the cursor is reset.
            dispatcher.Invoke(Sub() Return, System.Windows.Threading.DispatcherPriority.Background)

        Finally
            Me.IsWorking = False
            System.Windows.Input.Mouse.OverrideCursor = Nothing
        End Try

    End Sub

#End Region

#Region "全クリア"

    Private _AllUncheckCommand As Livet.Commands.ViewModelCommand
    ''' <summary>すべてクリア</summary>
    Public ReadOnly Property AllUncheckCommand() As Livet.Commands.ViewModelCommand
        Get
            If _AllUncheckCommand Is Nothing Then
                _AllUncheckCommand = New Livet.Commands.ViewModelCommand(AddressOf AllUncheck, AddressOf CanAllUncheck)
            End If
            Return _AllUncheckCommand
        End Get
    End Property

    ''' <summary>
    ''' Mirrors CanAllCheck: it is enabled only while at least one order is checked, so three
    ''' unchecked orders out of three disable it.
    ''' </summary>
    Private Function CanAllUncheck() As Boolean

        If Me.IsWorking Then
            Return False
        End If

        If Me.Orders Is Nothing Then
            Return False
        End If

        Return Not Me.Orders.AsParallel.Count(Function(c) Not c.IsChecked) = Me.Orders.Count
    End Function

    ''' <summary>
    ''' Same flow as AllCheck, clearing each order's check instead of setting it.
    ''' </summary>
    Private Sub AllUncheck()

        Try

            System.Windows.Input.Mouse.OverrideCursor = System.Windows.Input.Cursors.Wait
            Me.IsWorking = True

            '1件1件チェックを外す
            For Each order As SpotOrder In Me.Orders
                order.IsChecked = False
            Next

            '再評価
            Me.RaiseCanExecuteChanged()

            Dim dispatcher = Livet.DispatcherHelper.UIDispatcher
            If dispatcher Is Nothing Then Exit Sub
            dispatcher.Invoke(Sub() Return, System.Windows.Threading.DispatcherPriority.Background)

        Finally
            Me.IsWorking = False
            System.Windows.Input.Mouse.OverrideCursor = Nothing
        End Try

    End Sub

#End Region

#Region "■インポート"
    Private _ImportCommand As Livet.Commands.ViewModelCommand
    ''' <summary>インポートコマンド</summary>
    Public ReadOnly Property ImportCommand() As Livet.Commands.ViewModelCommand
        Get
            If _ImportCommand Is Nothing Then
                _ImportCommand = New Livet.Commands.ViewModelCommand(AddressOf Import, AddressOf CanImport)
            End If
            Return _ImportCommand
        End Get
    End Property

    ''' <summary>
    ''' Import depends only on IsWorking, so it stays available while Orders is empty.
    ''' </summary>
    Private Function CanImport() As Boolean

        If Me.IsWorking Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' As an Async Sub, control returns to the caller at the Await, and IsWorking stays True until
    ''' the background import finishes or throws.
    ''' </summary>
    Private Async Sub Import()

        Dim filePath As String = ""

        Dim openFileDialog As New Microsoft.Win32.OpenFileDialog With
           {
            .Title = "EXCELファイルの選択",
            .Filter = "EXCELファイル|*.xls;*.xlsx|EXCEL97-2003ファイル|*.xls|EXCEL 2007ファイル|*.xlsx",
            .Multiselect = False
            }

        ' ShowDialog returns a nullable Boolean; False or Nothing exits before anything is
        ' cleared.
        If openFileDialog.ShowDialog() Then
            filePath = openFileDialog.FileName
        Else
            Exit Sub
        End If

        Me.IsWorking = True

        Try
            ' The visible list is emptied before loading, so a failed import leaves an empty list
            ' rather than the previous rows.
            Me.Orders.Clear()

            '表示する情報を取得 / UI(というかWindows)をブロックさせないようTask内で処理
            Await System.Threading.Tasks.Task.Run(Sub()
                                                      ' The importer type is resolved at run time from the
                                                      ' name in SystemInfo.ImporterClassName. An unknown
                                                      ' name, or a type that is not an ExcelImporter(Of
                                                      ' SpotOrder), throws here and is reported by the
                                                      ' Catch below.
                                                      Dim importer As ExcelImporter(Of SpotOrder) = CType(System.Activator.CreateInstance(System.Type.GetType(Belmeren.dss.Forms2.SystemInfo.ImporterClassName)), ExcelImporter(Of SpotOrder))
                                                      ' The importer receives this view model along with
                                                      ' the path, and its result becomes a new Orders
                                                      ' collection rather than filling the cleared one.
                                                      Me.Orders = New System.Collections.ObjectModel.ObservableCollection(Of SpotOrder)(importer.Import(filePath, Me))
                                                  End Sub)
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "インポート")
        Finally
            Me.IsWorking = False
        End Try
    End Sub
#End Region

#Region "■伝票作成処理"
    Private _GenerateCommand As Livet.Commands.ViewModelCommand
    ''' <summary>伝票作成コマンド</summary>
    Public ReadOnly Property GenerateCommand() As Livet.Commands.ViewModelCommand
        Get
            If _GenerateCommand Is Nothing Then
                _GenerateCommand = New Livet.Commands.ViewModelCommand(AddressOf Generate, AddressOf CanGenerate)
            End If
            Return _GenerateCommand
        End Get
    End Property

    ''' <summary>
    ''' Requires at least one checked order; a Nothing Orders disables the command instead of
    ''' throwing.
    ''' </summary>
    Private Function CanGenerate() As Boolean

        If Me.IsWorking Then
            Return False
        End If

        Return If(Me.Orders Is Nothing, False, Me.Orders.Any(Function(order) order.IsChecked))
    End Function

    Private Async Sub Generate()

        ' Checked orders are copied to a list before the confirmation. The count shown and the
        ' orders processed are then the same set, even if check boxes change while the dialog is
        ' open.
        Dim targetOrders = Me.Orders.Where(Function(o) o.IsChecked).ToList

        If Not targetOrders.Any Then Exit Sub

        ' A temporary Topmost window serves as owner so the confirmation appears above other
        ' windows; it is closed as soon as an answer is given.
        Dim confirmOwner As New System.Windows.Window With {.Topmost = True}
        ' No is the default button, so generation starts only after an explicit Yes.
        Dim answer As System.Windows.MessageBoxResult = System.Windows.MessageBox.Show(
            confirmOwner,
            String.Format("チェックが ON のレコード {0} 件を対象に伝票を作成します。", targetOrders.Count),
            "伝票一括生成",
            System.Windows.MessageBoxButton.YesNo,
            System.Windows.MessageBoxImage.None,
            System.Windows.MessageBoxResult.No)
        confirmOwner.Close()

        If answer <> System.Windows.MessageBoxResult.Yes Then Exit Sub

        '伝票を作成する / UI(というかWindows)をブロックさせないようTask内で処理
        Me.IsWorking = True

        Try
            Dim newSpotOrders As IEnumerable(Of SpotOrder) = Nothing
            Await System.Threading.Tasks.Task.Run(Sub()
                                                      ' OrderGenerator.Execute runs off the UI thread with
                                                      ' the operator info and the snapshot list. The
                                                      ' returned sequence goes into the captured local and
                                                      ' is read only after the Await.
                                                      newSpotOrders = OrderGenerator.Execute(Me.OperatorInfo, targetOrders)
                                                  End Sub)
            '↓ユーザーに承認を求める描画を実行するため、UIスレッドに戻る

            Dim resultOwner As New System.Windows.Window With {.Topmost = True}
            ' Returned orders with a non-empty Code count as registered. For example, ten checked
            ' orders of which eight came back with a code report 10 件中 8 件.
            System.Windows.MessageBox.Show(
              resultOwner,
              String.Format("{0} 件中 {1} 件の伝票を登録しました。", targetOrders.Count, newSpotOrders.Count(Function(o) o.Code <> "")),
              "伝票一括生成")
            resultOwner.Close()
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "伝票一括生成")
        Finally
            Me.IsWorking = False
        End Try

    End Sub
#End Region

#End Region

#Region "■ メソッド"

    ''' <summary>
    ''' Orders starts as an empty collection, so the Can* functions and Import's Clear have a list
    ''' to work on before any import.
    ''' </summary>
    Public Sub New()
        Me.Orders = New System.Collections.ObjectModel.ObservableCollection(Of SpotOrder)
    End Sub

    ''' <summary>
    ''' Central re-query point for all four commands, called from the IsChecked listener, the
    ''' SelectedOrder setter and the check loops.
    ''' </summary>
    Public Overrides Sub RaiseCanExecuteChanged()
        MyBase.RaiseCanExecuteChanged()

        Me.AllCheckCommand.RaiseCanExecuteChanged()
        Me.AllUncheckCommand.RaiseCanExecuteChanged()
        Me.GenerateCommand.RaiseCanExecuteChanged()
        Me.ImportCommand.RaiseCanExecuteChanged()
    End Sub

#Region "フォームタイトルの制御(SetTitle)"
    ''' <summary>フォームのタイトルを設定する</summary>
    Protected Overrides Sub SetTitle()

        ' Without operator information the title is left unchanged; otherwise it shows the
        ' division and operator names.
        If Me._OperatorInfo Is Nothing Then Exit Sub
        Me.Title = String.Format("伝票一括作成 - [{0} - {1}]", Me._OperatorInfo.DivisionName, Me._OperatorInfo.OperatorName)

    End Sub
#End Region

#End Region

End Class
