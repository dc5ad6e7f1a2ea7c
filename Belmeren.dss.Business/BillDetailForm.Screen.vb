' Shows one billing statement's detail lines and totals, lets the user page between statements,
' set a discount by amount or by rate, print, register-then-print, and save the lines as CSV. The
' two constructors choose between normal issue mode and history-print mode; in history mode
' discount edits are ignored and registration stays disabled. OnLoad runs a fixed sequence of
' setup calls while _isFormLoading is True, so the value-changed handlers skip updates made by
' code. Four properties raise PropertyChanged and are bound to button state in AddDataBindings,
' and those bindings are removed again in OnClosed.
Imports System.ComponentModel
Imports Livet
Imports Livet.Commands
Imports Belmeren.Tools.Windows
Imports Belmeren.Tools.Utilities
Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class BillDetailForm
    Inherits BaseBillingForm
    Implements INotifyPropertyChanged

#Region " 宣言 "

    '判定用

    Private ReadOnly _billCustomer As New BillCustomer

    ''' <summary>
    ''' Starts True so that value-changed handlers raised during construction and OnLoad are
    ''' ignored; OnLoad's Finally block is what sets it to False.
    ''' </summary>
    Private _isFormLoading As Boolean = True

#End Region

#Region " コントロール "

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on chkIsHiddenPayment_CheckedChanged can attach;
    ''' its Checked value also decides CSV row filtering and the report's IsHiddenPayment.
    ''' </summary>
    Private WithEvents chkIsHiddenPayment As CheckBox
#End Region

#Region " プロパティ "

    ''' <summary>
    ''' Bound to btnRegist.Enabled; the setter raises PropertyChanged only on a real change, so
    ''' setting the same value again does not refresh the binding.
    ''' </summary>
    Public Property CanRegist As Boolean
        Get
            Return _CanRegist
        End Get
        Set(value As Boolean)
            If _CanRegist <> value Then
                _CanRegist = value
                RaisePropertyChanged("CanRegist")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bound to btnPrevious.Enabled, so True here means the previous-page button can be used.
    ''' </summary>
    Public Property IsFirst As Boolean
        Get
            Return _IsFirst
        End Get
        Set(value As Boolean)
            If _IsFirst <> value Then
                _IsFirst = value
                RaisePropertyChanged("IsFirst")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bound to btnNext.Enabled, so True here means the next-page button can be used.
    ''' </summary>
    Public Property IsLast As Boolean
        Get
            Return _IsLast
        End Get
        Set(value As Boolean)
            If _IsLast <> value Then
                _IsLast = value
                RaisePropertyChanged("IsLast")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bound to btnPage.Text; Object.Equals is used so a Nothing caption on either side compares
    ''' without throwing.
    ''' </summary>
    Public Property PageCaption As String
        Get
            Return _PageCaption
        End Get
        Set(value As String)
            If Not Object.Equals(_PageCaption, value) Then
                _PageCaption = value
                RaisePropertyChanged("PageCaption")
            End If
        End Set
    End Property

#End Region

