' Reads and writes the driver groups (m_driver_group) that the driver group window edits.
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
Imports Belmeren.dss.Forms2

''' <summary>
''' ドライバーグループ (m_driver_group) の一覧を読み込み、編集した一覧を書き戻します。
''' </summary>
Public NotInheritable Class DriverGroups

    ''' <summary>
    ''' The constructor is private, so the class is used only through its shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 削除されていないドライバーグループを表示順に読み込みます。
    ''' </summary>
    ''' <param name="info">オペレータ情報。</param>
    Public Shared Function Create(info As OperatorInfo) As ObservableCollection(Of DriverGroup)
        ' Null names and display orders come back as an empty string and 0. The two flags are not
        ' coalesced, and each one is read as True when its integer is nonzero.
        Return MasterList.Read(System.Reflection.MethodBase.GetCurrentMethod, "coalesce(group_mei, '') as group_mei, coalesce(order_no, 0) as order_no, is_send_mail, is_seeking_car", "m_driver_group",
            Function(row) New DriverGroup With {
                .GroupId = row.ToInt32("id"),
                .Name = row("group_mei").ToString(),
                .OrderNo = row.ToInt32("order_no"),
                .IsSendMail = row.ToInt32("is_send_mail") <> 0,
                .IsSeekingCar = row.ToInt32("is_seeking_car") <> 0})
    End Function

    ''' <summary>
    ''' 編集した一覧を書き戻します。ID のないグループは追加して ID を持たせ、ID のあるグループは更新し、
    ''' 読み込んだ一覧 (origins) にあって編集した一覧にないグループは削除済みにします。
    ''' </summary>
    ''' <param name="groups">編集した一覧。</param>
    ''' <param name="origins">読み込んだときの一覧。</param>
    ''' <param name="info">オペレータ情報。</param>
    Public Shared Sub Update(groups As IEnumerable(Of DriverGroup), origins As IEnumerable(Of DriverGroup), info As OperatorInfo)
        ' The ID getter and setter lambdas let Write read each group's ID and give new groups the
        ' ID they receive. AddValues fills the four values that the insert and the update share.
        ' It does not add @id, which the update statement also uses.
        MasterList.Write("m_driver_group", groups, origins, Function(g) g.GroupId, Sub(g, id) g.GroupId = id,
            "insert into m_driver_group (group_mei, order_no, is_send_mail, is_seeking_car) values (@name, @order_no, @is_send_mail, @is_seeking_car); ",
            "update m_driver_group set group_mei = @name, order_no = @order_no, is_send_mail = @is_send_mail, is_seeking_car = @is_seeking_car where id = @id; ",
            AddressOf AddValues)
    End Sub

    ''' <summary>
    ''' 選択 (IsChecked) されたグループの ID をカンマ区切りで返します。画面の設定に保存し、<see cref="SetSelectedGroups"/> で戻します。
    ''' </summary>
    Public Shared Function GetSelectedGroups(groups As IEnumerable(Of DriverGroup)) As String
        If groups Is Nothing Then Return String.Empty
        ' Returns an empty string both for Nothing and when no group is checked. With groups 3 and
        ' 7 checked, the result is "3,7".
        Return String.Join(",", groups.Where(Function(g) g.IsChecked).Select(Function(g) g.GroupId))
    End Function

    ''' <summary>
    ''' <see cref="GetSelectedGroups"/> が返した ID のグループだけを選択します。保存された選択がない (空の) ときは何も変えません。
    ''' </summary>
    Public Shared Sub SetSelectedGroups(groups As IEnumerable(Of DriverGroup), selectedGroups As String)
        ' An empty saved selection leaves every IsChecked as it is. A list saved with nothing
        ' checked therefore does not uncheck anything when it is restored.
        If groups Is Nothing OrElse String.IsNullOrEmpty(selectedGroups) Then Return
        ' IDs are trimmed and compared as strings. For "3, 7", groups 3 and 7 are checked and
        ' every other group is unchecked.
        Dim ids = selectedGroups.Split(","c).Select(Function(id) id.Trim()).ToList()
        For Each group In groups
            group.IsChecked = ids.Contains(group.GroupId.ToString())
        Next
    End Sub

    Private Shared Sub AddValues(cmd As MySqlCommand, group As DriverGroup)
        cmd.Parameters.AddWithValue("@name", group.Name)
        cmd.Parameters.AddWithValue("@order_no", group.OrderNo)
        cmd.Parameters.AddWithValue("@is_send_mail", group.IsSendMail)
        cmd.Parameters.AddWithValue("@is_seeking_car", group.IsSeekingCar)
    End Sub

End Class
