Imports System.Data
Imports Belmeren.Database
Imports MySql.Data.MySqlClient

''' <summary>
''' 顧客マスターの更新: 顧客 (m_kokyaku) と、その顧客区分・電話番号・メールアドレス・パターンごとの値引を書き直します。
''' 呼び出し側が始めたトランザクションの中で使うか (Update(db))、自分で接続してトランザクションを始めます (Regist・Update)。
''' </summary>
Public NotInheritable Class CustomerUpdater

    ''' <summary>支払方法・締日などの請求情報</summary>
    Public Property Account As Account

    ''' <summary>顧客区分 (依頼主・荷受先・荷届先・立寄先・請求先) ごとにチェックされているか</summary>
    Public Property CheckedCustomerTypes As IEnumerable(Of Boolean)

    ''' <summary>更新する顧客</summary>
    Public Property Customer As Customer

    ''' <summary>パターンごとの値引 (pattern_id, waribiki_shiyou_kubun_id: 0 率 1 額, waribiki_ritsu, waribiki_gaku)</summary>
    Public Property CustomerDiscountTable As DataTable

    ''' <summary>メールアドレス (順に order_no 1～)</summary>
    Public Property Mailaddresses As IEnumerable(Of String)

    ''' <summary>更新する操作者の ID</summary>
    Public Property OperatorId As Integer

    ''' <summary>更新前の顧客コード (コードを変えたときに古いコードの行を消すため)</summary>
    Public Property OriginCustomerCode As String

    ''' <summary>電話番号 (順に kokyaku_tel_id 1～)</summary>
    Public Property Telephones As IEnumerable(Of String)

    ''' <summary>
    ''' 新しい顧客として登録します (ID と、空なら顧客コードを採番します。請求先がなければ自分が請求先です)。
    ''' </summary>
    Public Function Regist() As Boolean
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' Every step below shares this transaction, so a failure in WriteDetails also undoes
            ' the customer insert.
            db.BeginTransaction(IsolationLevel.RepeatableRead)
            Try
                Dim generator = CustomerCodeGenerator.Create(db)
                ' The ID is taken from the generator before the insert, because AccountId,
                ' Account.Id and the discount rows all depend on it.
                Customer.Id = generator.NewId
                If Customer.AccountId = 0 Then
                    ' An AccountId of 0 means there is no billing customer, so the new customer
                    ' bills itself. For example, a new ID of 120 gives AccountId 120.
                    Customer.AccountId = Customer.Id
                End If
                If String.IsNullOrEmpty(Customer.Code) Then
                    Customer.Code = generator.NewCustomerCode
                End If
                ' Only a new Account (Id 0) takes the customer's AccountId; an Account that
                ' already has an Id keeps it.
                If Account IsNot Nothing AndAlso Account.Id = 0 Then
                    Account.Id = Customer.AccountId
                End If
                db.ExecuteNonQuery(OrderUpdater.GetInsertCustomer(Customer, Account, OperatorId))
                ' The new code doubles as oldCode, so the detail deletes clear any rows under that
                ' code before the inserts.
                WriteDetails(db, Customer.Code)
                db.Commit()
                Return True
            Catch
                db.Rollback()
                Throw
            End Try
        End Using
    End Function

    ''' <summary>自分で接続して、顧客と付随する情報を書き直します。顧客の行が見つからなければ False です。</summary>
    Public Function Update() As Boolean
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction(IsolationLevel.RepeatableRead)
            Try
                Dim result = Update(db)
                If result Then
                    db.Commit()
                Else
                    ' A False result from the overload (no customer row updated) rolls back, so
                    ' nothing from this call persists.
                    db.Rollback()
                End If
                Return result
            Catch
                db.Rollback()
                Throw
            End Try
        End Using
    End Function

    ''' <summary>顧客と付随する情報を書き直します。顧客の行が見つからなければ False です。</summary>
    Public Function Update(ByVal db As MySqlFacade) As Boolean
        If db.ExecuteNonQuery(OrderUpdater.GetUpdateCustomer(Customer, OperatorId, Account)) = 0 Then
            ' When zero rows are affected, the method stops before any detail rows are deleted or
            ' written.
            Return False
        End If
        ' For example, OriginCustomerCode "A01" with Customer.Code "B02" renames the row to B02
        ' and clears the details stored under A01. An empty OriginCustomerCode treats the code as
        ' unchanged.
        Dim oldCode = If(String.IsNullOrEmpty(OriginCustomerCode), Customer.Code, OriginCustomerCode)
        If oldCode <> Customer.Code Then
            db.ExecuteNonQuery(Command("update m_kokyaku set kokyaku_code = @p0 where id = @p1", Customer.Code, Customer.Id))
        End If
        ' Details are deleted by oldCode but reinserted under Customer.Code, which moves them to
        ' the new code.
        WriteDetails(db, oldCode)
        Return True
    End Function

    ''' <summary>顧客区分・電話番号・メールアドレス (古いコードの行を消して) と値引を書き直します。</summary>
    Private Sub WriteDetails(ByVal db As MySqlFacade, ByVal oldCode As String)
        ' The table names come only from this fixed array, so no outside value is joined into the
        ' SQL text.
        For Each table In {"m_kokyaku_kubun", "m_kokyaku_tel", "m_kokyaku_mail"}
            db.ExecuteNonQuery(Command("delete from " & table & " where kokyaku_code = @p0", oldCode))
        Next
        ' Nothing counts as no types checked. Index i maps to CustomerType i + 1, so a True at
        ' index 0 inserts type 1.
        Dim types = If(CheckedCustomerTypes, New List(Of Boolean)).ToList()
        For i = 0 To types.Count - 1
            If types(i) Then
                db.ExecuteNonQuery(OrderUpdater.GetInsertCustomerGroup(Customer.Code, CType(i + 1, CustomerType)))
            End If
        Next
        Dim number = 0
        ' Blank entries are dropped before numbering. For example, entries first, blank, third are
        ' stored as kokyaku_tel_id 1 and 2, with no gap.
        For Each tel In If(Telephones, New List(Of String)).Where(Function(t) Not String.IsNullOrWhiteSpace(t))
            number += 1
            db.ExecuteNonQuery(Command("insert into m_kokyaku_tel (kokyaku_code, kokyaku_tel_id, tel) values (@p0, @p1, @p2)", Customer.Code, number, tel.Trim()))
        Next
        Dim mails = If(Mailaddresses, New List(Of String)).ToList()
        ' Unlike phones, mail order_no keeps the list position. For example, entries first, blank,
        ' third are stored as order_no 1 and 3.
        For i = 0 To mails.Count - 1
            If Not String.IsNullOrWhiteSpace(mails(i)) Then
                db.ExecuteNonQuery(Command("insert into m_kokyaku_mail (kokyaku_code, order_no, mail_address) values (@p0, @p1, @p2)", Customer.Code, i + 1, mails(i).Trim()))
            End If
        Next

        ' Nothing leaves the existing discounts untouched. Any table, even an empty one, replaces
        ' all discount rows for this customer ID.
        If CustomerDiscountTable IsNot Nothing Then
            db.ExecuteNonQuery(Command("delete from m_kokyaku_waribiki where kokyaku_id = @p0", Customer.Id))
            For Each row As DataRow In CustomerDiscountTable.Rows
                ' Deleted rows are skipped, because reading fields of a deleted DataRow throws.
                If row.RowState = DataRowState.Deleted Then
                    Continue For
                End If
                Dim rate = row.ToDecimal("waribiki_ritsu")
                Dim amount = row.ToDecimal("waribiki_gaku")
                ' A pattern whose rate and amount are both 0 gets no row.
                If rate = 0D AndAlso amount = 0D Then
                    Continue For
                End If
                ' The list shows 0 for a rate and 1 for an amount; they are stored as 1 and 2.
                db.ExecuteNonQuery(Command("insert into m_kokyaku_waribiki (kokyaku_id, pattern_id, waribiki_shiyou_kubun_id, waribiki_ritsu, waribiki_gaku) values (@p0, @p1, @p2, @p3, @p4)",
                                           Customer.Id, row.ToInt32("pattern_id"), row.ToInt32("waribiki_shiyou_kubun_id") + 1, rate, amount))
            Next
        End If
    End Sub

    Private Shared Function Command(ByVal sql As String, ByVal ParamArray values() As Object) As MySqlCommand
        Dim result As New MySqlCommand(sql)
        For i = 0 To values.Length - 1
            result.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return result
    End Function

End Class
