Imports System.Drawing
Imports System.Windows.Forms
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports MySql.Data.MySqlClient

''' <summary>
''' 顧客コードを探す画面です。名前・カナか電話番号で顧客を検索し、選んだ顧客のコードを CustomerCode に返します。
''' </summary>
Public NotInheritable Class CustomerCodeSearchWindow
    Inherits Form

    ''' <summary>
    ''' The controls are built once as fields. The constructor only places them in the layout and
    ''' wires their events.
    ''' </summary>
    Private ReadOnly _txtName As New TextBox() With {.Name = "txtName", .Dock = DockStyle.Fill}
    Private ReadOnly _txtTel As New TextBox() With {.Name = "txtTel", .Dock = DockStyle.Fill}
    Private ReadOnly _btnSearch As New Button() With {.Name = "btnSearch", .Text = "検索", .Dock = DockStyle.Fill}
    ''' <summary>
    ''' A read-only grid with single full-row selection means CurrentRow is always the one customer
    ''' that Choose returns.
    ''' </summary>
    Private ReadOnly _grid As New DataGridView() With {
        .Name = "grdCustomer", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .RowHeadersVisible = False,
        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private ReadOnly _btnOk As New Button() With {.Name = "btnOk", .Text = "選択", .Dock = DockStyle.Right, .Width = 90}

    Public Sub New()
        Text = "顧客コード検索"
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(640, 480)
        ' Two rows by three columns: the label, then the text box, then the search button, which
        ' sits only in row 0. Row 1 holds the phone label and box.
        Dim conditions As New TableLayoutPanel() With {.Dock = DockStyle.Top, .Height = 56, .ColumnCount = 3, .RowCount = 2}
        conditions.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120.0F))
        conditions.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        conditions.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 90.0F))
        conditions.Controls.Add(New Label() With {.Text = "顧客名・カナ", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleRight}, 0, 0)
        conditions.Controls.Add(_txtName, 1, 0)
        conditions.Controls.Add(_btnSearch, 2, 0)
        conditions.Controls.Add(New Label() With {.Text = "電話番号", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleRight}, 0, 1)
        conditions.Controls.Add(_txtTel, 1, 1)
        Dim footer As New Panel() With {.Dock = DockStyle.Bottom, .Height = 30}
        footer.Controls.Add(_btnOk)
        ' Docked controls are laid out starting from the last one added. Adding the Fill grid
        ' first makes it take only the space the footer and the conditions panel leave over.
        Controls.Add(_grid)
        Controls.Add(footer)
        Controls.Add(conditions)
        ' Enter in either text box runs the search.
        AcceptButton = _btnSearch
        AddHandler _btnSearch.Click, Sub() Search()
        AddHandler _btnOk.Click, Sub() Choose()
        ' RowIndex is -1 for the column header, so double-clicking the header does not choose
        ' anything.
        AddHandler _grid.CellDoubleClick, Sub(sender, e) If e.RowIndex >= 0 Then Choose()
    End Sub

    ''' <summary>操作者情報</summary>
    Public Property OperatorInfo As OperatorInfo

    ''' <summary>選んだ顧客のコード。選ばずに閉じたときは空です。</summary>
    Public Property CustomerCode As String = ""

    ''' <summary>名前かカナが入力の文字列を含み、電話番号が入力で始まる、削除されていない顧客を一覧に出します。</summary>
    Private Sub Search()
        ' The phone column shows the customer's number with the lowest kokyaku_tel_id. The phone
        ' filter instead matches a prefix of any of the customer's numbers and is skipped when
        ' @tel is empty. At most 1000 rows come back, in code order.
        Dim command As New MySqlCommand(
            "select k.kokyaku_code as 顧客コード, k.kokyaku_mei as 顧客名, concat(coalesce(p.value, ''), coalesce(k.juusho2, '')) as 住所, " &
            "coalesce((select t.tel from m_kokyaku_tel t where t.kokyaku_code = k.kokyaku_code order by t.kokyaku_tel_id limit 1), '') as 電話番号 " &
            "from m_kokyaku k left join item p on p.id = 24 and p.sub_id = k.juusho1_id " &
            "where k.sakujo_flg = 0 and (coalesce(k.kokyaku_mei, '') like @name or coalesce(k.kokyaku_mei_kana, '') like @name) " &
            "and (@tel = '' or exists (select * from m_kokyaku_tel t where t.kokyaku_code = k.kokyaku_code and t.tel like concat(@tel, '%'))) " &
            "order by k.kokyaku_code limit 1000")
        ' The name is wrapped in % so it matches anywhere in the name or the kana. An empty box
        ' gives "%%", which with the coalesce matches every customer. Any % or _ the user types
        ' still acts as a wildcard.
        command.Parameters.AddWithValue("@name", "%" & _txtName.Text.Trim() & "%")
        command.Parameters.AddWithValue("@tel", _txtTel.Text.Trim())
        ' The DataTable stays bound to the grid after the connection is disposed.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            _grid.DataSource = db.GetDataTable(command)
        End Using
        ' AllowUserToAddRows is False, so no new-row placeholder is counted, and zero really means
        ' no hits.
        If _grid.Rows.Count = 0 Then
            MessageBox.Show(Me, "条件に合う顧客はありません。", Text)
        End If
    End Sub

    Private Sub Choose()
        ' CurrentRow is Nothing when the grid is empty or has never been searched, so OK does
        ' nothing then.
        If _grid.CurrentRow Is Nothing Then
            Return
        End If
        ' The cell is found by the column alias from the query. Convert.ToString turns DBNull into
        ' "".
        CustomerCode = Convert.ToString(_grid.CurrentRow.Cells("顧客コード").Value)
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
