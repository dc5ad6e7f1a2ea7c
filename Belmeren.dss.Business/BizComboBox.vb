Imports System.Windows.Forms
Imports Belmeren.Database
Imports System.ComponentModel
Imports Belmeren.Tools.Controls2.Common
Imports MySql.Data.MySqlClient

''' <summary>
''' 業務画面の選択リストです。項目は項目定義 (item テーブル)、顧客グループのマスター、
''' または設計時に書いた値と表示文字列の並びから作られます。
''' </summary>
Public Class BizComboBox
    Inherits ComboBox

    ''' <summary>
    ''' When this has a value, LoadItems uses it ahead of the master setting and the comma lists, so
    ''' those are ignored.
    ''' </summary>
    Private _itemId As Integer?
    Private _userValueItems As String
    Private _userDisplayItems As String
    Private _hasBlank As Boolean
    ''' <summary>
    ''' Any value other than None runs the same company-code query, so which non-None value is
    ''' chosen does not change the list.
    ''' </summary>
    Private _schMasterData As SearchMaster = SearchMaster.None

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Adding itself to the container lets the container track and dispose the box along with its
    ''' other components.
    ''' </summary>
    Public Sub New(ByVal container As IContainer)
        Me.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    ''' <summary>項目名 (メッセージに表示する名前)</summary>
    <DefaultValue("")>
    Public Property FieldName As String = ""

    ''' <summary>項目の種類</summary>
    <DefaultValue(GetType(FieldTypes), "None")>
    Public Property FieldType As FieldTypes = FieldTypes.None

    ''' <summary>項目が属するグループ</summary>
    <DefaultValue(GetType(GroupTypes), "None")>
    Public Property FieldGroupType As GroupTypes = GroupTypes.None

    ''' <summary>初期表示で選択する位置</summary>
    <DefaultValue(0)>
    Public Property StartIndex As Integer

    ''' <summary>読み取り専用のとき、利用者は選択を変えられません。</summary>
    <DefaultValue(False)>
    Public Property [ReadOnly] As Boolean

    ''' <summary>項目定義 (item テーブル) の ID。設定すると、その項目の値 (sub_id) と名前が並びます。</summary>
    <DefaultValue(GetType(Integer?), Nothing)>
    Public Property ItemID As Integer?
        Get
            Return _itemId
        End Get
        Set(ByVal value As Integer?)
            _itemId = value
            ' Each of the five source setters rebuilds the list at once, so the designer's
            ' property order can cause several reloads. The last one wins, following LoadItems'
            ' priority.
            LoadItems()
        End Set
    End Property

    ''' <summary>カンマ区切りの値の並び (UserDisplayItems と組になります)</summary>
    <DefaultValue(CType(Nothing, String))>
    Public Property UserValueItems As String
        Get
            Return _userValueItems
        End Get
        Set(ByVal value As String)
            _userValueItems = value
            LoadItems()
        End Set
    End Property

    ''' <summary>カンマ区切りの表示文字列の並び (UserValueItems と組になります)</summary>
    <DefaultValue(CType(Nothing, String))>
    Public Property UserDisplayItems As String
        Get
            Return _userDisplayItems
        End Get
        Set(ByVal value As String)
            _userDisplayItems = value
            LoadItems()
        End Set
    End Property

    ''' <summary>先頭に空の項目を置くかどうか</summary>
    <DefaultValue(False)>
    Public Property HasBlank As Boolean
        Get
            Return _hasBlank
        End Get
        Set(ByVal value As Boolean)
            _hasBlank = value
            LoadItems()
        End Set
    End Property

    ''' <summary>項目を読み込むマスター (顧客グループなど)</summary>
    <DefaultValue(GetType(SearchMaster), "None")>
    Public Property SchMasterData As SearchMaster
        Get
            Return _schMasterData
        End Get
        Set(ByVal value As SearchMaster)
            _schMasterData = value
            LoadItems()
        End Set
    End Property

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' Every key except Tab is swallowed, so focus can still leave a read-only box.
        If [ReadOnly] AndAlso e.KeyCode <> Keys.Tab Then
            e.Handled = True
            e.SuppressKeyPress = True
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
        If [ReadOnly] Then
            ' The list is closed as it opens, so no item can be picked with the mouse.
            DroppedDown = False
        End If
        MyBase.OnDropDown(e)
    End Sub

    ''' <summary>
    ''' 設定された項目の元 (項目定義、マスター、値の並び) から選択肢を作り直します。
    ''' 元が何もなければ、コードで設定されたデータソースには触れません。
    ''' </summary>
    Private Sub LoadItems()
        ' On a design surface, no query runs and the bound list is left alone.
        If DesignMode Then
            Return
        End If
        Dim table As DataTable
        If _itemId.HasValue Then
            ' The id is bound as a parameter, and rows come back ordered by order_no, then sub_id.
            table = ReadTable("select sub_id as item_value, value as item_name from item where id = @id order by order_no, sub_id", _itemId.Value)
        ElseIf _schMasterData <> SearchMaster.None Then
            table = ReadTable("select kaisha_code as item_value, kaisha_code as item_name from m_kaisha_code order by kaisha_code", Nothing)
        ElseIf Not String.IsNullOrEmpty(_userValueItems) Then
            table = NewTable(GetType(String))
            Dim values = _userValueItems.Split(","c)
            ' With no display list, the values double as names. Values "1,2,3" with names "A,B"
            ' give rows (1,A), (2,B), (3,3). Names past the last value are dropped.
            Dim names = If(_userDisplayItems, _userValueItems).Split(","c)
            For i = 0 To values.Length - 1
                table.Rows.Add(values(i), If(i < names.Length, names(i), values(i)))
            Next
        Else
            Return
        End If
        If _hasBlank Then
            ' The blank row's item_value is left unset, so it holds DBNull and SelectedValue reads
            ' DBNull when the blank is chosen.
            Dim blank = table.NewRow()
            blank("item_name") = ""
            table.Rows.InsertAt(blank, 0)
        End If
        ' The designer sets the list before the box is placed on the form; a binding context of its
        ' own lets the items appear at once, so an index can be chosen straight away.
        If BindingContext Is Nothing Then
            BindingContext = New BindingContext()
        End If
        ' Clearing the source first means the new member names are not checked against the old
        ' table.
        DataSource = Nothing
        DisplayMember = "item_name"
        ValueMember = "item_value"
        ' Binding last lets the table load with both members already in place.
        DataSource = table
    End Sub

    ''' <summary>
    ''' Both builders share these two column names, which LoadItems binds as display and value.
    ''' </summary>
    Private Shared Function NewTable(ByVal valueType As Type) As DataTable
        Dim table As New DataTable()
        table.Columns.Add("item_value", valueType)
        table.Columns.Add("item_name", GetType(String))
        Return table
    End Function

    Private Shared Function ReadTable(ByVal sql As String, ByVal id As Integer?) As DataTable
        ' The value column is Object, so sub_id and kaisha_code keep whatever type the reader
        ' returns.
        Dim table = NewTable(GetType(Object))
        ' Only MySqlException is caught; any other exception reaches the property setter's caller.
        Try
            Using facade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Dim command As New MySqlCommand(sql)
                If id.HasValue Then
                    command.Parameters.AddWithValue("@id", id.Value)
                End If
                For Each row As DataRow In facade.GetDataTable(command).Rows
                    ' Names are stored as text whatever their column type.
                    table.Rows.Add(row("item_value"), Convert.ToString(row("item_name")))
                Next
            End Using
        Catch ex As MySqlException
            ' Without a database the list stays empty.
        End Try
        Return table
    End Function

End Class
