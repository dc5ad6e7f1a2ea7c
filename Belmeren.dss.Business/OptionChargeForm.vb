' Lets the user view and edit the option charges of one Charge and writes the totals back to it
' when the form closes. The constructor only stores the Charge. OnLoad opens one database
' connection to fill the charge-type combo and the option grid. The grid's List(Of PriceOption)
' sits behind _bindingSource, and the add, delete and close handlers all read or change that list.
' SetEditState decides whether the inputs and buttons can be used, and OnLoad re-checks the delete
' button after the grid is bound.
Imports System.Collections.ObjectModel
Imports System.Linq
Imports Belmeren.dss.Forms2
Imports Belmeren.Database
Imports Belmeren.Tools.Controls2.Common
Imports Belmeren.Tools.Utilities.Message

Public NotInheritable Class OptionChargeForm

#Region "Property"
    Private WithEvents _charge As Charge = Nothing

    ''' <summary>
    ''' Starts as Reference, so SetButtonEnabled leaves the delete button alone until SetEditState
    ''' sets another state.
    ''' </summary>
    Private _editState As EditState = EditState.Reference

    ''' <summary>
    ''' Holds a List(Of PriceOption). btnAdd and GetPrice cast its DataSource back to that type, and
    ''' SetGridData always assigns one through ToList.
    ''' </summary>
    Private _bindingSource As BindingSource
#End Region

