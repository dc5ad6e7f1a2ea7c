Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

Namespace Global.Belmeren.dss.Business

    ''' <summary>
    ''' 手当マスタ (m_allowance) の一覧。手当画面と手当一覧画面が読む。
    ''' </summary>
    Public NotInheritable Class Allowances

        ''' <summary>
        ''' Callers never create an instance; they use the shared Create instead.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' 削除されていない手当を優先順で返す。
        ''' </summary>
        Public Shared Function Create() As ObservableCollection(Of Allowance)
            ' If no rows match, the caller gets an empty collection, never Nothing, and each call
            ' builds a new collection.
            Dim result As New ObservableCollection(Of Allowance)
            Dim sql As New StringBuilder()
            ' The builder and the current method are passed in before any query text is appended,
            ' so whatever this call writes comes ahead of the select.
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
            sql.AppendLine("select ")
            sql.AppendLine("	allowance_id, ")
            sql.AppendLine("	allowance_name, ")
            sql.AppendLine("	priority, ")
            sql.AppendLine("	is_payment, ")
            sql.AppendLine("	is_tax, ")
            sql.AppendLine("	default_price, ")
            sql.AppendLine("	calculate_subject_type, ")
            sql.AppendLine("	subject_percent, ")
            sql.AppendLine("	note ")
            sql.AppendLine("from m_allowance ")
            ' Only rows whose sakujo_flg is 0 are read, so rows flagged as deleted never reach the
            ' screens.
            sql.AppendLine("where sakujo_flg = 0 ")
            ' Ties on priority fall back to allowance_id. For example, (priority 2, id 7), (1, 9)
            ' and (1, 3) come out as 3, 9, 7, and the loop keeps that order.
            sql.AppendLine("order by priority, allowance_id; ")

            ' The facade, command and table are disposed even if a row conversion throws, and the
            ' exception then reaches the caller with nothing returned.
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Using cmd As New MySqlCommand(sql.ToString())
                    Using table = db.GetDataTable(cmd)
                        For Each row As DataRow In table.Rows
                            ' The is_payment and calculate_subject_type integers are cast straight
                            ' to their enums, so stored values must match those enums' members. A
                            ' DBNull name or note becomes an empty string through ToString.
                            result.Add(New Allowance With {
                                .Id = row.ToInt32("allowance_id"),
                                .Name = row("allowance_name").ToString(),
                                .Priority = row.ToInt32("priority"),
                                .AllowanceType = CType(row.ToInt32("is_payment"), BillAllowanceType),
                                .IsTax = row.ToBool("is_tax"),
                                .DefaultPrice = row.ToDecimal("default_price"),
                                .CalculateSubjectType = CType(row.ToInt32("calculate_subject_type"), CalculateSubjectType),
                                .SubjectPercent = row.ToDecimal("subject_percent"),
                                .Note = row("note").ToString()})
                        Next
                    End Using
                End Using
            End Using

            Return result
        End Function

    End Class

End Namespace
