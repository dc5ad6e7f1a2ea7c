Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Controls2

''' <summary>
''' 顧客 (依頼主・荷受先・荷届先・請求先・立寄先) を表示し、顧客コードを入力して顧客を選ぶコントロールです。
''' 顧客コードの欄は選択を始めた状態 (EditState.Started) でだけ入力でき、Enter で顧客を読み込みます。
''' </summary>
Public Class CustomerControl
    Inherits UserControl

    Private ReadOnly _txtCode As New ExGcTextBox() With {.Name = "txtCustomerCode", .FieldName = "顧客コード", .Dock = DockStyle.Fill}
    Private ReadOnly _btnClear As New Button() With {.Name = "btnClear", .Text = "クリア", .Dock = DockStyle.Fill}
    Private ReadOnly _btnFix As New Button() With {.Name = "btnCustomerFix", .Text = "確 定", .Dock = DockStyle.Fill}
    Private ReadOnly _txtName As New ExGcTextBox() With {.Name = "txtCustomerName", .FieldName = "名称", .Dock = DockStyle.Fill, .ReadOnly = True}
    Private ReadOnly _txtAddress As New ExGcTextBox() With {.Name = "txtAddress", .FieldName = "住所", .Dock = DockStyle.Fill, .ReadOnly = True}
    Private ReadOnly _txtTel As New ExGcTextBox() With {.Name = "txtTel", .FieldName = "電話番号", .Dock = DockStyle.Fill, .ReadOnly = True}
    Private ReadOnly _txtPerson As New ExGcTextBox() With {.Name = "txtPerson", .FieldName = "担当者", .Dock = DockStyle.Fill, .ReadOnly = True}

    ''' <summary>
    ''' _customer is never Nothing: it starts as a new Customer, SetCustomerInfo replaces Nothing
    ''' with a new one, and Clear creates one. Every property getter below relies on this and reads
    ''' it without a check.
    ''' </summary>
    Private _customer As New Customer()
    ''' <summary>
    ''' The control starts in None. SetEditState in the constructor then makes the code box
    ''' read-only and disables the fix and clear buttons.
    ''' </summary>
    Private _editState As EditState = EditState.None

    ''' <summary>顧客を消去したときに発生します。</summary>
    Public Event Cleared As EventHandler

    ''' <summary>顧客コードから顧客を選んだときに発生します。</summary>
    Public Event CustomerSelected As EventHandler

    ''' <summary>確定した顧客を変更ボタンで変更し始めたときに発生します。</summary>
    Public Event Changed(ByVal sender As Object, ByVal e As CustomerEventArgs)

    ''' <summary>確定ボタンで顧客を確定したときに発生します (顧客が選ばれていなければ知らせて発生しません)。</summary>
    Public Event Fixed(ByVal sender As Object, ByVal e As CustomerEventArgs)

    ''' <summary>表示している顧客が別の顧客に変わったときに発生します。</summary>
    Public Event CustomerChanged(ByVal sender As Object, ByVal e As CustomerEventArgs)

    Public Sub New()
        ' Five rows of label plus field. The clear and fix buttons share column 2 with rows 0 and
        ' 1.
        Dim table As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 5}
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 72.0F))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 56.0F))
        AddRow(table, 0, "顧客コード", _txtCode)
        table.Controls.Add(_btnClear, 2, 0)
        table.Controls.Add(_btnFix, 2, 1)
        AddRow(table, 1, "名称", _txtName)
        AddRow(table, 2, "住所", _txtAddress)
        AddRow(table, 3, "電話番号", _txtTel)
        AddRow(table, 4, "担当者", _txtPerson)
        Controls.Add(table)
        Size = New Size(360, 130)
        ' At this point IsReadOnly and IsEditable are still False. If they are set later,
        ' SetEditState has to be called again before they affect the boxes.
        SetEditState(EditState.None)
        AddHandler _txtCode.KeyDown, AddressOf TxtCode_KeyDown
        AddHandler _btnClear.Click, Sub() Clear()
        AddHandler _btnFix.Click, AddressOf BtnFix_Click
    End Sub

