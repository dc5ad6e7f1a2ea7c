' Applies colours, header captions, the tax line and reissue display to the delivery-list bill
' report, and defines BillReportSupporter, which holds one bill's amounts and dates and talks to
' the MySQL database. SetColor creates the colour set first and then calls SetLabelStyle per
' header label, which reads that same _reportColor. SetHeaderCaptionAndVisiblity and
' SetHistoryMode read _statement, so it must be populated before they run. On the supporter,
' SetNewBillCode fills the read-only BillCode from a query built from EndDate, and ValidateUpdate
' compares the stored carry-over, charge and balance with the in-memory values before an update.
Imports System.Text
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
''' <summary>
''' 配送明細を一覧で印字する請求書。
''' </summary>
Partial Public NotInheritable Class BillAllDeliverWpfReport
    Inherits BaseReport

#Region "private members"

#End Region


    ''' <summary>
    ''' 帳票色分け処理
    ''' </summary>
    Private Sub SetColor()
        ' Every later assignment in this method, and each SetLabelStyle call below, reads
        ' _reportColor, so it has to be created before anything else here.
        _reportColor = New BillReportColor
        '共通項目（見出し色、罫線色、文字色）
        lblTitle.BackColor = _reportColor.HeaderBackColor

        ' Each call swaps only the exact style fragments for the designer's header colours. A
        ' label whose style text doesn't contain those fragments keeps its colours unchanged.
        SetLabelStyle(lblPresentCharge)
        SetLabelStyle(lblPreviousCharge)
        SetLabelStyle(lblPreviousReceipt)
        SetLabelStyle(lblPreviousAdjustment)
        SetLabelStyle(lblCarryOver)
        SetLabelStyle(lblPresentBalance)
        SetLabelStyle(lblMemo)
        SetLabelStyle(lblDate)
        SetLabelStyle(lblPrice)
        SetLabelStyle(lblPriceType)
        SetLabelStyle(lblDistance)
        SetLabelStyle(lblCustomer)
        SetLabelStyle(lblDenpyouCode)

        ' Frame shapes and the seal box lines all take the single border colour, so changing
        ' BorderColor recolours the whole grid at once.
        ShapeTitle.LineColor = _reportColor.BorderColor
        ShapeInformation.LineColor = _reportColor.BorderColor
        ShapeHeader.LineColor = _reportColor.BorderColor
        shapeSeal.LineColor = _reportColor.BorderColor
        lineSeal0.LineColor = _reportColor.BorderColor
        lineSeal1.LineColor = _reportColor.BorderColor
        lineSeal2.LineColor = _reportColor.BorderColor


        ' Header, detail and sum grid lines follow. Each line that should match the frame must be
        ' listed here, or it keeps its designer colour.
        lineHeader01.LineColor = _reportColor.BorderColor
        LineHeaderVertical1.LineColor = _reportColor.BorderColor
        LineHeaderVertical2.LineColor = _reportColor.BorderColor
        LineHeaderVertical3.LineColor = _reportColor.BorderColor
        LineHeaderVertical4.LineColor = _reportColor.BorderColor
        LineHeaderVertical5.LineColor = _reportColor.BorderColor
        LineHeaderHorizontal1.LineColor = _reportColor.BorderColor

        LineDetailVertical1.LineColor = _reportColor.BorderColor
        LineDetailVertical2.LineColor = _reportColor.BorderColor
        LineDetailVertical3.LineColor = _reportColor.BorderColor
        LineDetailVertical4.LineColor = _reportColor.BorderColor
        LineDetailVertical5.LineColor = _reportColor.BorderColor
        LineDetailVertical6.LineColor = _reportColor.BorderColor
        LineDetailVertical7.LineColor = _reportColor.BorderColor
        LineDetailVertical9.LineColor = _reportColor.BorderColor
        LineDetailHorizontal1.LineColor = _reportColor.BorderColor
        LineDetailHorizontal2.LineColor = _reportColor.BorderColor
        Line2.LineColor = _reportColor.BorderColor
        Line3.LineColor = _reportColor.BorderColor

        Line4.LineColor = _reportColor.BorderColor
        Line5.LineColor = _reportColor.BorderColor
        Line6.LineColor = _reportColor.BorderColor
        Line7.LineColor = _reportColor.BorderColor

        LineSumVertical1.LineColor = _reportColor.BorderColor
        LineSumVertical2.LineColor = _reportColor.BorderColor
        LineSumVertical3.LineColor = _reportColor.BorderColor
        LineSumVertical4.LineColor = _reportColor.BorderColor
        LineSumVertical5.LineColor = _reportColor.BorderColor
        LineSumVertical6.LineColor = _reportColor.BorderColor
        LineSumVertical7.LineColor = _reportColor.BorderColor
        LineSumVertical9.LineColor = _reportColor.BorderColor
        LineSumHorizontal1.LineColor = _reportColor.BorderColor
        LineSumHorizontal2.LineColor = _reportColor.BorderColor
        LineTitleFooter.LineColor = _reportColor.BorderColor

        ' Only the left, right and top edges of the column header labels are recoloured. Their
        ' bottom edges keep whatever colour the designer gave them.
        lblDate.Border.LeftColor = _reportColor.BorderColor
        lblDate.Border.RightColor = _reportColor.BorderColor
        lblDate.Border.TopColor = _reportColor.BorderColor
        lblMemo.Border.LeftColor = _reportColor.BorderColor
        lblMemo.Border.RightColor = _reportColor.BorderColor
        lblMemo.Border.TopColor = _reportColor.BorderColor
        lblPrice.Border.LeftColor = _reportColor.BorderColor
        lblPrice.Border.RightColor = _reportColor.BorderColor
        lblPrice.Border.TopColor = _reportColor.BorderColor
        lblPriceType.Border.LeftColor = _reportColor.BorderColor
        lblPriceType.Border.RightColor = _reportColor.BorderColor
        lblPriceType.Border.TopColor = _reportColor.BorderColor
        lblDistance.Border.LeftColor = _reportColor.BorderColor
        lblDistance.Border.RightColor = _reportColor.BorderColor
        lblDistance.Border.TopColor = _reportColor.BorderColor
        lblCustomer.Border.LeftColor = _reportColor.BorderColor
        lblCustomer.Border.RightColor = _reportColor.BorderColor
        lblCustomer.Border.TopColor = _reportColor.BorderColor
        lblDenpyouCode.Border.LeftColor = _reportColor.BorderColor
        lblDenpyouCode.Border.RightColor = _reportColor.BorderColor
        lblDenpyouCode.Border.TopColor = _reportColor.BorderColor

        ' Plain text controls get only the foreground colour; their backgrounds are not touched
        ' here.
        reportInfo.ForeColor = _reportColor.ForegroundColor
        txtAccountAddress.ForeColor = _reportColor.ForegroundColor
        customerBarcode.ForeColor = _reportColor.ForegroundColor
        txtAccountTelephone.ForeColor = _reportColor.ForegroundColor
        txtAccountCode.ForeColor = _reportColor.ForegroundColor
        lblComment.ForeColor = _reportColor.ForegroundColor
        lblSubmitDate.ForeColor = _reportColor.ForegroundColor
        lblSeikyuuNo.ForeColor = _reportColor.ForegroundColor
        riSubmitDate.ForeColor = _reportColor.ForegroundColor
        txtSubmitDate.ForeColor = _reportColor.ForegroundColor
        txtSeikyuuNo.ForeColor = _reportColor.ForegroundColor
        txtBillerAddress.ForeColor = _reportColor.ForegroundColor
        txtBankAccount.ForeColor = _reportColor.ForegroundColor
        lblPayPlanDate.ForeColor = _reportColor.ForegroundColor
        txtPayPlanDate.ForeColor = _reportColor.ForegroundColor
        lblBillPeriod.ForeColor = _reportColor.ForegroundColor
        txtBillPeriod.ForeColor = _reportColor.ForegroundColor
        lblSeal1.ForeColor = _reportColor.ForegroundColor
        lblSeal2.ForeColor = _reportColor.ForegroundColor
        lblSeal3.ForeColor = _reportColor.ForegroundColor


        ' Amount and detail fields use the same foreground colour as the header text above.
        txtPresentCharge.ForeColor = _reportColor.ForegroundColor
        txtPreviousCharge.ForeColor = _reportColor.ForegroundColor
        txtPreviousReceipt.ForeColor = _reportColor.ForegroundColor
        txtPreviousAdjustment.ForeColor = _reportColor.ForegroundColor
        txtCarryOver.ForeColor = _reportColor.ForegroundColor
        txtPresentBalance.ForeColor = _reportColor.ForegroundColor
        txtDate.ForeColor = _reportColor.ForegroundColor
        txtHaiku.ForeColor = _reportColor.ForegroundColor
        txtCustomerName.ForeColor = _reportColor.ForegroundColor
        txtDistance.ForeColor = _reportColor.ForegroundColor
        txtPriceType.ForeColor = _reportColor.ForegroundColor
        txtPrice.ForeColor = _reportColor.ForegroundColor
        txtMemo.ForeColor = _reportColor.ForegroundColor
        txtInformation.ForeColor = _reportColor.ForegroundColor
        txtSumPriceType.ForeColor = _reportColor.ForegroundColor
        txtSumPrice.ForeColor = _reportColor.ForegroundColor

    End Sub

    ''' <summary>
    ''' 請求書見出し項目の設定と表示切替、および税込額の設定
    ''' </summary>
    Private Sub SetHeaderCaptionAndVisiblity()

        '請求書項目の見出し設定
        If Not SystemInfo.HasInstance Then Exit Sub    ' システム情報クラスの取得に失敗している？

        '------------------------------------------------------------------------------------
        ' 請求書見出しの設定
        '-----------------------------------------------------------------------------------
        lblPresentCharge.Text = SystemInfo.PresentChargeName        '今回請求額
        ' Reaching this point means SystemInfo has an instance; otherwise the method has already
        ' returned with designer captions and the tax box untouched. A hidden item gets an empty
        ' caption and a hidden value box, so its cell stays in the layout but prints blank. The
        ' present charge caption is always shown.
        lblPreviousCharge.Text = If(SystemInfo.IsVisiblePreviousCharge, SystemInfo.PreviousChargeName, "")                          '前回請求額
        txtPreviousCharge.Visible = SystemInfo.IsVisiblePreviousCharge
        lblPreviousReceipt.Text = If(SystemInfo.IsVisiblePreviousReceipt, SystemInfo.PreviousReceiptName, "")                          '前回入金額
        txtPreviousReceipt.Visible = SystemInfo.IsVisiblePreviousReceipt
        lblPreviousAdjustment.Text = If(SystemInfo.IsVisiblePreviousAdjustment, SystemInfo.PreviousAdjustmentName, "")                          '前回調整額
        txtPreviousAdjustment.Visible = SystemInfo.IsVisiblePreviousAdjustment
        lblCarryOver.Text = If(SystemInfo.IsVisibleCarryOver, SystemInfo.CarryOverName, "")                          '繰越額
        txtCarryOver.Visible = SystemInfo.IsVisibleCarryOver
        lblPresentBalance.Text = If(SystemInfo.IsVisiblePresentBalance, SystemInfo.PresentBalanceName, "")
        txtPresentBalance.Visible = SystemInfo.IsVisiblePresentBalance

        '------------------------------------------------------------------------------------
        ' 税込額の設定
        '-----------------------------------------------------------------------------------
        If SystemInfo.TaxType <> TaxType.Inside Then    'フッターは 外税および非課税の場合の処理
            ' For every tax type other than Inside, no tax-included line is printed.
            txtInTax.Visible = False                    '税込み額を非表示
        Else                                                '内税の場合の処理
            ' Zero sales hide the line rather than printing a rate with a zero amount.
            If _statement.Sales <> Decimal.Zero Then
                ' The tax object is built from the statement's end date and sales. Its Rate and
                ' Inclusive fill the text below.
                Dim taxInfo As Tax = Tax.Create(_statement.EndDate, _statement.Sales)
                Dim taxFormat As String = "内消費税{0:0}％ ({1:C})"
                Dim txtData = ""
                ' {0:0} prints the rate with no decimals, and {1:C} formats the amount with the
                ' current culture's currency symbol and grouping. For example, Rate 10 and
                ' Inclusive 1000 give "内消費税10％ (¥1,000)" under a Japanese culture.
                txtData = String.Format(taxFormat, taxInfo.Rate, taxInfo.Inclusive)
                txtInTax.Value = txtData
            Else
                txtInTax.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' 再発行の場合は再発行と表示する。
    ''' </summary>
    Private Sub SetHistoryMode()
        ' The designer's submit-date control is always hidden. txtSubmitDate shows the statement's
        ' submit date in both normal and reissue modes, and only lblReSubmit depends on
        ' _isHistory.
        riSubmitDate.Visible = False
        lblReSubmit.Visible = _isHistory
        txtSubmitDate.Value = _statement.SubmitDate
    End Sub

    ''' <summary>
    ''' ラベルコントロールにスタイルを設定する
    ''' </summary>
    ''' <param name="control">設定するコントロール</param>
    Private Sub SetLabelStyle(control As GrapeCity.ActiveReports.SectionReportModel.Label)
        ' The two formats build style fragments from the colour's Name, such as "color: Navy;".
        ' That is the form the designer style string uses.
        Const backColorFormat As String = "background-color: {0};"
        Const foregroundColorFormat As String = "color: {0};"
        ' Both fragments are built from _reportColor, so SetColor must have assigned it before
        ' this method is called.
        Dim foregroundColor As String = String.Format(foregroundColorFormat, _reportColor.HeaderForeColor.Name)
        Dim backColor As String = String.Format(backColorFormat, _reportColor.HeaderBackColor.Name)
        ' String.Replace returns the text unchanged when the fragment is absent. After the first
        ' call the original fragments are gone, so calling this again for the same label changes
        ' nothing, even if _reportColor has been replaced.
        control.Style = control.Style.Replace("color: MediumBlue;", foregroundColor)
        control.Style = control.Style.Replace("background-color: LightBlue;", backColor)
    End Sub