#Region "Methods"

    Public Sub New(charge As Charge)

        ' These flags make the form paint through a double buffer, with all painting done in
        ' WM_PAINT.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        'このコードは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Me._bindingSource = New BindingSource()

        ' The charge is only stored here. Its data is read in SetGridData during load and written
        ' in GetPrice on close.
        _charge = charge
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Try
            '一覧データに行を追加する
            Dim row As PriceOption = CType(cboChargeType.DataSource, IEnumerable(Of PriceOption)).ElementAtOrDefault(cboChargeType.SelectedIndex)

            Dim options = CType(_bindingSource.DataSource, List(Of PriceOption))

            ' New rows get OrderId 0. Total comes from numPrice as it now reads, which may have
            ' been typed in rather than computed by SetTotal.
            _bindingSource.Add(New PriceOption() With {
                                             .OrderId = 0,
                                             .OptionId = CreateNewOptionId(options),
                                             .Name = row.Name,
                                             .TaxTypeId = row.TaxTypeId,
                                             .TaxTypeName = row.TaxTypeName,
                                             .PriceTypeId = row.PriceTypeId,
                                             .PriceTypeName = row.PriceTypeName,
                                             .UnitPrice = row.UnitPrice,
                                             .Count = CType(numCount.Value, Integer),
                                             .Unit = row.Unit,
                                             .Total = numPrice.Value
                                             })
            SetButtonEnabled()
        Catch ex As Exception
            MessageBox.Show(Me, String.Format(MessageText.ErrorDatabaseInsert, ex.Message),
                                "belmeren.dss.Business.OptionChargeForm.btnAdd_Click",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click

        ' Resets the selection to the first charge type, which fires SelectedIndexChanged and
        ' refills the unit price and total.
        If cboChargeType.Items.Count > 0 Then
            cboChargeType.SelectedIndex = 0
        End If
        numCount.Value = 1
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            '行が選択されているか確認する
            If grdOption.SelectedRows Is Nothing OrElse grdOption.SelectedRows.Count = 0 Then
                Return
            End If

            '一覧データから行を削除する
            _bindingSource.Remove(grdOption.SelectedRows(0).DataBoundItem)

            SetButtonEnabled()
        Catch ex As Exception
            MessageBox.Show(Me, String.Format(MessageText.ErrorDatabaseDelete, ex.Message),
                                "belmeren.dss.Business.OptionChargeForm.btnDelete_Click", MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cboChargeType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboChargeType.SelectedIndexChanged
        If cboChargeType.DataSource IsNot Nothing AndAlso CType(cboChargeType.DataSource, ObservableCollection(Of PriceOption)).Any() Then

            '選択されている料金種別に紐づく情報を取得する
            Dim row As PriceOption = DirectCast(cboChargeType.SelectedItem, PriceOption)

            ' TaxTypeId 1 checks rdoUriage and 2 checks rdoTatekae. Any other value leaves the
            ' radio buttons as they were, and PriceTypeId is handled the same way below.
            Select Case row.TaxTypeId
                Case 1
                    rdoUriage.Checked = True
                Case 2
                    rdoTatekae.Checked = True
            End Select

            Select Case row.PriceTypeId
                Case 1
                    rdoCount.Checked = True
                Case 2
                    rdoDistance.Checked = True
                Case 3
                    rdoTime.Checked = True
            End Select

            ' Changing numUnit also fires numCount_ValueChanged, so the total is recomputed before
            ' the explicit SetTotal call.
            numUnit.Value = row.UnitPrice
            txtUnit.Text = row.Unit

            SetTotal()
        End If
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        Me.CloseCancel = False

        ' Selecting index 0 inside SetComboBox already fills the unit price, and SetTotal then
        ' makes sure numPrice agrees with the loaded values.
        SetData()
        SetTotal()

        ' Run after the grid is bound, so the delete button reflects the real row count even if
        ' SetEditState ran before any rows existed.
        SetButtonEnabled()
    End Sub

    Private Sub numCount_ValueChanged(sender As Object, e As EventArgs) Handles numCount.ValueChanged, numUnit.ValueChanged
        SetTotal()
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        ' Runs on every close, whatever the close reason, so the charge always receives the grid's
        ' current rows and totals.
        GetPrice()

        MyBase.OnFormClosed(e)
    End Sub

    Private Function CreateNewOptionId(ByVal source As IEnumerable(Of PriceOption)) As Integer
        Dim optionId As Integer = 1

        If source.Any() Then
            ' Example: with existing ids 1 and 3 the new id is 4. An empty list gives 1.
            optionId = source.Max(Function(op) op.OptionId) + 1
        End If

        Return optionId
    End Function

    Private Sub GetPrice()

        Me._charge.PriceSalesOption = 0
        Me._charge.PriceAdvanceOption = 0

        Dim options As List(Of PriceOption) = CType(_bindingSource.DataSource, List(Of PriceOption))

        '一覧データの内容をオブジェクトに詰め直す
        If options IsNot Nothing Then
            '売上げ（課税）／立替え（非課税）ごとの合計を作成する
            Me._charge.PriceSalesOption = (From row As PriceOption In options Where row.IsTax Select row.Total).Sum()
            Me._charge.PriceAdvanceOption = (From row As PriceOption In options Where Not row.IsTax Select row.Total).Sum()
        End If

        ' Replaces the charge's collection with a new one built from the grid's list.
        Me._charge.PriceOptions = New System.Collections.ObjectModel.ObservableCollection(Of PriceOption)(options)
    End Sub

    Private Sub SetButtonEnabled()
        If Not _editState = EditState.Reference Then
            ' The delete button is enabled only while the grid has at least one row.
            btnDelete.Enabled = grdOption.RowCount > 0
        End If
    End Sub

    Private Sub SetComboBox(db As MySqlFacade)
        Dim option1 As ObservableCollection(Of PriceOption) = PriceOptions.Create(db)
        Me.cboChargeType.DataSource = option1

        Me.cboChargeType.ValueMember = "Optionid"
        Me.cboChargeType.DisplayMember = "Name"

        If option1.Any() Then
            cboChargeType.SelectedIndex = 0
        End If
    End Sub

    Private Sub SetData()

        ' One connection serves both the combo and the grid, and it is disposed once both are
        ' filled.
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            SetComboBox(db)
            SetGridData(db)
        End Using

    End Sub

    Public Sub SetEditState(state As EditState)

        _editState = state

        '料金種別と数量はコンボボックスによるため、ビューモードの場合のみ読み取り専用
        cboChargeType.ReadOnly = (_editState = EditState.Reference)
        numCount.ReadOnly = (_editState = EditState.Reference)
        numPrice.ReadOnly = (_editState = EditState.Reference)

        '追加ボタンとクリアボタンは、ビューモード以外で有効
        btnAdd.Enabled = Not (_editState = EditState.Reference)
        btnClear.Enabled = Not (_editState = EditState.Reference)

        '削除ボタンは、ビューモード以外の場合、一覧の行数によって制御
        btnDelete.Enabled = Not (_editState = EditState.Reference)

        ' In Reference mode the delete button stays disabled. In other modes the row count decides
        ' its state.
        If Not _editState = EditState.Reference Then

            SetButtonEnabled()
        End If

    End Sub


    Private Sub SetGridData(db As MySqlFacade)

        If _charge.PriceOptions Is Nothing Then
            ' With no options already on the charge, they are loaded by its OrderId. Otherwise a
            ' copy of the charge's own collection is edited, so the charge only changes in
            ' GetPrice.
            Me._bindingSource.DataSource = PriceOptions.Create(db, _charge.OrderId).ToList()
        Else
            Me._bindingSource.DataSource = _charge.PriceOptions.ToList()
        End If

        grdOption.AutoGenerateColumns = False
        grdOption.DataSource = _bindingSource
    End Sub

    Private Sub SetTotal()
        ' Rounds up. For example, a unit price of 120.5 times a count of 3 gives 361.5, so
        ' numPrice shows 362. If either value is empty the product is empty and the total becomes
        ' 0.
        numPrice.Value = Math.Ceiling((numUnit.Value * numCount.Value).GetValueOrDefault())
    End Sub

#End Region

End Class