#Region " コンストラクタ "
    ''' <summary>
    '''    通常の請求書発行画面
    ''' </summary>
    ''' <param name="parentGrid">伝票検索結果をセットしたグリッド</param>
    ''' <param name="submitCondition">検索条件</param>
    Public Sub New(parentGrid As Tools.Controls2.ExGcMultiRow, submitCondition As BillSubmitter)
        InitializeComponent()

        _parentGrid = parentGrid        '親画面のグリッドを参照保持する。
        _submit = submitCondition

        ' The statement's period comes from the search condition, while the submit date is only
        ' placed in dateSubmit here and copied back to the statement when printing or registering.
        _statement = New BillStatement
        _statement.BeginDate = DateTimeExtension.Date(_submit.BeginDate)
        _statement.EndDate = DateTimeExtension.DateEnd(_submit.EndDate)

        dateSubmit.Value = _submit.SubmitDate

    End Sub

    ''' <summary>
    ''' 履歴印刷画面
    ''' </summary>
    ''' <param name="parentGrid">伝票検索結果をセットしたグリッド</param>
    Public Sub New(parentGrid As Tools.Controls2.ExGcMultiRow)
        InitializeComponent()
        _isHistory = True
        _parentGrid = parentGrid            '親画面のグリッドを参照保持する。

        ' History mode sets no period on the statement; only the IsHistory flag on the new
        ' statement marks it.
        _submit = New BillSubmitter         ' 単なるコンテナのためEntryMode=Addのコンストラクタでインスタンス生成。
        _statement = New BillStatement
        _statement.IsHistory = True
    End Sub
#End Region

#Region " INotifyPropertyChanged の実装 "

    ''' <summary>
    ''' Shared by all four property setters; the name passed must match the property name used in
    ''' AddDataBindings, or the bound button will not update.
    ''' </summary>
    Private Sub RaisePropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region

#Region " フォーム イベントハンドラ "

    ''' <summary>
    ''' Only multiRowDefault is checked for rows, even when the other tab is selected.
    ''' </summary>
    Private Sub btnCsv_Click(sender As System.Object, e As System.EventArgs) Handles btnCsv.Click
        ' 画面に項目がない場合は処理を中止
        If multiRowDefault.RowCount = 0 Then
            MessageBox.Show(Me, String.Format(Message.MessageText.WarnUnableDoNothingData, "CSV保存"), Message.Caption.WarnNomal)
            Return
        End If

        ' The saved cursor is restored in Finally, so an exception from ExportCsv still leaves the
        ' normal cursor.
        Dim saveCursor As Cursor = Cursor
        Cursor = Cursors.WaitCursor
        Try
            ExportCsv()
        Finally
            Cursor = saveCursor
        End Try
    End Sub

    Private Sub btnPrevious_Click(sender As System.Object, e As System.EventArgs) Handles btnPrevious.Click
        MovePrevious()
    End Sub

    Private Sub btnNext_Click(sender As System.Object, e As System.EventArgs) Handles btnNext.Click
        MoveNext()
    End Sub

    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        ' In history mode the statement's stored submit date is printed unchanged; otherwise an
        ' empty picker falls back to the current time.
        If Not _isHistory Then
            _statement.SubmitDate = dateSubmit.Value.GetValueOrDefault(Now)
        End If

        ' Button2 makes No the default answer, so pressing Enter does not print.
        If MessageBox.Show(Me, "印刷します。よろしいですか?", "請求書発行", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Print()
        End If
    End Sub

    Private Sub btnRegist_Click(sender As System.Object, e As System.EventArgs) Handles btnRegist.Click
        ' The submit date is copied before ValidatePrint so validation checks the date now in the
        ' picker.
        _statement.SubmitDate = dateSubmit.Value.GetValueOrDefault(Now)

        '従来機能にはないため追加。印刷仕様と満了処理仕様が一致しないため、印刷仕様に統一させる。
        If Not ValidatePrint() Then Return

        If MessageBox.Show(Me, "印刷を行います。よろしいですか?", Message.Caption.ConfirmSubmit, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            ' Printing happens only after Regist returns True; afterwards CanRegist becomes False,
            ' which disables btnRegist through its binding.
            If Regist() Then
                Print()
                '満了処理仕様 2015.9.5以降の印刷は、再発行扱いになるため、一度でも印刷した後は満了処理ボタンを無効にする。
                CanRegist = False
            End If
        End If
    End Sub

    Private Sub cboBiller_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboBiller.SelectedIndexChanged
        ' _biller is also what CreateReport passes to the report, so the printed biller matches
        ' what is displayed here.
        _biller = DirectCast(cboBiller.SelectedItem, Biller)
        ctxtMyAddr.Text = _biller.ToString
        ctxtBankAccount.Text = _biller.BankAccount
        ctxtInformation.Text = _biller.Information
    End Sub

    Private Sub chkIsHiddenPayment_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkIsHiddenPayment.CheckedChanged
        ' The guard is needed because OnLoad sets Checked before SetStatement and SetData fill
        ' DetailTable, and this handler does not check _isFormLoading.
        If _statement IsNot Nothing AndAlso _statement.DetailTable IsNot Nothing Then SetDataSource()
    End Sub

    Private Sub chkReSubmit_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkReSubmit.CheckedChanged
        If chkReSubmit.Checked Then
            chkReSubmit.ForeColor = Color.Crimson
        Else
            chkReSubmit.ForeColor = Color.Thistle
        End If
    End Sub

    Private Sub dateSubmit_ValueChanged(sender As System.Object, e As System.EventArgs) Handles dateSubmit.ValueChanged
        ' 発行日が未入力なら満了処理実行不可
        If _isHistory Then
            CanRegist = False
        Else
            CanRegist = dateSubmit.Value.HasValue
        End If
    End Sub

    ''' <summary>
    ''' When focus leaves the amount, the amount the current rate would give is computed again; if
    ''' the typed amount differs, the rate is reset to 0 and the typed amount is kept.
    ''' </summary>
    Private Sub numBestDiscountPrice_Leave(sender As System.Object, e As System.EventArgs) Handles numBestDiscountPrice.Leave
        If _isHistory OrElse _isFormLoading Then Exit Sub

        If numBestDiscountPrice.Value Is Nothing Then Exit Sub
        If numBestDiscountRate.Value Is Nothing Then Exit Sub
        If numBestDiscountRate.Value = 0 Then
            Return
        End If

        Dim rate As Decimal
        ' Unrecognised rounding types fall back to floor, the same rule the rate handler uses.
        Select Case SystemInfo.TaxRoundType
            Case RoundType.Floor
                rate = CommonModule.GetNumericFloor(_statement.StatementSum.PresentChargeOriginal, numBestDiscountRate.Value)
            Case RoundType.Ceil
                rate = CommonModule.GetNumericCeiling(_statement.StatementSum.PresentChargeOriginal, numBestDiscountRate.Value)
            Case RoundType.ROUND
                rate = CommonModule.GetNumericRound(_statement.StatementSum.PresentChargeOriginal, numBestDiscountRate.Value)
            Case Else
                rate = CommonModule.GetNumericFloor(_statement.StatementSum.PresentChargeOriginal, numBestDiscountRate.Value)
        End Select

        If numBestDiscountPrice.Value <> rate Then
            MessageBox.Show(Me, "値引額が手動で変更されたため、値引率を 0％ に初期化します。", "請求書発行")
            Me.SuspendLayout()
            ' The amount is saved first because setting the rate to 0 fires
            ' numBestDiscountRate_ValueChanged, which zeroes the amount; e.g. if the rate gives
            ' 1,000 and the user typed 900, the rate ends at 0 and 900 is restored.
            Dim val As Decimal? = numBestDiscountPrice.Value
            numBestDiscountRate.Value = 0
            numBestDiscountPrice.Value = val
            Me.ResumeLayout()
        End If
    End Sub

    Private Sub numBestDiscountPrice_ValueChanged(sender As System.Object, e As System.EventArgs) Handles numBestDiscountPrice.ValueChanged
        If _isHistory OrElse _isFormLoading Then Exit Sub

        If numBestDiscountPrice.Value Is Nothing Then
            ' スルー
        Else
            ' A non-zero discount needs at least one line on the screen; a value of 0 is accepted
            ' with no lines.
            If multiRowDefault.RowCount = 0 AndAlso numBestDiscountPrice.Value <> 0 Then
                MessageBox.Show(Me, "伝票がないため値引できません。")
                Me.ActiveControl = numBestDiscountPrice
                Return
            End If

            ' The amount must lie between 0 and PresentChargeOriginal inclusive, e.g. with a
            ' charge of 5,000, 5,000 is accepted and 5,001 is rejected; when rejected, the
            ' statement keeps its previous discount.
            If numBestDiscountPrice.Value > _statement.StatementSum.PresentChargeOriginal OrElse numBestDiscountPrice.Value < 0 Then
                MessageBox.Show(Me, "値引額が不正です。", "請求書発行")
                Me.ActiveControl = numBestDiscountPrice
                Return
            End If
            ' The amount and the current rate are stored together, then the footer is recalculated
            ' before the header.
            _statement.BestDiscount = numBestDiscountPrice.Value
            _statement.DiscountRate = numBestDiscountRate.Value

            SetFooterValues()
            SetHeaderValues()
        End If
    End Sub

    Private Sub numBestDiscountRate_ValueChanged(sender As System.Object, e As System.EventArgs) Handles numBestDiscountRate.ValueChanged
        If _isHistory OrElse _isFormLoading Then Exit Sub

        If numBestDiscountRate.Value Is Nothing Then Exit Sub

        ' A rate of 0 clears both fields; setting the amount to 0 goes through
        ' numBestDiscountPrice_ValueChanged, which stores the zero discount on the statement.
        If numBestDiscountRate.Value Is Nothing OrElse numBestDiscountRate.Value = 0 Then
            Me.numBestDiscountPrice.Value = 0
            Me.numBestDiscountRate.Value = 0
            Return
        End If

        ' Valid rates are from 0 up to but not including 100; after an invalid rate both fields
        ' are zeroed and execution continues, so the amount below is calculated from a rate of 0.
        If numBestDiscountRate.Value >= 100 OrElse numBestDiscountRate.Value < 0 Then
            MessageBox.Show(Me, "値引率が不正です。", "請求書発行")
            Me.numBestDiscountPrice.Value = 0
            Me.numBestDiscountRate.Value = 0
        End If

        ' Writing the amount fires numBestDiscountPrice_ValueChanged, which checks the amount and
        ' stores both values on the statement.
        Select Case SystemInfo.TaxRoundType
            Case RoundType.Floor
                Me.numBestDiscountPrice.Value = CommonModule.GetNumericFloor(_statement.StatementSum.PresentChargeOriginal, Me.numBestDiscountRate.Value)
            Case RoundType.Ceil
                Me.numBestDiscountPrice.Value = CommonModule.GetNumericCeiling(_statement.StatementSum.PresentChargeOriginal, Me.numBestDiscountRate.Value)
            Case RoundType.ROUND
                Me.numBestDiscountPrice.Value = CommonModule.GetNumericRound(_statement.StatementSum.PresentChargeOriginal, Me.numBestDiscountRate.Value)
            Case Else
                Me.numBestDiscountPrice.Value = CommonModule.GetNumericFloor(_statement.StatementSum.PresentChargeOriginal, Me.numBestDiscountRate.Value)
        End Select
    End Sub


    Protected Overrides Sub OnClosed(e As EventArgs)
        ' Removing the bindings on close detaches the buttons from this form's property
        ' notifications.
        ClearDataBindings()
        MyBase.OnClosed(e)
    End Sub

    ''' <summary>
    ''' Exit Sub inside the Try still runs the Finally block, so _isFormLoading is cleared even when
    ''' SystemInfo has no instance.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        Try
            _isFormLoading = True

            If Not SystemInfo.HasInstance Then Exit Sub

            SetHeaderCaptionAndVisiblity()

            ' 発行日をユーザー設定にあわせる。
            ' 請求日と発行日の設定時に伴う再計算時の差を発生させない為ここで追加
            dateSubmit.Fields.Clear()
            ' Only year, month and day fields are added, so the picker shows no time of day.
            dateSubmit.Fields.AddRange(
            {
                New GrapeCity.Win.Editors.Fields.DateYearField,
                New GrapeCity.Win.Editors.Fields.DateLiteralField("/"),
                New GrapeCity.Win.Editors.Fields.DateMonthField,
                New GrapeCity.Win.Editors.Fields.DateLiteralField("/"),
                New GrapeCity.Win.Editors.Fields.DateDayField
            })

            ' 初期表示タブの設定
            tabBillDetail.SelectedIndex = SystemInfo.DefaultBillReportType

            ' 非表示決済の表示
            chkIsHiddenPayment.Checked = SystemInfo.IsHiddenPayment

            MyBase.OnLoad(e)

            CloseCancel = False

            ' データバインドの追加
            AddDataBindings()

            ' 履歴モードのセット
            SetHistoryMode()

            ' stateの設定
            SetStatement()

            ' 請求者の設定
            SetBiller()

            ' 請求書データのセットと集計表示
            SetData()

            ' インフォメーション
            SetHeaderInfomation()

            ' 先頭ページの時など、移動ボタンの制御を実施する。
            SetPageButtonCaption()

            ' 初期フォーカスFoCus制御
            Me.ActiveControl = btnNext

            ' 表示設定
            If SystemInfo.IsVisibleBillDistance = False Then
                ' A width of 0 hides the distance column in both grid layouts.
                multiRowDefault.Columns.Item("txtDistance").Width = 0
                multiRowFull.Columns.Item("txtDistance").Width = 0
            End If

            SetToolTip()

        Finally
            _isFormLoading = False
        End Try
    End Sub
#End Region

#Region " パーツ イベントハンドラ"

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabBillDetail.SelectedIndexChanged
        ' Both grids are set to Nothing before being given DetailTable again, so they bind again
        ' even though the table reference has not changed.
        If _statement Is Nothing OrElse _isFormLoading Then Exit Sub

        multiRowDefault.DataSource = Nothing
        multiRowFull.DataSource = Nothing
        multiRowDefault.DataSource = _statement.DetailTable
        multiRowFull.DataSource = _statement.DetailTable

        SetRowsVerticalResize()
        SetFooterValues()
    End Sub

#End Region

#Region " メソッド "

    Private Sub AddDataBindings()
        ' One-way bindings from this form's properties; the property names here must match the
        ' strings passed to RaisePropertyChanged.
        btnRegist.DataBindings.Add("Enabled", Me, "CanRegist")
        btnPrevious.DataBindings.Add("Enabled", Me, "IsFirst")
        btnNext.DataBindings.Add("Enabled", Me, "IsLast")
        btnPage.DataBindings.Add("Text", Me, "PageCaption")
    End Sub

    Private Sub ClearDataBindings()
        btnRegist.DataBindings.Clear()
        btnPrevious.DataBindings.Clear()
        btnNext.DataBindings.Clear()
        btnPage.DataBindings.Clear()
    End Sub


    ''' <summary>
    ''' The discount fields are reset on screen, and ClearCharge then clears the amounts held by the
    ''' statement.
    ''' </summary>
    Protected Overrides Sub ClearFields()
        MyBase.ClearFields()

        ctxtAccountAddr.Clear()

        numBestDiscountPrice.Value = 0
        numBestDiscountRate.Value = 0
        numPresentCharge.Value = 0
        numPreviousCharge.Value = 0
        numPreviousReceipt.Value = 0
        numPreviousAdjustment.Value = 0
        numCarryOver.Value = 0
        numPresentBalance.Value = 0
        _statement.ClearCharge()
    End Sub

    Private Function CreateReport(isHistory As Boolean) As BaseReport
        Dim reportInstance As BaseReport
        ' Tab index 0 produces BillReport and any other tab produces BillAllDeliverReport; both
        ' get the same biller, customer and statement.
        If tabBillDetail.SelectedIndex = 0 Then
            reportInstance = New BillReport(isHistory, _biller, _billCustomer, _statement)
        Else
            reportInstance = New BillAllDeliverReport(isHistory, _biller, _billCustomer, _statement)
        End If
        reportInstance.OperatorInfo = OperatorInfo
        reportInstance.IsHiddenPayment = chkIsHiddenPayment.Checked
        Return reportInstance
    End Function

    Protected Overrides Sub ExportCsv()
        Using dt As DataTable = GetDataTableForCsv()
            If chkIsHiddenPayment.Checked Then
                ' The row filter uses the same checkbox that controls hidden payments on screen
                ' and in the report.
                dt.DefaultView.RowFilter = "伝票種別ID <> 210"
            End If
            Dim csv As New Tools.Controls2.DataViewCsvExporter(dt.DefaultView) With {
                .IsQuote = SystemInfo.Value("CsvQuote")
            }
            ' Only "comma" and "tab" are recognised; any other setting leaves the exporter's
            ' default separator.
            Select Case SystemInfo.Value("CsvSeparator")
                Case "comma"
                    csv.Separator = Tools.Controls2.CsvExporter.CsvSeparator.Comma
                Case "tab"
                    csv.Separator = Tools.Controls2.CsvExporter.CsvSeparator.Tab
            End Select

            ' If GetFileName returns False, no file is written and no message is shown.
            If csv.GetFileName Then
                If csv.Execute(SystemInfo.CsvEncoding) Then
                    MessageBox.Show(Me, "CSV保存が完了しました。", Message.Caption.ConfirmNormal)
                Else
                    MessageBox.Show(Me, "CSV保存に失敗しました。", Message.Caption.WarnNomal)
                End If
            End If
            ' The table is reset before the Using block disposes it.
            dt.Reset()
        End Using
    End Sub

#End Region

End Class