End Class

''' <summary>
''' 請求書で必要となる情報を、請求書に焼き直したもの。
''' </summary>
Public NotInheritable Class BillReportSupporter

    '========================================================================================================
    '===== メンバー変数
    '--------------------------------------------------------------------------------------------------------

    Private _AccountCode As String = ""
    ''' <summary>
    ''' The amount fields start at zero, so figures never assigned compare and print as 0.
    ''' _FooterNotes, _FooterPrices, _FooterTypes and _billCode start as Nothing, while _AccountCode
    ''' starts as an empty string.
    ''' </summary>
    Private _accountId As Integer
    Private _BeginDate As DateTime
    Private _billCode As String
    Private _Billid As Integer
    Private _EndDate As DateTime
    Private _IsHistroy As Boolean
    Private _PayPlanDate As DateTime
    Private _SubmitDate As DateTime
    Private _BestDiscount As Decimal = Decimal.Zero
    Private _CarryOver As Decimal = Decimal.Zero
    Private _BiscountRate As Decimal = Decimal.Zero
    Private _FooterNotes As String
    Private _FooterPrices As String
    Private _FooterTypes As String
    Private _PresentBalance As Decimal = Decimal.Zero
    Private _PresentCharge As Decimal = Decimal.Zero
    Private _PreviousAdjustment As Decimal = Decimal.Zero
    Private _PreviousBalance As Decimal = Decimal.Zero
    Private _PreviousReceipt As Decimal = Decimal.Zero
    Private _Sales As Decimal
    Private _Total As Decimal '値引き含む総合計

    '========================================================================================================
    '===== プロパティ
    '--------------------------------------------------------------------------------------------------------
    Public Property AccountCode As String
        Get
            Return _AccountCode
        End Get
        Set(ByVal value As String)
            _AccountCode = value
        End Set
    End Property
    Public Property AccountId As Integer
        Get
            Return _accountId
        End Get
        Set(ByVal value As Integer)
            _accountId = value
        End Set
    End Property

    Public Property BeginDate As DateTime
        Get
            Return _BeginDate
        End Get
        Set(ByVal value As DateTime)
            _BeginDate = value
        End Set
    End Property
    ''' <summary>
    ''' BillCode has no setter; SetNewBillCode is the only code here that assigns it, and it stays
    ''' Nothing until that succeeds.
    ''' </summary>
    Public ReadOnly Property BillCode As String
        Get
            Return _billCode
        End Get
    End Property
    Public Property BillId As Integer
        Get
            Return _Billid
        End Get
        Set(ByVal value As Integer)
            _Billid = value
        End Set
    End Property
    Public Property EndDate As DateTime
        Get
            Return _EndDate
        End Get
        Set(ByVal value As DateTime)
            _EndDate = value
        End Set
    End Property
    Public Property IsHistory As Boolean
        Get
            Return _IsHistroy
        End Get
        Set(ByVal value As Boolean)
            _IsHistroy = value
        End Set
    End Property
    Public Property PayPlanDate As DateTime
        Get
            Return _PayPlanDate
        End Get
        Set(ByVal value As DateTime)
            _PayPlanDate = value
        End Set
    End Property
    Public Property SubmitDate As DateTime
        Get
            Return _SubmitDate
        End Get
        Set(ByVal value As DateTime)
            _SubmitDate = value
        End Set
    End Property


    Public Property BestDiscount As Decimal
        Get
            Return _BestDiscount
        End Get
        Set(ByVal value As Decimal)
            _BestDiscount = value
        End Set
    End Property
    Public Property CarryOver As Decimal
        Get
            Return _CarryOver
        End Get
        Set(ByVal value As Decimal)
            _CarryOver = value
        End Set
    End Property
    ''' <summary>
    ''' DiscountRate is stored in _BiscountRate.
    ''' </summary>
    Public Property DiscountRate As Decimal
        Get
            Return _BiscountRate
        End Get
        Set(ByVal value As Decimal)
            _BiscountRate = value
        End Set
    End Property
    Public Property FooterNotes As String
        Get
            Return _FooterNotes
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side. Setting "" over Nothing
            ' counts as a change, while setting an equal string just leaves the field as it is.
            If Not String.Equals(_FooterNotes, value) Then
                _FooterNotes = value
            End If
        End Set
    End Property
    Public Property FooterPrices As String
        Get
            Return _FooterPrices
        End Get
        Set(ByVal value As String)
            If Not String.Equals(_FooterPrices, value) Then
                _FooterPrices = value
            End If
        End Set
    End Property
    Public Property FooterTypes As String
        Get
            Return _FooterTypes
        End Get
        Set(ByVal value As String)
            If Not String.Equals(_FooterTypes, value) Then
                _FooterTypes = value
            End If
        End Set
    End Property
    Public Property PresentBalance As Decimal
        Get
            Return _PresentBalance
        End Get
        Set(ByVal value As Decimal)
            _PresentBalance = value
        End Set
    End Property
    Public Property PresentCharge As Decimal
        Get
            Return _PresentCharge
        End Get
        Set(ByVal value As Decimal)
            _PresentCharge = value
        End Set
    End Property
    Public Property PreviousAdjustment As Decimal
        Get
            Return _PreviousAdjustment
        End Get
        Set(ByVal value As Decimal)
            _PreviousAdjustment = value
        End Set
    End Property
    Public Property PreviousBalance As Decimal
        Get
            Return _PreviousBalance
        End Get
        Set(ByVal value As Decimal)
            _PreviousBalance = value
        End Set
    End Property
    Public Property PreviousReceipt As Decimal
        Get
            Return _PreviousReceipt
        End Get
        Set(ByVal value As Decimal)
            _PreviousReceipt = value
        End Set
    End Property
    Public Property Sales As Decimal
        Get
            Return _Sales
        End Get
        Set(ByVal value As Decimal)
            ' The inequality guard only skips an assignment of the same value, so the result is
            ' the same as a plain assignment.
            If _Sales <> value Then
                _Sales = value
            End If
        End Set
    End Property
    Public Property Total As Decimal
        Get
            Return _Total
        End Get
        Set(ByVal value As Decimal)
            ' Total is described as the grand total including discounts. Like Sales, it is
            ' replaced only when the new value differs.
            If _Total <> value Then
                _Total = value
            End If
        End Set
    End Property

    '========================================================================================================
    '===== 新しい請求書番号(1,2,3と発番します） NOTE:ずいぶん投げやりな作りだ。
    '--------------------------------------------------------------------------------------------------------
    Public Function SetNewBillCode() As Boolean

        ' Stays False unless the overload below obtains a non-empty code.
        Dim ans As Boolean = False

        ' This overload opens its own connection and disposes it when done. Callers that already
        ' hold a MySqlFacade can pass it to the other overload and keep the work on one
        ' connection.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)

            ans = SetNewBillCode(db)

        End Using

        Return ans

    End Function
    Public Function SetNewBillCode(db As MySqlFacade) As Boolean

        ' The query is built from _EndDate, so EndDate must be set before this call. A DBNull
        ' scalar turns into an empty string through ToString, which makes the function return
        ' False.
        _billCode = db.ExecuteScalar(BillSelector.GetNewSeikyuuCode(_EndDate)).ToString() '今回は顧客別一覧で　　"00003,4,5"と発番されているだけ。

        ' True means a code was obtained and stored in _billCode. The return value is the only
        ' signal of failure; no exception is raised for an empty result.
        Return Not String.IsNullOrEmpty(_billCode)

    End Function
    ''' <summary>
    ''' 出力管理システム請求書更新時、エラーチェック（更新前と更新後で一致しているか）
    ''' </summary>
    ''' <returns>一致している場合、または取得できない場合は True</returns>
    Public Function ValidateUpdate() As Boolean
        ' Defaults to False, so any row that doesn't match on all three amounts leaves the result
        ' False.
        Dim ans As Boolean

        ' The builder is passed to DbModule.SetMethodAndDatabaseName with the current method
        ' before the select text is appended.
        Dim cmd0 = New StringBuilder
        Database.DbModule.SetMethodAndDatabaseName(cmd0, System.Reflection.MethodBase.GetCurrentMethod)
        cmd0.AppendLine("select ")
        cmd0.AppendLine(vbTab & "DSD.carry_over, ")
        cmd0.AppendLine(vbTab & "DSD.present_charge, ")
        cmd0.AppendLine(vbTab & "DSD.present_balance ")
        cmd0.AppendLine("from ")
        cmd0.AppendLine(vbTab & "d_seikyuu_detail DSD ")
        cmd0.AppendLine("where ")
        cmd0.AppendLine(vbTab & "DSD.id = @seikyuu_id ")

        Dim dt As DataTable = Nothing

        Using cmd = New MySql.Data.MySqlClient.MySqlCommand(cmd0.ToString)
            ' The detail row is looked up by BillId as a bound parameter, so BillId must hold the
            ' id of the row being updated.
            cmd.Parameters.AddWithValue("@seikyuu_id", Me._Billid)
            ' The connection is closed as soon as the table is filled; the comparison below works
            ' only on the in-memory DataTable.
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                dt = db.GetDataTable(cmd)
            End Using
        End Using

        '取得できた場合は項目が一致しているか確認し、一致している場合、True、一致していない場合、Falseを戻す
        '取得できない場合は元々処理がおかしいので、更新をさせるため、Trueをもどす
        If dt?.Rows.Count > 0 Then
            ' Only the first returned row is compared.
            With dt.Rows(0)
                Dim carryOver As Decimal = .ToDecimal("carry_over")
                Dim presentCharge As Decimal = .ToDecimal("present_charge")
                Dim presentBalance As Decimal = .ToDecimal("present_balance")

                ' All three amounts must match exactly. For example, stored values 1000, 500 and
                ' 1500 against in-memory CarryOver 1000, PresentCharge 500 and PresentBalance 1500
                ' give True, while an in-memory PresentCharge of 480 leaves the result False.
                If carryOver = Me._CarryOver AndAlso
                    presentCharge = Me._PresentCharge AndAlso
                    presentBalance = Me._PresentBalance Then
                    ans = True
                End If
            End With
        Else
            ' This branch covers both a table of Nothing, where the null-conditional count makes
            ' the test fail, and an empty result. Either way the update is allowed.
            ans = True    '元々処理がおかしいので、trueを戻す
        End If
        If dt IsNot Nothing Then
            ' Reset clears the table's rows and columns; the needed values were already copied
            ' into locals above.
            dt.Reset()
        End If
        ' True lets the caller go ahead with the update, and False reports that the stored and
        ' in-memory amounts differ.
        Return ans
    End Function

End Class