#Region " 設計時に設定する項目 "

    ''' <summary>請求先を表示するコントロール</summary>
    <DefaultValue(CType(Nothing, String))>
    Public Property AccountControl As CustomerControl

    ''' <summary>依頼主を表示するコントロール (立寄先が依頼主にならうため)</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ClientControl As CustomerControl

    ''' <summary>顧客の検索の仕方</summary>
    Public Property CustomerSearchStyle As CustomerSearchStyle

    ''' <summary>顧客の種類 (依頼主・請求先など)</summary>
    Public Property CustomerType As CustomerType

    ''' <summary>新規か修正か</summary>
    Public Property EditType As EditType

    ''' <summary>確定ボタンの表示文字列 (確定した状態では「変 更」)</summary>
    Public Property FixButtonCaption As String
        Get
            Return _fixButtonCaption
        End Get
        Set(ByVal value As String)
            ' The caption is applied at once. While Fixed, the button still shows 変 更 whatever
            ' caption is set.
            _fixButtonCaption = value
            ShowFixButton()
        End Set
    End Property
    Private _fixButtonCaption As String = "確 定"

    ''' <summary>住所検索ボタンを使えるかどうか</summary>
    Public Property IsButtonAddressEnabled As Boolean

    ''' <summary>月極の顧客だけを検索するかどうか</summary>
    Public Property IsCustomerSearchMonthly As Boolean

    ''' <summary>顧客の名称・住所などを直接編集できるかどうか</summary>
    Public Property IsEditable As Boolean

    ''' <summary>操作できるかどうか</summary>
    Public Property IsOperation As Boolean

    ''' <summary>読み取り専用 (顧客を選べない) かどうか</summary>
    Public Property IsReadOnly As Boolean

    ''' <summary>定期便の顧客かどうか</summary>
    Public Property IsRegular As Boolean

    ''' <summary>顧客が選ばれているかどうか</summary>
    Public Property IsSelected As Boolean

    ''' <summary>詳細を表示するかどうか</summary>
    Public Property IsVisible As Boolean

