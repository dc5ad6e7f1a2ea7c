' Soft-deletes checked customers, finds which customers still hold an unexpired, undeleted regular
' contract, and strips line breaks from name and address columns in MySQL. Each method builds its
' SQL in a StringBuilder, runs it through a MySqlFacade, and shares no state with the others.
' Delete and ValidateActiveReguler open their own connection, while UpdateCRToEmpty runs on a
' facade the caller supplies.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Public NotInheritable Class Customers
    ''' <summary>
    ''' 顧客を削除する
    ''' </summary>
    ''' <param name="customers">にチェックがはいった顧客リスト</param>
    Public Shared Function Delete(customers As IEnumerable(Of Customer), operatorInfo As Forms2.OperatorInfo) As Integer
        ' Sums affected rows across customers. A customer blocked by an active contract adds 0, so
        ' three checked customers with one under contract yield 2.
        Dim affectedRecordsCount = 0

        Dim sb As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sb, Reflection.MethodBase.GetCurrentMethod())
        ' This is a soft delete: the row stays and only sakujo_flg is set. The not exists guard
        ' repeats the ValidateActiveReguler check, so a customer linked to an undeleted contract
        ' that has not yet ended is left untouched even if the caller skipped validation.
        sb.AppendLine("update m_kokyaku ")
        sb.AppendLine("	set  ")
        sb.AppendLine("		sakujo_flg = 1, ")
        sb.AppendLine("		update_date = now(), ")
        sb.AppendLine("		update_operator_id = @update_operator_id ")
        sb.AppendLine("where id = @id and ")
        sb.AppendLine("	not exists ( select ")
        sb.AppendLine("			btk.kokyaku_id ")
        sb.AppendLine("		from b_teikibin_kokyaku btk ")
        sb.AppendLine("			inner join b_teikibin bt ")
        sb.AppendLine("				on btk.kokyaku_id = @id and btk.teikibin_id = bt.id and bt.sakujo_flg = 0 ")
        sb.AppendLine("		where bt.contract_end_date > now() ); ")

        Using db As MySqlFacade = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString)
            ' Only checked customers are updated, one statement each, all on the single connection
            ' opened above. The SQL text is shared, but each command gets its own parameters.
            For Each customer In (From c In customers Where c.IsChecked Select c)
                Using cmd As New MySqlCommand(sb.ToString)
                    cmd.Parameters.AddWithValue("@id", customer.Id)
                    cmd.Parameters.AddWithValue("@update_operator_id", operatorInfo.OperatorId)
                    affectedRecordsCount += db.ExecuteNonQuery(cmd)
                End Using
            Next
        End Using

        Return affectedRecordsCount

    End Function

    ''' <summary>
    ''' ステータスの変更が可能か調査する
    ''' </summary>
    ''' <param name="customers">にチェックがはいった顧客リスト</param>
    ''' <returns>有効な契約が存在する顧客のIDリスト</returns>
    Shared Function ValidateActiveReguler(customers As IEnumerable(Of Customer)) As IEnumerable(Of Integer)
        Dim result As New List(Of Integer)
        ' Returning early skips the query and keeps the IN list below from ever being empty.
        If customers.Any = False Then Return result
        ' Unlike Delete, every customer passed is included, checked or not. For example, ids 3 and
        ' 7 become the text 3,7 inside the IN clause.
        Dim ids = String.Join(",", (From c In customers Select c.Id))

        Dim sb As New StringBuilder
        Belmeren.Database.DbModule.SetMethodAndDatabaseName(sb, Reflection.MethodBase.GetCurrentMethod())
        sb.AppendLine("select distinct ")
        sb.AppendLine("	btk.kokyaku_id ")
        sb.AppendLine("from b_teikibin bt  ")
        sb.AppendLine("	inner join b_teikibin_kokyaku btk ")
        sb.AppendLine(String.Format("		on btk.kokyaku_id in ({0}) and bt.id = btk.teikibin_id and bt.sakujo_flg = 0 ", ids))
        ' Distinct collapses a customer with several active contracts to one id, and the ids come
        ' back in ascending order.
        sb.AppendLine("where now() < bt.contract_end_date order by btk.kokyaku_id; ")

        Dim dt As DataTable = Nothing
        Using cmd As New MySqlCommand(sb.ToString)
            Using db As MySqlFacade = MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString)
                dt = db.GetDataTable(cmd)
            End Using
        End Using

        For Each r As DataRow In dt?.Rows
            result.Add(r.ToInt32("kokyaku_id"))
        Next

        Return result

    End Function

    ''' <summary>
    ''' Removes carriage returns and line feeds from text columns of every row in both tables, since
    ''' neither update has a where clause. Replacing \r and \n separately clears CRLF pairs as well
    ''' as lone CR or LF characters.
    ''' </summary>
    Shared Sub UpdateCRToEmpty(db As MySqlFacade)
        Dim sb As New StringBuilder
        Belmeren.Database.DbModule.SetMethodAndDatabaseName(sb, Reflection.MethodBase.GetCurrentMethod())

        sb.AppendLine("-- m_kokyaku の改行を削除 ")
        sb.AppendLine("update m_kokyaku ")
        sb.AppendLine("    set ")
        sb.AppendLine("        kokyaku_mei       = replace( replace( kokyaku_mei,       '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        kokyaku_mei_kana  = replace( replace( kokyaku_mei_kana,  '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        shiten_mei        = replace( replace( shiten_mei,        '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        busho_mei         = replace( replace( busho_mei,         '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        tantousha_mei     = replace( replace( tantousha_mei,     '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        yuubin_bangou     = replace( replace( yuubin_bangou,     '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        juusho2           = replace( replace( juusho2,           '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        juusho3           = replace( replace( juusho3,           '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        eigyou_tantou_mei = replace( replace( eigyou_tantou_mei, '\r', '' ), '\n', '' ); ")

        ' This table's column list differs only in its last entry: tel here instead of
        ' eigyou_tantou_mei.
        sb.AppendLine("-- d_denpyou_kokyaku の改行を削除 ")
        sb.AppendLine("update d_denpyou_kokyaku ")
        sb.AppendLine("    set ")
        sb.AppendLine("        kokyaku_mei       = replace( replace( kokyaku_mei,       '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        kokyaku_mei_kana  = replace( replace( kokyaku_mei_kana,  '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        shiten_mei        = replace( replace( shiten_mei,        '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        busho_mei         = replace( replace( busho_mei,         '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        tantousha_mei     = replace( replace( tantousha_mei,     '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        yuubin_bangou     = replace( replace( yuubin_bangou,     '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        juusho2           = replace( replace( juusho2,           '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        juusho3           = replace( replace( juusho3,           '\r', '' ), '\n', '' ), ")
        sb.AppendLine("        tel               = replace( replace( tel,               '\r', '' ), '\n', '' ); ")

        ' Both updates run as one command text. The affected count is discarded, and the
        ' connection's lifetime stays with the caller.
        Using cmd As New MySqlCommand(sb.ToString)
            db.ExecuteNonQuery(cmd)
        End Using

    End Sub

End Class
