' Edit form for one record of the m_ryoukin_fuka table, filling in the overridable steps of
' BaseMasterEditForm. For an existing record, OnLoad calls SetData, which uses GetData to copy the
' row into a five-string array and from there into the controls. Before saving, CheckInput checks
' the required fields and then calls CheckDuplex to refuse a duplicate name. CheckRecord copies
' the control values into m_sColumn, which ExecuteInsert later writes, so inserting relies on
' CheckRecord having run first. ExecuteUpdate instead reads the controls directly and only
' succeeds if the stored update time still matches the one on screen.
Imports System.ComponentModel
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities

Public NotInheritable Class OptionPriceEditForm
    Inherits BaseMasterEditForm

    ''' <summary>
    ''' Holds the five column values as strings in table order: name, the two panel values, unit and
    ''' price. Only CheckRecord fills it and only ExecuteInsert reads it.
    ''' </summary>
    Private ReadOnly m_sColumn(4) As String 'レコード情報 

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Set after the base load so it is in place before SetData runs; GetData builds its
        ' not-found message from it.
        Me.DataName = "付加料金"
        '更新の場合はレコード読込、新規の場合はフォーカスセット
        If Me.EditModeType <> eEditModeType.NewEntry Then
            '付加料金マスタのレコードを読み込む
            M_ryoukin_fukaTableAdapter.FillBy(PriceOtherEditData.m_ryoukin_fuka, Convert.ToInt32(TargetKeyValues(0)))
            'データ表示
            SetData()
        End If

        ' Focus goes to the name box in both new-entry and edit mode.
        ActiveControl = ctxtPriceClass
    End Sub

    Protected Overrides Sub OnClosing(e As CancelEventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.None
        ' No is the default button, so pressing Enter keeps the form open. Only Yes lets the base
        ' closing logic run and dispose the form.
        If MessageBox.Show(Me, Message.MessageText.IsSureClose, Text, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
            MyBase.OnClosing(e)
            Me.Dispose(True)
        Else
            'なにもしない(Closeされない)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the name is free. In Edit mode the record's own ID is passed to the count
    ''' query along with the name; in every other mode -1 is passed. A count of 1 or more shows the
    ''' duplicate warning, focuses the name box and returns False.
    ''' </summary>
    Protected Overrides Function CheckDuplex() As Boolean
        '同一レコードの重複確認
        Dim lKeyId As Integer = -1
        If Me.EditModeType = eEditModeType.Edit Then
            lKeyId = Convert.ToInt32(Me.TargetKeyValues(0))
        End If

        '重複時はエラー
        If Convert.ToInt32(Me.M_ryoukin_fukaTableAdapter.ScalarQueryDuplex(lKeyId, Me.ctxtPriceClass.Text)) > 0 Then
            MessageBox.Show(Me, String.Format(Message.MessageText.WarnDuplicated, Me.ctxtPriceClass.FieldName), Message.Caption.ErrorRegister)
            Me.ctxtPriceClass.Focus()
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Only Insert and Update are validated; any other mode returns True at once. The checks stop
    ''' at the first failure and move focus to the offending control.
    ''' </summary>
    Protected Overrides Function CheckInput(accessMode As DataAccessType) As Boolean
        Select Case accessMode
            Case DataAccessType.Insert, DataAccessType.Update
                If String.IsNullOrEmpty(Me.ctxtPriceClass.Text) = True Then
                    MessageBox.Show(Me, String.Format(Message.MessageText.WarnNotInputed, Me.ctxtPriceClass.FieldName), Message.Caption.WarnInput)
                    Me.ctxtPriceClass.Focus()
                    Return False
                End If
                If String.IsNullOrEmpty(Me.ctxtUnit.Text) = True Then
                    MessageBox.Show(Me, String.Format(Message.MessageText.WarnNotInputed, Me.ctxtUnit.FieldName), Message.Caption.WarnInput)
                    Me.ctxtUnit.Focus()
                    Return False
                End If
                ' A unit that is exactly the text "0" is treated the same as an empty one.
                If Me.ctxtUnit.Text = "0" Then
                    MessageBox.Show(Me, String.Format(Message.MessageText.WarnNotInputed, Me.ctxtUnit.FieldName), Message.Caption.WarnInput)
                    Me.ctxtUnit.Focus()
                    Return False
                End If
                If Me.cnumPrice.Value Is Nothing Then
                    MessageBox.Show(Me, String.Format(Message.MessageText.WarnNotInputed, Me.cnumPrice.FieldName), Message.Caption.WarnInput)
                    Me.cnumPrice.Focus()
                    Return False
                End If
                '重複チェック
                If Me.CheckDuplex() = False Then
                    Return False
                End If
        End Select

        Return True
    End Function
    ''' <summary>
    ''' Resets the controls to new-entry defaults: both panels get the value 1 and the price gets 0.
    ''' </summary>
    Protected Overrides Sub ClearDataFields()
        MyBase.ClearDataFields()

        Me.ctxtPriceID.Clear()
        Me.ctxtPriceClass.Clear()
        Me.cpnlPriceKbn.CheckedValue = 1    '売上
        Me.cpnlAmountKbn.CheckedValue = 1   '数量
        Me.ctxtUnit.Clear()
        Me.cnumPrice.Value = 0

        ActiveControl = Me.ctxtPriceClass
    End Sub

    Protected Overrides Sub ExecuteDelete(con As MySql.Data.MySqlClient.MySqlConnection)
        '削除
        Me.M_ryoukin_fukaTableAdapter.Connection = con
        ' Runs on the connection handed in by the caller, passing the operator ID together with
        ' the current key.
        Me.M_ryoukin_fukaTableAdapter.UpdateDelQuery(OperatorInfo.OperatorId, Convert.ToInt32(Me.TargetKeyValues(0)))
    End Sub

    Protected Overrides Sub ExecuteInsert(con As MySql.Data.MySqlClient.MySqlConnection)
        '追加
        Me.M_ryoukin_fukaTableAdapter.Connection = con
        Me.M_ryoukin_fukaTableAdapter.InsertQuery(Me.m_sColumn(0), m_sColumn(1), m_sColumn(2), Me.m_sColumn(3), m_sColumn(4), OperatorInfo.OperatorId)
        ' The key list is replaced with the ID read back on the same connection, so the form now
        ' refers to the newly inserted row.
        Me.TargetKeyValues.Clear()
        Me.TargetKeyValues.Add(CInt(Me.M_ryoukin_fukaTableAdapter.ScalarQueryGetID()))
    End Sub

    ''' <summary>
    ''' Always refreshes m_sColumn. It returns 0 for Insert; for Update or Delete it returns the ID
    ''' that ScalarQueryID reports for the current key.
    ''' </summary>
    Protected Overrides Function CheckRecord(accessMode As DataAccessType) As Integer
        Dim nID As Integer = 0

        '項目のセット
        m_sColumn(0) = Me.ctxtPriceClass.Text
        m_sColumn(1) = Me.cpnlPriceKbn.CheckedValue.ToString()
        m_sColumn(2) = Me.cpnlAmountKbn.CheckedValue.ToString()
        m_sColumn(3) = Me.ctxtUnit.Text
        ' CheckInput rejects a Nothing price for Insert and Update.
        m_sColumn(4) = Me.cnumPrice.Value.ToString()

        If accessMode = DataAccessType.Update OrElse accessMode = DataAccessType.Delete Then
            Dim nRecId As Integer = Convert.ToInt32(Me.TargetKeyValues(0))

            nID = Convert.ToInt32(Me.M_ryoukin_fukaTableAdapter.ScalarQueryID(nRecId))
        End If

        Return nID
    End Function

    ''' <summary>
    ''' Returns True only when a row changed. The WHERE clause compares update_date, formatted to
    ''' the minute, with the text in ctxtUpdDate. If another save has changed that time, zero rows
    ''' match, so bRet stays False and the conflict message is shown. Every successful update also
    ''' sets sakujo_flg back to 0.
    ''' </summary>
    Protected Overrides Function ExecuteUpdate(con As MySql.Data.MySqlClient.MySqlConnection) As Boolean
        Dim bRet As Boolean = False

        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("update m_ryoukin_fuka ")
        sb.AppendLine("set ")
        sb.AppendLine("	ryoukin_shubetsu_mei = @price_class, ")
        sb.AppendLine("	fuka_ryoukin_kubun_id = @price_kbn, ")
        sb.AppendLine("	fuka_suuryou_kubun_id = @amount_kbn, ")
        sb.AppendLine("	unit_name = @unit_name, ")
        sb.AppendLine("	price = @price, ")
        sb.AppendLine("	sakujo_flg = 0, ")
        sb.AppendLine("	update_date = now(), ")
        sb.AppendLine("	update_operator_id = @operator_id ")
        sb.AppendLine("where id = @id and date_format(update_date, '%Y/%m/%d %H:%i') = @update_date; ")

        Using com As New MySql.Data.MySqlClient.MySqlCommand(sb.ToString())
            com.Parameters.AddWithValue("@price_class", Me.ctxtPriceClass.Text)
            com.Parameters.AddWithValue("@price_kbn", Me.cpnlPriceKbn.CheckedValue)
            com.Parameters.AddWithValue("@amount_kbn", Me.cpnlAmountKbn.CheckedValue)
            com.Parameters.AddWithValue("@unit_name", Me.ctxtUnit.Text)
            com.Parameters.AddWithValue("@price", Me.cnumPrice.Value)
            ' ctxtPriceID holds the key that SetData copied from TargetKeyValues(0).
            com.Parameters.AddWithValue("@id", Me.ctxtPriceID.Text)
            com.Parameters.AddWithValue("@operator_id", OperatorInfo.OperatorId)
            com.Parameters.AddWithValue("@update_date", Me.ctxtUpdDate.Text.Trim)
            ' The statement runs through a MySqlFacade opened on the configured connection string,
            ' not on the con argument.
            Using s As MySqlFacade = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
                bRet = s.ExecuteNonQuery(com) <> 0
            End Using
            If Not bRet Then
                MessageBox.Show(Me, "この付加料金は他のユーザーにより変更されています。確認ください。", "付加料金更新", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Using

        Return bRet
    End Function

    Protected Overrides Sub KeyF04()
        ' The base F4 handling runs only in new-entry mode; in any other mode the key does
        ' nothing.
        If Me.EditModeType <> eEditModeType.NewEntry Then
            '更新モード時のみ有効
            Exit Sub
        End If

        MyBase.KeyF04()
    End Sub

    ''' <summary>
    ''' Fills o_sData(0) to (4) in the same order as m_sColumn, so the caller must pass an array of
    ''' at least five elements. In new-entry mode it only clears the update info and returns False.
    ''' </summary>
    Protected Overrides Function GetData(ByRef o_sData() As String) As Boolean
        Dim bRet As Boolean = False
        Dim mRyoukinFukaDt As PriceOtherEditData.m_ryoukin_fukaDataTable = Nothing

        Try
            If EditModeType <> eEditModeType.NewEntry Then
                mRyoukinFukaDt = M_ryoukin_fukaTableAdapter.GetDataBy(Convert.ToInt32(TargetKeyValues(0)))
                If mRyoukinFukaDt.Rows.Count > 0 Then
                    '付加料金マスタの選択レコードを取得
                    Dim mRyoukinFukaRow As PriceOtherEditData.m_ryoukin_fukaRow = mRyoukinFukaDt.Rows(0)

                    o_sData(0) = mRyoukinFukaRow.ryoukin_shubetsu_mei
                    o_sData(1) = mRyoukinFukaRow.fuka_ryoukin_kubun_id.ToString()
                    o_sData(2) = mRyoukinFukaRow.fuka_suuryou_kubun_id.ToString()
                    o_sData(3) = mRyoukinFukaRow.unit_name
                    o_sData(4) = mRyoukinFukaRow.price.ToString()
                    ' Stores this row's update information, which the timestamp check in
                    ' ExecuteUpdate depends on.
                    SetUpdateInfo(mRyoukinFukaRow)
                    bRet = True
                Else
                    MessageBox.Show(Me, String.Format("選択された{0}を読み込むことができませんでした。", Me.DataName), Message.Caption.WarnDetail)
                    ' When the row is missing, the form switches to new-entry mode and drops the
                    ' key, so a later save inserts a new record instead of updating one.
                    EditModeType = eEditModeType.NewEntry
                    TargetKeyValues.Clear()
                    ClearUpdateInfo()
                End If
            Else
                ClearUpdateInfo()
            End If
        Catch ex As Exception
            ' A read error is shown through LogMessage, and False is returned because bRet is
            ' still False.
            LogMessage.Show(String.Format(Message.MessageText.ErrorRead, "付加料金マスタ"), Message.Caption.ErrorDatabase, ex, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Finally
            If mRyoukinFukaDt IsNot Nothing Then
                ' The finally block resets and disposes the table on success, on failure and after
                ' an exception alike.
                mRyoukinFukaDt.Reset()
                mRyoukinFukaDt.Dispose()
            End If
        End Try

        Return bRet
    End Function

    Protected Overrides Sub SetData()
        Dim sData(4) As String

        If GetData(sData) Then
            '画面反映を行う
            Me.ctxtPriceID.Text = Me.TargetKeyValues(0).ToString()
            Me.ctxtPriceClass.Text = sData(0)
            ' The panel values are parsed back from the strings GetData produced with ToString,
            ' for example "1" becomes 1.
            Me.cpnlPriceKbn.CheckedValue = Int32.Parse(sData(1))
            Me.cpnlAmountKbn.CheckedValue = Int32.Parse(sData(2))
            Me.ctxtUnit.Text = sData(3)
            Me.cnumPrice.Value = CDec(sData(4))

        Else
            ClearDataFields()
        End If
    End Sub
End Class
