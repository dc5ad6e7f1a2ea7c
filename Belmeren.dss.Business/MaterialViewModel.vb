Imports System.Collections.ObjectModel
Imports System.Text
Imports Livet.Commands
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Win32

''' <summary>
''' 資材マスタ (m_material) の一覧を編集します。追加・削除はその場でマスタに書き、
''' 一覧で変えた名前・区分・優先順・備考は更新でマスタに書きます。
''' </summary>
Public NotInheritable Class MaterialViewModel
    Inherits BaseViewModel

    ''' <summary>
    ''' 読み込んだときの資材。更新では、これと違う資材だけを書きます。
    ''' </summary>
    Private _originMaterials As New List(Of Material)

#Region "プロパティ"

    ''' <summary>
    ''' This field stays Nothing until Load runs, and Load runs only after OperatorInfo is set.
    ''' Until then CanDelete and CanUpdate return False.
    ''' </summary>
    Private _Materials As ObservableCollection(Of Material)

    ''' <summary>
    ''' 資材の一覧 (区分、優先順の順)。
    ''' </summary>
    Public Property Materials As ObservableCollection(Of Material)
        Get
            Return _Materials
        End Get
        Set(value As ObservableCollection(Of Material))
            ' The setter reacts only when a different collection is set. It then notifies all
            ' commands, because CanDelete and CanUpdate both depend on Materials being non-null.
            If Not Object.Equals(_Materials, value) Then
                _Materials = value
                RaisePropertyChanged("Materials")
                RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' 資材の区分の一覧。
    ''' </summary>
    Public ReadOnly Property MaterialTypes As IEnumerable(Of MaterialType)
        Get
            ' Each read enumerates every MaterialType member again, in the order of their values.
            Return [Enum].GetValues(GetType(MaterialType)).Cast(Of MaterialType)()
        End Get
    End Property

    Private _NewName As String

    ''' <summary>
    ''' 追加する資材の名前。
    ''' </summary>
    Public Property NewName As String
        Get
            Return _NewName
        End Get
        Set(value As String)
            If Not Object.Equals(_NewName, value) Then
                _NewName = value
                RaisePropertyChanged("NewName")
                ' Each change to the name re-evaluates CanAdd, so Add is enabled only while
                ' NewName has non-blank text.
                AddCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' New materials default to the Material type until NewType is changed.
    ''' </summary>
    Private _NewType As MaterialType = MaterialType.Material

    ''' <summary>
    ''' 追加する資材の区分。
    ''' </summary>
    Public Property NewType As MaterialType
        Get
            Return _NewType
        End Get
        Set(value As MaterialType)
            If _NewType <> value Then
                _NewType = value
                RaisePropertyChanged("NewType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' オペレータ情報を設定すると、資材の一覧を読み込みます。
    ''' </summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(value As OperatorInfo)
            ' Only a different operator triggers work. The title is always refreshed, and the list
            ' is read only when the new value is not Nothing.
            If Not Object.Equals(_OperatorInfo, value) Then
                _OperatorInfo = value
                RaisePropertyChanged("OperatorInfo")
                SetTitle()
                If _OperatorInfo IsNot Nothing Then
                    Load()
                End If
            End If
        End Set
    End Property

#End Region

#Region "AddCommand"

    Private _AddCommand As ViewModelCommand

    ''' <summary>
    ''' 資材を追加します。優先順はその区分の最後です。
    ''' </summary>
    Public ReadOnly Property AddCommand As ViewModelCommand
        Get
            If _AddCommand Is Nothing Then
                ' The command is created on first access and cached. The Add and CanAdd methods
                ' stay bound to it from then on.
                _AddCommand = New ViewModelCommand(AddressOf Add, AddressOf CanAdd)
            End If
            Return _AddCommand
        End Get
    End Property

    Private Function CanAdd() As Boolean
        Return Not String.IsNullOrWhiteSpace(NewName)
    End Function

    Private Sub Add()
        ' The new item goes last within its type: the highest priority of that type plus one.
        ' Example: priorities 0, 1 and 4 give 5, and a type with no items gives 0. This needs
        ' Materials to be loaded.
        Dim priorities = Materials.Where(Function(m) m.MaterialType = NewType).Select(Function(m) m.Priority)
        Dim material As New Material With {
            .Name = NewName.Trim(),
            .MaterialType = NewType,
            .Priority = If(priorities.Any(), priorities.Max() + 1, 0),
            .Note = ""}
        ' The new material is written to the master at once, without waiting for Update. Clearing
        ' NewName disables Add again. Load then replaces the whole list, so edits not yet written
        ' with Update are dropped.
        Material.Regist(material)
        NewName = Nothing
        Load()
    End Sub

#End Region

#Region "DeleteCommand"

    Private _DeleteCommand As ViewModelCommand

    ''' <summary>
    ''' チェックした資材を削除します。
    ''' </summary>
    Public ReadOnly Property DeleteCommand As ViewModelCommand
        Get
            If _DeleteCommand Is Nothing Then
                _DeleteCommand = New ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
            End If
            Return _DeleteCommand
        End Get
    End Property

    Private Function CanDelete() As Boolean
        Return Materials IsNot Nothing AndAlso Materials.Any(Function(m) m.IsChecked)
    End Function

    Private Sub Delete()
        ' Only No or Cancel stops the delete; any other return value lets it go ahead. The last
        ' argument is the key under which the shell remembers the dialog's "do not show again"
        ' choice.
        Dim result = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "チェックされている資材を削除します。よろしいですか？", "資材管理",
                                                     NativeMethods.MessageBoxType.MB_YESNO, 0, "Belmeren.dss.Business.MaterialViewModel.Delete")
        If result = NativeMethods.MessageBoxReturnValue.No OrElse result = NativeMethods.MessageBoxReturnValue.Cancel Then
            Return
        End If
        ' ToList takes the checked items first, so the loop does not depend on the collection
        ' while each Delete writes to the master by Id. Load afterwards shows the result and
        ' clears the checks.
        For Each material In Materials.Where(Function(m) m.IsChecked).ToList()
            Material.Delete(material.Id)
        Next
        Load()
    End Sub

#End Region

#Region "UpdateCommand"

    Private _UpdateCommand As ViewModelCommand

    ''' <summary>
    ''' 一覧で変えた資材をマスタに書きます。名前の空の資材があれば書きません。
    ''' </summary>
    Public ReadOnly Property UpdateCommand As ViewModelCommand
        Get
            If _UpdateCommand Is Nothing Then
                _UpdateCommand = New ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
            End If
            Return _UpdateCommand
        End Get
    End Property

    Private Function CanUpdate() As Boolean
        Return Materials IsNot Nothing
    End Function

    Private Sub Update()
        ' A single blank name blocks the whole update, before the confirmation is even shown.
        If Materials.Any(Function(m) String.IsNullOrWhiteSpace(m.Name)) Then
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "資材名は空にできません。", "資材管理",
                                            NativeMethods.MessageBoxType.MB_OK, 0, "Belmeren.dss.Business.MaterialViewModel.Update00")
            Return
        End If
        Dim result = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "この内容で更新します。よろしいですか？", "資材管理",
                                                     NativeMethods.MessageBoxType.MB_YESNO, 0, "Belmeren.dss.Business.MaterialViewModel.Update01")
        If result = NativeMethods.MessageBoxReturnValue.No OrElse result = NativeMethods.MessageBoxReturnValue.Cancel Then
            Return
        End If
        ' Only materials that differ from the snapshot taken at the last Load are written, one
        ' Update call each.
        For Each material In GetChangedMaterials()
            Material.Update(material)
        Next
        ' Reloading takes a new snapshot, so the next Update compares against the values just
        ' written.
        Load()
        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "データは正常に更新されました。", "資材管理",
                                        NativeMethods.MessageBoxType.MB_OK, 0, "Belmeren.dss.Business.MaterialViewModel.Update02")
    End Sub

