' Loads every customer whose sakujo_flg is 0 into CustomerInfo objects, ordered by kana reading.
' Each call opens and closes its own connection and clears the data table once its rows are
' copied.
Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.Database.ConnectionInfo

Public NotInheritable Class CustomerInfos

    Public Shared Function Create() As ObservableCollection(Of CustomerInfo)
        Dim ret = New ObservableCollection(Of CustomerInfo)

        Dim sql = New StringBuilder()
        sql.AppendLine("select  ")
        sql.AppendLine("	coalesce(mk.id, 0) as id, ")
        sql.AppendLine("	coalesce(mk.kokyaku_code, '') as kokyaku_code, ")
        ' Name, branch and department are joined with single spaces and trimmed only at the ends.
        ' With values A, empty and C the result is "A  C", while A with both others empty gives
        ' "A".
        sql.AppendLine("	trim(concat(coalesce(mk.kokyaku_mei, ''), ' ', coalesce(mk.shiten_mei, ''), ' ', coalesce(mk.busho_mei, ''))) as kokyaku_mei, ")
        sql.AppendLine("	coalesce(mk.kokyaku_mei_kana, '') as kokyaku_mei_kana ")
        sql.AppendLine("from m_kokyaku mk ")
        sql.AppendLine("where mk.sakujo_flg = 0 ")
        sql.AppendLine("order by mk.kokyaku_mei_kana; ")

        Dim dt As DataTable

        Using com = New MySqlCommand(sql.ToString()),
            db = MySqlFacade.Create(ConnectionString)

            dt = db.GetDataTable(com)

        End Using
        For Each dr As DataRow In dt?.Rows

            Dim info = New CustomerInfo

            info.Id = dr.ToInt32("id")
            ' The coalesce calls above guarantee non-null values, so ToString yields the stored
            ' text or an empty string.
            info.Code = dr("kokyaku_code").ToString()
            info.Kana = dr("kokyaku_mei_kana").ToString()
            info.Name = dr("kokyaku_mei").ToString()

            ret.Add(info)

        Next

        dt?.Reset()

        Return ret

    End Function
End Class
