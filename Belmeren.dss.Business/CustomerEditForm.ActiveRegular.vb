' Checks a customer edit before saving when the billing account has changed. ValidateActiveRegular
' compares the account chosen on screen with _originAccountId. It then looks for current,
' undeleted b_teikibin contracts that still bill this customer through the original account. If
' any exist, it lists them and asks the user to confirm, returning False only when the answer is
' No. It relies on _customer and _originAccountId already holding the loaded record.
Imports System.Text
Imports Belmeren.Database
Imports Belmeren.dss.DataAccess
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Presentation.Windows
Imports Belmeren.Utilities
Imports Belmeren.dss.Forms2.Extension


Partial Public NotInheritable Class CustomerEditForm
    Inherits BaseMasterEditForm

    ''' <summary>
    ''' 終了時の案内コードです.
    ''' </summary>
    Private Enum FinishInform
        ''' <summary>
        ''' 案内メッセージを出力します.
        ''' </summary>
        Has = 1
        ''' <summary>
        ''' 案内メッセージを出力しません.
        ''' </summary>
        None = 2
    End Enum

    ''' <summary>
    ''' 更新内容の検証を行います.
    ''' </summary>
    ''' <returns>バリデーション結果</returns>
    Private Function ValidateActiveRegular() As Boolean
    ' A customer with Id 0 has no stored contracts yet, so there is nothing to check.
    If _customer.Id = 0 Then
        '新規
        Return True
    End If
    Dim newAccount As Customer = Me.customerAccount.Customer
    If newAccount IsNot Nothing AndAlso newAccount.AccountId = _originAccountId Then
        '請求先が変更されていない
        Return True
    End If

    ' An empty selection means the customer bills itself, so the customer's own AccountId is
    ' compared with the original instead.
    If newAccount.IsEmpty Then
        '請求先なし（自身の場合）なら請求先なしとみなす
        newAccount = _customer
        If newAccount.AccountId = _originAccountId Then
        Return True
        End If
    End If

    Dim isContinue As Boolean
    Dim sql As New StringBuilder
    Call DbModule.SetMethodAndDatabaseName(sql, Reflection.MethodBase.GetCurrentMethod)
    sql.AppendLine("select ")
    sql.AppendLine("	concat(title, ':  ', date(contract_begin_date), ' ～ ', " _
                & " date(contract_end_date), '   請求先: [', mk.kokyaku_code, '] ', mk.kokyaku_mei) as info ")
    sql.AppendLine("from  ")
    sql.AppendLine("	b_teikibin bt ")
    sql.AppendLine("	inner join m_kokyaku mk ")
    sql.AppendLine("		on bt.account_id = mk.id ")
    sql.AppendLine("where ")
    ' Only contracts whose period includes the current server time and whose sakujo_flg is 0
    ' count, and BETWEEN makes both ends inclusive.
    sql.AppendLine("	now() between bt.contract_begin_date and bt.contract_end_date ")
    sql.AppendLine("	and bt.client_id = @client_id ")
    sql.AppendLine("	and bt.account_id = @account_id ")
    sql.AppendLine("	and bt.sakujo_flg = 0; ")

    Dim dt As DataTable = Nothing
    Using cmd As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@client_id", _customer.Id)
        ' The original account is queried, not the new one, to find contracts still tied to the
        ' old billing account.
        cmd.Parameters.AddWithValue("@account_id", _originAccountId)
        Using fsd As MySqlFacade = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
            dt = fsd.GetDataTable(cmd)
        End Using
    End Using

    ' If dt is Nothing the comparison yields Nothing, which If treats as False, so the save
    ' continues without asking.
    If dt?.Rows.Count > 0 Then
        Dim messageText As New StringBuilder
        messageText.AppendFormat("■画面で変更された請求先: [{0}] {1}", newAccount.Code, newAccount.Name)
        messageText.AppendLine()
        For Each dr As DataRow In dt?.Rows
        messageText.AppendLine(dr("info").ToString)
        Next
        ' Only a No answer stops the save; any other result lets it continue.
        If MessageWindow.Show(
            String.Format("以下、現在稼動中の定期・常駐便があります。{0}" _
                & "設定された請求先と異なるようですが、更新しますか?", vbNewLine),
            messageText.ToString, "顧客更新",
                System.Windows.MessageBoxButton.YesNo,
                System.Windows.MessageBoxImage.Exclamation,
                System.Windows.MessageBoxResult.No) = System.Windows.MessageBoxResult.No Then
        isContinue = False
        Else
        isContinue = True
        End If
    Else
        isContinue = True
    End If

    If dt IsNot Nothing Then
        ' The rows have already been copied into the message text, so the table is cleared here.
        dt.Reset()
    End If

    Return isContinue
    End Function


End Class
