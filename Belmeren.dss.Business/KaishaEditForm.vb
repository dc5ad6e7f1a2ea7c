Imports System.Drawing
Imports System.Windows.Forms
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Utilities.Message
Imports MySql.Data.MySqlClient

''' <summary>
''' 顧客グループ (m_kaisha_code) の登録・修正・削除の画面です。顧客グループ検索から開きます。
''' </summary>
Public NotInheritable Class KaishaEditForm
    Inherits BaseMasterEditForm

    Private ReadOnly _txtCode As New ExGcTextBox() With {.Name = "ctxtCompanyCD", .FieldName = "顧客グループコード", .MaxLength = 20}
    Private ReadOnly _txtName As New ExGcTextBox() With {.Name = "ctxtCompanyName", .FieldName = "顧客グループ名", .MaxLength = 255}
    Private ReadOnly _txtKana As New ExGcTextBox() With {.Name = "ctxtCompanyNameKana", .FieldName = "顧客グループ名カナ", .MaxLength = 255}
    Private ReadOnly _txtTel As New ExGcTextBox() With {.Name = "ctxtTelNo", .FieldName = "電話番号", .MaxLength = 20}

    Public Sub New()
        Text = "顧客グループ登録"
        ' There are four rows of 28 px each, which is 112 px and fits in the 120 px height. The
        ' first column is fixed at 130 px for the labels, and the boxes fill the remaining width.
        Dim table As New TableLayoutPanel() With {.Location = New Point(10, 100), .Size = New Size(500, 120), .ColumnCount = 2, .RowCount = 4}
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 130.0F))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        Dim row = 0
        ' Each pass adds one 28 px row. The label takes its text from box.FieldName and goes in
        ' column 0, and the box goes in column 1. `row` runs from 0 to 3.
        For Each box In {_txtCode, _txtName, _txtKana, _txtTel}
            table.RowStyles.Add(New RowStyle(SizeType.Absolute, 28.0F))
            table.Controls.Add(New ExLabel() With {.Text = box.FieldName, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleRight}, 0, row)
            box.Dock = DockStyle.Fill
            table.Controls.Add(box, 1, row)
            row += 1
        Next
        Controls.Add(table)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        DataName = "顧客グループ"
        ' Stored values are loaded only when editing an existing record and a target key was
        ' given. A new entry keeps the empty boxes.
        If EditModeType <> eEditModeType.NewEntry AndAlso TargetKeyValues.Any() Then
            SetData()
        End If
        ActiveControl = _txtCode
    End Sub

    Protected Overrides Sub ClearDataFields()
        MyBase.ClearDataFields()
        For Each box In {_txtCode, _txtName, _txtKana, _txtTel}
            box.Clear()
        Next
    End Sub

    ''' <summary>コードと名前は必須、コードは他の顧客グループと重ならないこと。</summary>
    Protected Overrides Function CheckInput(ByVal accessMode As DataAccessType) As Boolean
        ' A delete skips both the required-field check and the duplicate check, so it goes ahead
        ' whatever the boxes hold.
        If accessMode = DataAccessType.Delete Then
            Return True
        End If
        ' Only code and name are required; kana and tel may stay blank. The first blank box gets
        ' the warning and the focus, and the check stops there.
        For Each box In {_txtCode, _txtName}
            If String.IsNullOrWhiteSpace(box.Text) Then
                MessageBox.Show(Me, String.Format(MessageText.WarnNotInputed, box.FieldName), Caption.WarnInput)
                box.Focus()
                Return False
            End If
        Next
        Return CheckDuplex()
    End Function

    Protected Overrides Function CheckDuplex() As Boolean
        ' This counts other live rows that have the same trimmed code. Excluding the row's own @id
        ' lets an update keep its code. When no target key is set, @id is 0. Example: editing id 5
        ' with code A01, where only row 5 holds A01, gives a count of 0 and passes.
        Dim count = CInt(Scalar("select count(*) from m_kaisha_code where kaisha_code = @code and id <> @id and sakujo_flg = 0"))
        If count > 0 Then
            MessageBox.Show(Me, String.Format(MessageText.WarnDuplicated, _txtCode.FieldName), Caption.ErrorRegister)
            _txtCode.Focus()
            Return False
        End If
        Return True
    End Function

    Protected Overrides Function CheckRecord(ByVal accessMode As DataAccessType) As Integer
        ' The result is 1 when the target id exists and is not marked deleted, and 0 otherwise.
        Return CInt(Scalar("select count(*) from m_kaisha_code where id = @id and sakujo_flg = 0"))
    End Function

    Protected Overrides Sub ExecuteInsert(ByVal con As MySqlConnection)
        ' New rows start with current_flg = 1 and sakujo_flg = 0. The same operator id goes into
        ' both the register and the update columns.
        Run(con, "insert into m_kaisha_code (kaisha_code, kaisha_mei, kaisha_mei_kana, tel, current_flg, sakujo_flg, regist_date, regist_operator_id, update_date, update_operator_id) " &
                 "values (@code, @name, @kana, @tel, 1, 0, now(), @operator_id, now(), @operator_id)")
    End Sub

    Protected Overrides Function ExecuteUpdate(ByVal con As MySqlConnection) As Boolean
        ' The Boolean reports whether the statement affected any row for @id.
        Return Run(con, "update m_kaisha_code set kaisha_code = @code, kaisha_mei = @name, kaisha_mei_kana = @kana, tel = @tel, " &
                        "update_date = now(), update_operator_id = @operator_id where id = @id") > 0
    End Function

    Protected Overrides Sub ExecuteDelete(ByVal con As MySqlConnection)
        ' Deletion is logical: the row stays in the table with sakujo_flg = 1. CheckDuplex,
        ' CheckRecord and the group search all filter on sakujo_flg = 0, so the row drops out of
        ' them.
        Run(con, "update m_kaisha_code set sakujo_flg = 1, update_date = now(), update_operator_id = @operator_id where id = @id")
    End Sub

    Protected Overrides Sub SetData()
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Dim table = db.GetDataTable(Command(
                "select k.kaisha_code, k.kaisha_mei, k.kaisha_mei_kana, k.tel, k.regist_date, r.operator_mei as regist_op_name, k.update_date, u.operator_mei as update_op_name " &
                "from m_kaisha_code k left join m_operator r on r.id = k.regist_operator_id left join m_operator u on u.id = k.update_operator_id " &
                "where k.id = @id"))
            ' If no row has this id, the fields are cleared and no error is raised.
            If table.Rows.Count = 0 Then
                ClearDataFields()
                Return
            End If
            Dim row = table.Rows(0)
            ' Convert.ToString turns a DBNull column into an empty string, so NULL columns show as
            ' blank boxes.
            _txtCode.Text = Convert.ToString(row("kaisha_code"))
            _txtName.Text = Convert.ToString(row("kaisha_mei"))
            _txtKana.Text = Convert.ToString(row("kaisha_mei_kana"))
            _txtTel.Text = Convert.ToString(row("tel"))
            ' The row also carries the register and update dates and operator names. Because these
            ' come from left joins, a name is DBNull when no matching operator row exists.
            SetUpdateInfo(row)
        End Using
    End Sub

    Private Function Run(ByVal con As MySqlConnection, ByVal sql As String) As Integer
        Dim cmd = Command(sql)
        ' The statement runs on the connection passed in by the caller. Run neither opens nor
        ' closes it.
        cmd.Connection = con
        Return cmd.ExecuteNonQuery()
    End Function

    Private Function Scalar(ByVal sql As String) As Object
        ' Unlike Run, each Scalar call opens its own connection through MySqlFacade and disposes
        ' it when done.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Return db.ExecuteScalar(Command(sql))
        End Using
    End Function

    ''' <summary>画面の値と対象の ID を引数にしたコマンド</summary>
    Private Function Command(ByVal sql As String) As MySqlCommand
        Dim cmd As New MySqlCommand(sql)
        ' @id is the first target key, or 0 when there is none. Every command carries all six
        ' parameters, even when its SQL uses only some of them.
        cmd.Parameters.AddWithValue("@id", If(TargetKeyValues.Any(), TargetKeyValues(0), 0))
        cmd.Parameters.AddWithValue("@code", _txtCode.Text.Trim())
        cmd.Parameters.AddWithValue("@name", _txtName.Text.Trim())
        cmd.Parameters.AddWithValue("@kana", _txtKana.Text.Trim())
        cmd.Parameters.AddWithValue("@tel", _txtTel.Text.Trim())
        ' The operator id falls back to 0 when no operator information is set.
        cmd.Parameters.AddWithValue("@operator_id", If(OperatorInfo Is Nothing, 0, OperatorInfo.OperatorId))
        Return cmd
    End Function

End Class
