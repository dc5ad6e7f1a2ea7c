' Shows one customer's combined billing rows for a period and prints them as a combined bill. The
' caller supplies the rows as a DataTable, and the form loads them into the grid and totals them.
' It also fills the biller combo, whose selection is copied into _biller. Printing turns the same
' table into TotalBill items and previews the report, then closes the form or shows it again.
Imports System.Collections.ObjectModel
Imports Belmeren.Tools.Utilities
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Reports
Imports GrapeCity.ActiveReports

Public NotInheritable Class BillTotalDetailForm
    Inherits BaseBillingForm

    ''' <summary>
    ''' 顧客コード
    ''' </summary>
    Private _companyCode As String = ""
    ''' <summary>
    ''' 顧客名
    ''' </summary>
    Private _companyName As String = ""

    ''' <summary>
    ''' Shared by the grid, the amount total and the report input, so the grid and the printout show
    ''' the same rows.
    ''' </summary>
    Private _table As DataTable = Nothing

    Private _beginDate As DateTime
    Private _endDate As DateTime
    Private _biller As Biller
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="companyCode">顧客コード</param>
    ''' <param name="companyName">顧客名</param>
    Sub New(companyCode As String, companyName As String, beginDate As DateTime, endDate As DateTime, table As DataTable)

        ' この呼び出しは Windows フォーム デザイナで必須です。
        InitializeComponent()

        '顧客コード
        _companyCode = companyCode
        '顧客名
        _companyName = companyName
        _beginDate = beginDate
        _endDate = endDate
        _table = table

    End Sub
    ''' <summary>
    ''' 印刷処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click

        If MessageBox.Show(Me, "印刷します。よろしいですか?", Message.Caption.ConfirmSubmit, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Print()
        End If

    End Sub
    ''' <summary>
    ''' 請求先変更イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub cboBiller_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboBiller.SelectedIndexChanged

        ' Setting the DataSource and SelectedValue in SetBiller also raises this event, which is
        ' how _biller gets its first value before any user choice.
        _biller = CType(Me.cboBiller.SelectedItem, Biller)

    End Sub
    ''' <summary>
    ''' レコードの読み込み
    ''' </summary>
    ''' <param name="e"></param>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        'フォームクローズキャンセル不許可
        Me.CloseCancel = False

        '表示データ設定
        grdDetail.DataSource = _table

        '初期フォーカス
        Me.ActiveControl = btnPrint
        'F12押下時のイベント
        AddHandler cbtnClose.Click, AddressOf KeyF12
        '情報設定
        SetCompanyInfo()

        '請求元
        SetBiller()

    End Sub
    ''' <summary>
    ''' 会社情報設定
    ''' </summary>
    Private Sub SetCompanyInfo()

        ' Sums the third column of every row, so amounts of 1000 and 2500 give 3500, and an empty
        ' table gives 0.
        Dim balance As Decimal = (From row As DataRow In _table Select CType(row.Item(2), Decimal)).Sum

        '顧客コード
        Me.lblCompanyCode.Text = _companyCode
        '顧客名
        Me.lblCompanyName.Text = _companyName
        '請求期間
        Me.lblPeriod.Text = $"{_beginDate:yyyy/MM/dd} ～ {_endDate:yyyy/MM/dd}"
        '請求金額
        Me.lblBalance.Text = balance.ToString("C")

    End Sub
    ''' <summary>
    ''' 印刷
    ''' </summary>
    Private Sub Print()

        ' Stays False unless the preview returns True, so an exception in any step leaves the form
        ' open.
        Dim closeFlg As Boolean = False

        Try
            ' Hides this form while the preview window is up.
            Me.Visible = False

            'レポート印刷処理
            Dim billingTotals As ObservableCollection(Of TotalBill)
            ' Built from the same table and period as the grid, so the report holds the rows on
            ' screen.
            billingTotals = TotalBills.Create(_table, _beginDate, _endDate)

            ' Using disposes the report once the preview returns.
            Using report As New BillTotalReport(billingTotals, _biller,
                                                 Me.lblCompanyCode.Text,
                                                 Me.lblCompanyName.Text,
                                                 Me.lblPeriod.Text)
                'クローズ可
                closeFlg = ReportWindow.PrintPreview(report, "合算請求書発行", Me.OperatorInfo, False)
            End Using

        Catch ex As Exception
            LogMessage.Show("印刷処理時にエラーが発生しました。",
                            Message.Caption.ErrorPrint,
                            ex, MessageBoxButtons.OK, MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1)
        Finally
            ' Runs after success or failure: on True the form closes, otherwise it is shown and
            ' focused again.
            If closeFlg Then
                '本フォームクローズ可
                Me.CloseMe(False)
            Else
                Me.Visible = True
                Me.Activate()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' 請求先コンボボックス
    ''' </summary>
    Private Sub SetBiller()

        ' DisplayMember and ValueMember are set before DataSource so items bind by Name and Id
        ' from the start.
        Me.cboBiller.DisplayMember = "Name"
        Me.cboBiller.ValueMember = "Id"
        Me.cboBiller.DataSource = Billers.Create()
        ' Keeps the tooltip equal to the shown biller name each time the selected value changes.
        AddHandler Me.cboBiller.SelectedValueChanged, Sub() ToolTip1.SetToolTip(cboBiller, cboBiller.Text)

        '初期値セット
        Me.cboBiller.SelectedValue = SystemInfo.DefaultBiller

    End Sub

End Class
