' Loads the buttons of one menu from MySQL, keeping only elements whose authority bits overlap the
' caller's, and turns each row into a MenuElement in the stored order. Each element carries its
' caption, whether it executes, and the menu it leads to.
Imports Belmeren.dss.Forms2
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

Public NotInheritable Class MenuElement

    Public Property Caption As String

    Public Property Id As Integer

    Public Property IsExec As Boolean

    Public Property NextMenuId As Integer

End Class

Public NotInheritable Class MenuElements
    Public Shared Function Create(ByVal menuId As Integer, ByVal authorities As AuthorityType) As ObjectModel.ObservableCollection(Of MenuElement)

        Dim result As New ObjectModel.ObservableCollection(Of MenuElement)

        Dim builder As New System.Text.StringBuilder()

        builder.AppendLine("select ")
        builder.AppendLine("	lst.element_id, ")
        builder.AppendLine("	coalesce(el.button_caption, '') as caption, ")
        builder.AppendLine("	lst.exec, ")
        builder.AppendLine("	lst.next_menu_id ")
        builder.AppendLine("from m_menu_list as lst ")
        builder.AppendLine("left outer join m_menu_element as el ")
        builder.AppendLine("	on lst.element_id = el.element_id ")
        builder.AppendLine("where lst.menu_id = @menu_id ")
        ' This is a bitwise AND: with authorities 5 (binary 101), an element flagged 4 is kept and
        ' one flagged 2 is dropped; list entries with no matching element have NULL here and are
        ' dropped too.
        builder.AppendLine("	and el.authorities & @authorities /* ビット判定 */ ")
        builder.AppendLine("order by ")
        builder.AppendLine("	lst.menu_id asc, ")
        builder.AppendLine("	lst.order_id asc ")

        Dim dt As DataTable = Nothing

        Using command = New MySqlCommand(builder.ToString())

            command.Parameters.AddWithValue("@menu_id", menuId)
            command.Parameters.AddWithValue("@authorities", authorities)

            Using facade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                dt = facade.GetDataTable(command)
            End Using

        End Using

        ' Columns map one to one onto MenuElement properties; caption is never NULL because of the
        ' coalesce.
        For Each dr As DataRow In dt?.Rows

            Dim element As New MenuElement With {
                .Caption = dr("caption").ToString(),
                .Id = dr.ToInt32("element_id"),
                .IsExec = dr.ToBool("exec"),
                .NextMenuId = dr.ToInt32("next_menu_id")}

            result.Add(element)

        Next

        ' The table is cleared once its rows are copied.
        dt?.Reset()

        Return result

    End Function
End Class

Public Class MenuHandler


End Class
