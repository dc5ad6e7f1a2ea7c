' Collects search criteria for regular contracts and turns them into a WHERE clause, with matching
' parameters, appended to a MySqlCommand the caller supplies. Setting OperatorInfo fills the rider
' list, OnLoad fills the pattern list and sets the date formats, and setting RegularTypes enables
' or disables rider selection and clears the inputs. GetConditional checks the date range, builds
' the conditions with the kana and phone helpers, and adds one parameter per condition it emitted.
' The SQL refers to aliases t, c, r and a, so the caller's query must define them. The stored
' regular type also decides whether the kana search includes the requester branches.
Imports Belmeren.dss.Forms2
Imports MySql.Data.MySqlClient
Imports System.Text

Public NotInheritable Class RegularSearchControl


    ''' <summary>
    ''' Charter enables rider selection and adds the first and last requester branches to the kana
    ''' search.
    ''' </summary>
    Private _regularType As ItemDef.RegularTypes
    Public Property RegularTypes() As ItemDef.RegularTypes
        Get
            Return Me._regularType
        End Get
        Set(ByVal value As ItemDef.RegularTypes)
            Me._regularType = value
            If value = Me._regularType Then
                ' Setting the property resets the rider controls and clears all entered criteria.
                Me.OnRegularTypesChanged()
            End If
        End Set
    End Property

    Private _operatorInfo As OperatorInfo
    Public Property OperatorInfo() As OperatorInfo
        Get
            Return Me._operatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            Me._operatorInfo = value
            ' The rider combo is bound only when SystemInfo has an instance; otherwise it stays
            ' unbound.
            If SystemInfo.HasInstance Then
                ' DisplayMember is set before DataSource so the list shows driver names as soon as
                ' it is bound.
                cboRider.DisplayMember = "Name"
                cboRider.DataSource = Drivers.Create(OperatorInfo, DriverAciveType.Active, True, False)
            End If
        End Set
    End Property


#Region " event "

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        If SystemInfo.HasInstance Then
            ' GetConditional casts SelectedItem to PatternInfo, so this list must hold PatternInfo
            ' items; an Id of 0 adds no pattern filter.
            PatternInfos.SetComboBox(cboPattern, OperatorInfo, True)
            Clear()
            OnRegularTypesChanged()

            ' Both date inputs take year/month/day fields.
            Me.dtContractBegin.Fields.Clear()
            Me.dtContractBegin.Fields.AddRange("yyyy/M/d")

            Me.dtContractEnd.Fields.Clear()
            Me.dtContractEnd.Fields.AddRange("yyyy/M/d")

        End If
    End Sub

    Protected Sub OnRegularTypesChanged()
        Me.SuspendLayout()
        Try
            ' The rider combo and label are enabled only for Charter.
            cboRider.Enabled = _regularType = ItemDef.RegularTypes.Charter
            lblRider.Enabled = _regularType = ItemDef.RegularTypes.Charter
            lblRider.Text = SystemInfo.Value("DriverJapaneseName")

            ' Clears the inputs so criteria entered under the previous type are not carried over.
            Me.Clear()
        Finally
            ' Runs in Finally so layout resumes even if reading the label text throws.
            Me.ResumeLayout(False)
        End Try
    End Sub