#End Region

    ''' <summary>確定したときに次に入力する顧客のコントロール</summary>
    <DefaultValue(CType(Nothing, String))>
    Public Property NextControl As CustomerControl

    ''' <summary>操作者情報</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property OperatorInfo As OperatorInfo

    ''' <summary>表示している顧客</summary>
    <Browsable(False)>
    Public ReadOnly Property Customer As Customer
        Get
            ' The getters below all read the current _customer. After SetCustomerInfo or Swap,
            ' they return the values of the new object.
            Return _customer
        End Get
    End Property

    ''' <summary>表示している顧客のコード</summary>
    <Browsable(False)>
    Public ReadOnly Property CustomerCode As String
        Get
            Return _customer.Code
        End Get
    End Property

    ''' <summary>表示している顧客の ID</summary>
    <Browsable(False)>
    Public ReadOnly Property CustomerId As Integer
        Get
            Return _customer.Id
        End Get
    End Property

    ''' <summary>表示している顧客の住所 (都道府県から)</summary>
    <Browsable(False)>
    Public ReadOnly Property FullAddress As String
        Get
            Return _customer.FullAddress
        End Get
    End Property

    ''' <summary>表示している顧客の請求先の ID</summary>
    <Browsable(False)>
    Public ReadOnly Property AccountId As Integer
        Get
            Return _customer.AccountId
        End Get
    End Property

    ''' <summary>表示している顧客の顧客グループ (会社) コード</summary>
    <Browsable(False)>
    Public ReadOnly Property CompanyCode As String
        Get
            Return _customer.CompanyCode
        End Get
    End Property

    ''' <summary>表示している顧客の顧客名</summary>
    <Browsable(False)>
    Public ReadOnly Property CustomerName As String
        Get
            Return _customer.Name
        End Get
    End Property

    ''' <summary>表示している顧客の顧客名のカナ</summary>
    <Browsable(False)>
    Public ReadOnly Property CustomerKana As String
        Get
            Return _customer.Kana
        End Get
    End Property

    ''' <summary>表示している顧客の都道府県の ID</summary>
    <Browsable(False)>
    Public ReadOnly Property PrefectureId As Integer
        Get
            Return _customer.PrefectureId
        End Get
    End Property

    ''' <summary>表示している顧客の都道府県名</summary>
    <Browsable(False)>
    Public ReadOnly Property PrefectureName As String
        Get
            Return _customer.PrefectureName
        End Get
    End Property

    ''' <summary>表示している顧客の住所 (市区町村・番地)</summary>
    <Browsable(False)>
    Public ReadOnly Property Address As String
        Get
            Return _customer.Address
        End Get
    End Property

    ''' <summary>表示している顧客の住所 (建物など)</summary>
    <Browsable(False)>
    Public ReadOnly Property SubAddress As String
        Get
            Return _customer.SubAddress
        End Get
    End Property

    ''' <summary>表示している顧客の支店名</summary>
    <Browsable(False)>
    Public ReadOnly Property Branch As String
        Get
            Return _customer.Branch
        End Get
    End Property

    ''' <summary>表示している顧客の部署名</summary>
    <Browsable(False)>
    Public ReadOnly Property Post As String
        Get
            Return _customer.Post
        End Get
    End Property

    ''' <summary>表示している顧客の担当者名</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Person As String
        Get
            Return _customer.Person
        End Get
        Set(ByVal value As String)
            ' This changes the held customer's person and the text box only. It raises no
            ' CustomerChanged, because the id stays the same.
            _customer.Person = value
            _txtPerson.Text = value
        End Set
    End Property

    ''' <summary>表示している顧客の予定時刻 (定期便の顧客。なければ "00:00")</summary>
    <Browsable(False)>
    Public ReadOnly Property ScheduleTime As String
        Get
            ' For example, an empty or Nothing time returns "00:00", and "09:30" is returned as it
            ' is.
            Return If(String.IsNullOrEmpty(_customer.ScheduleTime), "00:00", _customer.ScheduleTime)
        End Get
    End Property

    ''' <summary>編集状態</summary>
    <Browsable(False)>
    Public ReadOnly Property EditState As EditState
        Get
            Return _editState
        End Get
    End Property

    ''' <summary>表示している顧客の備考</summary>
    <Browsable(False)>
    Public ReadOnly Property Note As String
        Get
            Return _customer.Note
        End Get
    End Property

    ''' <summary>表示している顧客の電話番号</summary>
    <Browsable(False)>
    Public ReadOnly Property Telephone As String
        Get
            Return _customer.Telephone
        End Get
    End Property

    ''' <summary>顧客を表示します。別の顧客になれば CustomerChanged を発生します。</summary>
    Public Sub SetCustomerInfo(ByVal customer As Customer)
        ' The old id is taken before the object is replaced. CustomerChanged compares ids only:
        ' reloading id 12 raises nothing, while going from 12 to 15 raises it with 15.
        Dim oldId = _customer.Id
        _customer = If(customer, New Customer())
        ' IsSelected follows the id, so a customer entered by name only counts as not selected
        ' here.
        IsSelected = _customer.Id <> 0
        ShowCustomer()
        If oldId <> _customer.Id Then
            RaiseEvent CustomerChanged(Me, New CustomerEventArgs(_customer.Id, _editState))
        End If
    End Sub

    ''' <summary>顧客マスターの顧客を表示します (ID 0 なら消去します)。</summary>
    Public Sub SetData(ByVal customerId As Integer)
        ' This overload opens and disposes its own connection. Use the other overload inside a
        ' running transaction.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            SetData(customerId, db)
        End Using
    End Sub

    ''' <summary>顧客マスターの顧客を、開いている接続で読んで表示します (ID 0 なら消去します)。</summary>
    Public Sub SetData(ByVal customerId As Integer, ByVal db As MySqlFacade)
        ' An id of 0 clears instead of loading, so Cleared and possibly CustomerChanged fire
        ' rather than a lookup.
        If customerId = 0 Then
            Clear()
            Return
        End If
        SetCustomerInfo(Customer.Create(db, customerId))
    End Sub

    ''' <summary>定期便の顧客 (orderNo の枠の、予定時刻と担当者も) を表示します (ID 0 なら消去します)。</summary>
    Public Sub SetDataOfRegular(ByVal customerId As Integer, ByVal regularId As Integer, ByVal orderNo As Integer, ByVal db As MySqlFacade)
        ' Same rule as SetData: an id of 0 clears instead of loading.
        If customerId = 0 Then
            Clear()
            Return
        End If
        SetCustomerInfo(Customer.CreateOfRegular(customerId, regularId, orderNo, db))
    End Sub

    ''' <summary>顧客を消去して、Cleared を発生します。</summary>
    Public Sub Clear()
        ' Cleared is raised on every call, even when nothing was shown. CustomerChanged is raised
        ' only if a customer with a non-zero id was shown before.
        Dim oldId = _customer.Id
        _customer = New Customer()
        IsSelected = False
        ShowCustomer()
        RaiseEvent Cleared(Me, EventArgs.Empty)
        If oldId <> 0 Then
            RaiseEvent CustomerChanged(Me, New CustomerEventArgs(0, _editState))
        End If
    End Sub

    ''' <summary>別のコントロールと顧客を入れ替えます。</summary>
    Public Sub Swap(ByVal other As CustomerControl)
        ' The Customer objects themselves change places, with no copies made. Each SetCustomerInfo
        ' raises CustomerChanged on its own control when the ids differ.
        Dim mine = _customer
        SetCustomerInfo(other._customer)
        other.SetCustomerInfo(mine)
    End Sub

    ''' <summary>
    ''' 編集状態を設定します。選択を始めた状態 (Started) か編集中 (Edit) でだけ顧客コードを入力できます。
    ''' </summary>
    Public Sub SetEditState(ByVal state As EditState)
        _editState = state
        ' IsReadOnly overrides every state. Only Started and Edit let the user type a code or
        ' clear.
        Dim canChoose = Not IsReadOnly AndAlso (state = EditState.Started OrElse state = EditState.Edit)
        _txtCode.ReadOnly = Not canChoose
        _btnClear.Enabled = canChoose
        ' The detail boxes open only in Edit and only with IsEditable set. In Started they stay
        ' read-only while a code is typed.
        For Each box In {_txtName, _txtAddress, _txtTel, _txtPerson}
            box.ReadOnly = Not (IsEditable AndAlso state = EditState.Edit)
        Next
        ' The fix button's text and enabled state depend on the state just stored, so they are
        ' refreshed here.
        ShowFixButton()
    End Sub

    ''' <summary>顧客が選ばれているか (名前だけの入力も可)。選ばれていなければコードの欄に移って False を返します (知らせるのは呼び出し側です)。</summary>
    Public Function ValidateInput() As Boolean
        ' A typed name with id 0 also passes, e.g. a one-off customer entered by name only.
        If _customer.Id <> 0 OrElse Not String.IsNullOrEmpty(_customer.Name) Then
            Return True
        End If
        _txtCode.Focus()
        Return False
    End Function

    ''' <summary>顧客が選ばれていないときの知らせの文 (例: 立寄先が選択されていません。)</summary>
    Public ReadOnly Property ErrorMessage As String
        Get
            Return String.Format("{0}が選択されていません。", CustomerTypeName())
        End Get
    End Property

    Private Sub TxtCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Only Enter does a lookup, and only while the code box is writable. Other keys pass
        ' through untouched.
        If e.KeyCode <> Keys.Enter OrElse _txtCode.ReadOnly Then
            Return
        End If
        ' The key is marked handled so Enter is not processed again by the form after the lookup.
        e.Handled = True
        Dim found = Customer.Create(_txtCode.Text.Trim())
        ' An id of 0 is treated as not found. The typed code stays in the box, and the customer
        ' shown before is kept.
        If found.Id = 0 Then
            MessageBox.Show(FindForm(), String.Format("顧客コード {0} の顧客は登録されていません。", _txtCode.Text.Trim()), "顧客の選択")
            Return
        End If
        ' SetCustomerInfo may raise CustomerChanged first; CustomerSelected always follows for a
        ' customer that was found.
        SetCustomerInfo(found)
        RaiseEvent CustomerSelected(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' 確定ボタン: 確定した状態なら変更を始め (Changed)、選んでいる状態なら顧客を確かめて確定します (Fixed)。
    ''' </summary>
    Private Sub BtnFix_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' In Fixed, the button only announces a change. _editState is not changed here, so it
        ' stays Fixed unless a handler calls SetEditState.
        If _editState = EditState.Fixed Then
            RaiseEvent Changed(Me, New CustomerEventArgs(_customer.Id, _editState))
            Return
        End If
        If Not ValidateInput() Then
            MessageBox.Show(FindForm(), ErrorMessage, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' On a new entry the customer goes on into the next control, unless that one is fixed already.
        If NextControl IsNot Nothing AndAlso EditType = EditType.Add AndAlso NextControl.EditState <> EditState.Fixed Then
            ' NextControl gets a separate Customer made with its own CustomerType, not a reference
            ' to this control's object.
            Dim copy As New Customer() With {.CustomerType = NextControl.CustomerType}
            _customer.CopyTo(copy)
            NextControl.SetCustomerInfo(copy)
        End If
        ' This method does not switch the state to Fixed. The Fixed event carries the state as it
        ' was when the button was clicked.
        RaiseEvent Fixed(Me, New CustomerEventArgs(_customer.Id, _editState))
    End Sub

    Private Sub ShowFixButton()
        ' A Nothing caption falls back to 確 定. An empty caption is kept as it is.
        _btnFix.Text = If(_editState = EditState.Fixed, "変 更", If(_fixButtonCaption, "確 定"))
        ' The button works in every state except None and Reference, which includes Fixed, where
        ' it acts as 変 更.
        _btnFix.Enabled = _editState <> EditState.None AndAlso _editState <> EditState.Reference
    End Sub

    Private Sub ShowCustomer()
        ' All five boxes are rewritten from _customer, so an empty customer blanks the display,
        ' including the code box.
        _txtCode.Text = _customer.Code
        _txtName.Text = _customer.Name
        _txtAddress.Text = _customer.FullAddress
        _txtTel.Text = _customer.Telephone
        _txtPerson.Text = _customer.Person
    End Sub

    Private Function CustomerTypeName() As String
        ' ToString gives the enum member's name. A value that is not a declared member has no
        ' field, and the text falls back to 顧客. For example, a member described as 立寄先 yields
        ' 立寄先が選択されていません。
        Dim field = GetType(CustomerType).GetField(CustomerType.ToString())
        Dim description = If(field Is Nothing, Nothing, DirectCast(Attribute.GetCustomAttribute(field, GetType(DescriptionAttribute)), DescriptionAttribute))
        Return If(description Is Nothing, "顧客", description.Description)
    End Function

    Private Shared Sub AddRow(ByVal table As TableLayoutPanel, ByVal row As Integer, ByVal caption As String, ByVal box As Control)
        ' Each call adds one 24-pixel row style. The constructor calls it for rows 0 to 4 in
        ' order, so the styles line up with the rows.
        table.RowStyles.Add(New RowStyle(SizeType.Absolute, 24.0F))
        table.Controls.Add(New Label() With {.Text = caption, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}, 0, row)
        table.Controls.Add(box, 1, row)
    End Sub

End Class