#End Region

#Region "メソッド"

    ''' <summary>
    ''' 資材マスタを読み込みます。
    ''' </summary>
    Public Sub Load()
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        ' coalesce turns NULL columns into 0 or '', so the conversions below always get a value.
        sql.AppendLine("select material_id, coalesce(material_type, 0) as material_type, coalesce(material_name, '') as material_name, ")
        sql.AppendLine("    coalesce(note, '') as note, coalesce(priority, 0) as priority ")
        sql.AppendLine("from m_material ")
        sql.AppendLine("where sakujo_flg = 0 ")
        ' Items with the same type and priority are ordered by id, which keeps the order stable
        ' between loads.
        sql.AppendLine("order by material_type, priority, material_id; ")

        Dim loaded As New ObservableCollection(Of Material)
        Using cmd As New MySqlCommand(sql.ToString)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Using table = db.GetDataTable(cmd)
                    For Each row As DataRow In table.Rows
                        loaded.Add(New Material With {
                            .Id = row.ToInt32("material_id"),
                            .MaterialType = CType(row.ToInt32("material_type"), MaterialType),
                            .Name = row("material_name").ToString(),
                            .Note = row("note").ToString(),
                            .Priority = row.ToInt32("priority")})
                    Next
                End Using
            End Using
        End Using
        ' The snapshot is what GetChangedMaterials compares against. It finds edits only as long
        ' as its objects are not the same instances the bound list edits.
        _originMaterials = DeepCopy(loaded.ToList())
        For Each material In loaded
            ' Each loaded item reports its property changes here, so ticking a check box updates
            ' whether Delete is enabled.
            AddHandler material.PropertyChanged, AddressOf OnMaterialPropertyChanged
        Next
        ' Assigning the new collection raises Materials and refreshes every command's CanExecute.
        Materials = loaded
    End Sub

    ''' <summary>
    ''' 読み込んだときと名前・区分・優先順・備考のどれかが違う資材。
    ''' </summary>
    Private Function GetChangedMaterials() As IEnumerable(Of Material)
        Return Materials.Where(Function(m)
                                   ' An item is matched to its snapshot by Id. If no snapshot item
                                   ' has that Id, the item counts as changed. Example: a snapshot
                                   ' name "Box" against a current "Box2" marks the item as
                                   ' changed.
                                   Dim origin = _originMaterials.FirstOrDefault(Function(o) o.Id = m.Id)
                                   Return origin Is Nothing OrElse origin.Name <> m.Name OrElse origin.MaterialType <> m.MaterialType OrElse
                                          origin.Priority <> m.Priority OrElse origin.Note <> m.Note
                               End Function).ToList()
    End Function

    Private Sub OnMaterialPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        ' Of all the property changes, only IsChecked affects a command: DeleteCommand's
        ' availability.
        If e.PropertyName = "IsChecked" Then
            DeleteCommand.RaiseCanExecuteChanged()
        End If
    End Sub

    Public Overrides Sub RaiseCanExecuteChanged()
        MyBase.RaiseCanExecuteChanged()
        ' Commands that have not been created yet are skipped, because the backing fields are
        ' filled lazily.
        _AddCommand?.RaiseCanExecuteChanged()
        _DeleteCommand?.RaiseCanExecuteChanged()
        _UpdateCommand?.RaiseCanExecuteChanged()
    End Sub

    Protected Overrides Sub SetTitle()
        If _OperatorInfo IsNot Nothing Then
            ' With no operator set, the title stays as it was. Otherwise it reads "資材管理 -
            ' [division - operator]".
            Title = String.Format("資材管理 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

#End Region

End Class