#End Region

    Public Sub Clear()
        Me.dtContractBegin.Clear()
        Me.dtContractEnd.Clear()
        ' Deselects the rider so GetConditional sees no rider text and skips that condition.
        Me.cboRider.SelectedIndex = -1
        Me.txtKokyakuName.Clear()
        Me.txtTel.Clear()
    End Sub

    ''' <summary>
    ''' Returns Nothing after a warning if the dates are reversed, so callers must check. Otherwise
    ''' it appends to CommandText, so calling it twice on the same command adds the clause twice.
    ''' </summary>
    Public Function GetConditional(ByVal command As MySqlCommand) As MySqlCommand
        If Not IsContractDateValidate() Then
            ' A TopMost owner form keeps the warning in front of other windows.
            Using owner As New Form With {.TopMost = True}
                MessageBox.Show(owner, _
                  BizMessageText.WarnInvalidContractSchedule, _
                  "登録エラー", _
                  MessageBoxButtons.OK, _
                  MessageBoxIcon.Exclamation)
            End Using
            Return Nothing
        End If

        Dim pattern As PatternInfo = DirectCast(cboPattern.SelectedItem, PatternInfo)

        Dim _sql As New StringBuilder

        ' "where 1" lets every later condition start with "and", whichever ones are present.
        _sql.AppendLine("where 1 ")
        If pattern.Id <> 0 Then _
           _sql.AppendLine("	and t.pattern_id = @pattern_id")
        ' Together with the next test, this is an overlap check. A search for days 10–20 matches a
        ' contract for days 5–12 because 10 <= 12 and 5 <= 20.
        If Me.dtContractBegin.Value.HasValue Then _
           _sql.AppendLine("   and @begin_date <= t.contract_end_date ") ' 稼動開始日
        If Me.dtContractEnd.Value.HasValue Then _
           _sql.AppendLine("	and t.contract_begin_date <= @end_date ") ' 稼動終了日
        If Not String.IsNullOrEmpty(cboRider.Text) Then _
           _sql.AppendLine("	and r.Id = @rider_id") ' ドライバのコード指定がある場合


        ' 顧客名カナ
        GetCustomerKana(_sql)

        ' 電話番号
        GetCustomerTel(_sql)

        command.CommandText &= _sql.ToString()

        ' Each parameter is added under the same test that emitted its placeholder above, so the
        ' two blocks must be changed together.
        If pattern.Id <> 0 Then _
           command.Parameters.Add(New MySqlParameter("pattern_id", pattern.Id))
        If Me.dtContractBegin.Value.HasValue Then
            command.Parameters.Add(New MySqlParameter("begin_date", Me.dtContractBegin.Value))
        End If
        If Me.dtContractEnd.Value.HasValue Then
            command.Parameters.Add(New MySqlParameter("end_date", Me.dtContractEnd.Value))
        End If
        If Not String.IsNullOrEmpty(cboRider.Text) Then
            command.Parameters.Add(New MySqlParameter("rider_id", cboRider.SelectedValue))
        End If

        ' Same emptiness test as GetCustomerKana, so @kana exists exactly when its clause was
        ' written.
        If Not String.IsNullOrEmpty(txtKokyakuName.Text) Then
            command.Parameters.Add(New MySqlParameter("kana", Me.txtKokyakuName.Text))
        End If
        If Not String.IsNullOrEmpty(txtTel.Text) Then
            command.Parameters.Add(New MySqlParameter("tel", Me.txtTel.Text))
        End If
        Return command
    End Function

    ''' <summary>
    ''' Prefix-matches the kana name against the contract customer (c) and the key person (a). For
    ''' Charter it also checks the customers linked through b_teikibin_kokyaku with order_no 0 and
    ''' 19.
    ''' </summary>
    Private Sub GetCustomerKana(ByRef sql As StringBuilder)
        If String.IsNullOrEmpty(txtKokyakuName.Text) Then Return
        sql.AppendLine("	-- 顧客名（カナ） ")
        ' The parentheses keep the ORs inside one condition, so they don't break the chain of
        ' ANDs.
        sql.AppendLine("	and ( ")
        sql.AppendLine("	exists  ") ' 契約先
        sql.AppendLine("		(select ID from m_kokyaku k ")
        sql.AppendLine("		 where k.kokyaku_mei_kana LIKE ")
        sql.AppendLine("		    concat(@kana ,'%') and c.id = k.id ) ")
        If _regularType = ItemDef.RegularTypes.Charter Then
            sql.AppendLine("	OR ")
            sql.AppendLine("	exists  ") ' 最初の依頼先
            sql.AppendLine("		(select ID from m_kokyaku k ")
            sql.AppendLine("			inner join b_teikibin_kokyaku t_k ")
            sql.AppendLine("				on k.id = t_k.kokyaku_id and t_k.order_no =   0  ")
            sql.AppendLine("		 where k.kokyaku_mei_kana LIKE ")
            sql.AppendLine("		    concat(?kana ,'%') and t.id = t_k.teikibin_id ) ")
            sql.AppendLine("	OR ")
            sql.AppendLine("	exists  ") ' 最後の依頼先
            sql.AppendLine("		(select ID from m_kokyaku k ")
            sql.AppendLine("			inner join b_teikibin_kokyaku t_k ")
            sql.AppendLine("				on k.id = t_k.kokyaku_id and t_k.order_no =  19  ")
            sql.AppendLine("		 where k.kokyaku_mei_kana LIKE ")
            sql.AppendLine("		    concat(?kana ,'%') and t.id = t_k.teikibin_id ) ")
        End If
        sql.AppendLine("	OR ")
        sql.AppendLine("	exists  ") ' キーパーソン
        sql.AppendLine("		(select ID from m_kokyaku k ")
        sql.AppendLine("		 where k.kokyaku_mei_kana LIKE ")
        sql.AppendLine("		    concat(?kana ,'%') and a.id = k.id ) ")
        sql.AppendLine("	) ")
    End Sub

    ''' <summary>
    ''' Same prefix match on phone numbers through m_kokyaku_tel, joined by kokyaku_code. The
    ''' requester branches are included for every regular type, not only for Charter.
    ''' </summary>
    Private Sub GetCustomerTel(ByRef sql As StringBuilder)
        If String.IsNullOrEmpty(txtTel.Text) Then Return
        sql.AppendLine("	-- 電話番号 ")
        sql.AppendLine("	and ( ")
        sql.AppendLine("		exists  ") ' 契約先
        sql.AppendLine("			(select ID from m_kokyaku k ")
        sql.AppendLine("				inner join m_kokyaku_tel tel on k.kokyaku_code = tel.kokyaku_code ")
        sql.AppendLine("			where tel.tel LIKE concat(@tel ,'%') and c.id = k.id ) ")
        sql.AppendLine("		OR ")
        sql.AppendLine("		exists  ") ' 最初の依頼先
        sql.AppendLine("			(select ID from m_kokyaku k ")
        sql.AppendLine("				inner join b_teikibin_kokyaku t_k ")
        sql.AppendLine("					on k.id = t_k.kokyaku_id and t_k.order_no =   0  ")
        sql.AppendLine("						inner join m_kokyaku_tel tel on k.kokyaku_code = tel.kokyaku_code ")
        sql.AppendLine("			where tel.tel LIKE concat(@tel ,'%') and t.id = t_k.teikibin_id ) ")
        sql.AppendLine("		OR ")
        sql.AppendLine("		exists  ") ' 最後の依頼先
        sql.AppendLine("			(select ID from m_kokyaku k ")
        sql.AppendLine("				inner join b_teikibin_kokyaku t_k ")
        sql.AppendLine("					on k.id = t_k.kokyaku_id and t_k.order_no =  19  ")
        sql.AppendLine("						inner join m_kokyaku_tel tel on k.kokyaku_code = tel.kokyaku_code ")
        sql.AppendLine("			where tel.tel  LIKE concat(@tel ,'%') and t.id = t_k.teikibin_id ) ")
        sql.AppendLine("		OR ")
        sql.AppendLine("		exists  ") ' キーパーソン
        sql.AppendLine("			(select ID from m_kokyaku k ")
        sql.AppendLine("				inner join m_kokyaku_tel tel on k.kokyaku_code = tel.kokyaku_code ")
        sql.AppendLine("			where tel.tel LIKE concat(@tel ,'%') and a.id = k.id ) ")
        sql.AppendLine("	) ")


    End Sub


    ''' <summary>
    ''' Returns True when either date is empty, and False only when the begin date is later than the
    ''' end date. Equal dates count as valid.
    ''' </summary>
    Public Function IsContractDateValidate() As Boolean
        Dim date1 As Date? = Me.dtContractBegin.Value
        Dim date2 As Date? = Me.dtContractEnd.Value
        If Not date1.HasValue OrElse Not date2.HasValue Then
            Return True
        ElseIf date1 <= date2 Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
