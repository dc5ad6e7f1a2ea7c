' Prints one customer's bill statement. The full constructor stores the biller, customer and
' statement, sets the detail column captions from the detail rows, and loads the seal image when
' SystemInfo turns it on. When the report raises DataInitialize, the handler reads that stored
' state to fill the header, the totals and the bank details, and applies SystemInfo visibility
' switches. It then passes the detail table to SetTable. With the parameterless constructor,
' _statement stays Nothing, so DataInitialize returns at once and the designed layout is left
' unchanged.
Imports Belmeren.dss.Forms2

Imports System.Text.RegularExpressions

Partial Public NotInheritable Class BillReport
    Inherits BaseReport

    Public Sub New()
        InitializeComponent()
        SetColor()
        Me.Culture = Application.CurrentCulture
    End Sub

    Public Sub New(ByVal isHistory As Boolean, ByVal biller As Biller, ByVal customer As BillCustomer, ByVal statement As BillStatement)

        ' Runs the parameterless constructor first, so components, colours and culture are ready
        ' before the fields and controls below are set.
        Me.New()

        _isHistory = isHistory
        _biller = biller
        _customer = customer
        _statement = statement
        ' The barcode starts with a seven-digit text in Japanese postal style. DataInitialize
        ' replaces the text only for a valid zip code, and otherwise hides the barcode.
        customerBarcode.Text = "0000000"
        customerBarcode.Style = GrapeCity.ActiveReports.SectionReportModel.BarCodeStyle.JapanesePostal

        '請求元カスタマイズ画像（社印など）の読み込み部分
        If SystemInfo.ShowCorporateSeal Then
            SetCorporateSeal()
        End If
        ' With no detail table, the captions keep their designed text.
        If statement.DetailTable Is Nothing Then Return
        Dim miscDelivery = From row In statement.DetailTable
                           Where row.Field(Of String)("denpyou_code").StartsWith("H")
        ' Three cases. If every row's code starts with "H", the single captions are used. If only
        ' some rows do, the combined captions are used. If none do, the designed captions stay.
        ' For example, 5 rows with 2 "H" rows gives the combined captions.
        If statement.DetailTable.Rows.Count = miscDelivery.Count Then
            lblReceipt.Text = "宅配便名"
            lblDeliver.Text = "単 価"
        ElseIf miscDelivery.Any() Then
            lblReceipt.Text = "荷受先／宅配便名"
            lblDeliver.Text = "荷届先／単 価"
        End If

    End Sub

    ''' <summary>
    ''' Puts the biller's seal, a WPF bitmap, into the picture. Apart from the constructor, so
    ''' that the WPF imaging types load only when a seal is printed.
    ''' </summary>
    Private Sub SetCorporateSeal()
        ' CorporateSeal is read only after SetSeal. If it is still Nothing, the picture is not
        ' set.
        _biller.SetSeal()
        If _biller.CorporateSeal IsNot Nothing Then
            ' The seal is re-encoded as PNG to turn the WPF bitmap into a System.Drawing image
            ' for the picture control. The image reads the stream from its start and needs it for
            ' as long as it lives, so the stream is rewound and left open.
            Dim msPicture As New IO.MemoryStream
            Dim pngEncoder = New System.Windows.Media.Imaging.PngBitmapEncoder()
            pngEncoder.Frames.Add(
                System.Windows.Media.Imaging.BitmapFrame.Create(
                    _biller.CorporateSeal))
            pngEncoder.Save(msPicture)
            msPicture.Position = 0
            pictureSeal.Image = Drawing.Image.FromStream(msPicture)
        End If
    End Sub

    ' Set by DataInitialize when the zip code is one the barcode can print; the page header
    ' reads it.
    Private _isBarcodeZipCode As Boolean

    Private Sub BillReport_DataInitialize(sender As Object, e As EventArgs) Handles MyBase.DataInitialize

        ' A report built without a statement shows only its design.
        If _statement Is Nothing Then Return

        SetHeaderCaptionAndVisiblity()
        txtAccountAddress.Value = _customer.AccountAddress
        txtAccountTelephone.Value = _customer.AccountTelephone
        txtAccountCode.Value =
            String.Concat("お客様コード No. ",
                          _customer.AccountCode)

        Dim fm As New Regex("^[0-9]{7}\z")
        ' The pattern anchors both ends, so only a value of exactly seven digits passes.
        If fm.IsMatch(_customer.ZipCode) Then
            customerBarcode.Text = _customer.ZipCode
            _isBarcodeZipCode = True
        Else
            customerBarcode.Visible = False
        End If

        txtSeikyuuNo.Value = _statement.BillCode

        'インボイスの表示
        lblInvoiceNumber.Visible = Not String.IsNullOrEmpty(_biller.InvoiceNumber)
        txtInvoiceNumber.Visible = Not String.IsNullOrEmpty(_biller.InvoiceNumber)
        txtInvoiceNumber.Value = _biller.InvoiceNumber

        txtBillerAddress.Value =  _biller.ToString()
        txtPresentCharge.Value = _statement.PresentCharge
        txtPreviousCharge.Value = _statement.PreviousBalance
        ' When this setting is on, the previous-charge box shows the statement's tax in place of
        ' the previous balance.
        If SystemInfo.IsShowTaxOfBillHeader Then
            txtPreviousCharge.Value = _statement.Tax
        End If
        txtPreviousReceipt.Value = _statement.PreviousReceipt
        txtPreviousAdjustment.Value = _statement.PreviousAdjustment
        txtCarryOver.Value = _statement.CarryOver
        txtPresentBalance.Value = _statement.PresentBalance
        ' Without a SystemInfo instance, these controls keep their designed visibility.
        If SystemInfo.HasInstance Then
            lblPayPlanDate.Visible = SystemInfo.IsVisiblePayPlanDate
            txtPayPlanDate.Visible = SystemInfo.IsVisiblePayPlanDate
            lblBillPeriod.Visible = SystemInfo.IsVisibleBillPeriod
            txtBillPeriod.Visible = SystemInfo.IsVisibleBillPeriod

            shapeSeal.Visible = SystemInfo.IsVisibleBillSeal
            lblSeal1.Visible = SystemInfo.IsVisibleBillSeal
            lblSeal2.Visible = SystemInfo.IsVisibleBillSeal
            lblSeal3.Visible = SystemInfo.IsVisibleBillSeal
            lineSeal0.Visible = SystemInfo.IsVisibleBillSeal
            lineSeal1.Visible = SystemInfo.IsVisibleBillSeal
            lineSeal2.Visible = SystemInfo.IsVisibleBillSeal
        End If
        ' Both date texts are set even when their controls are hidden.
        txtPayPlanDate.Text = "： " & _statement.PaymentDate.ToString("yyyy年MM月dd日")
        txtBillPeriod.Text =
            "： " & _statement.BeginDate.ToString("yyyy年MM月dd日") &
            " ～ " & _statement.EndDate.ToString("yyyy年MM月dd日")

        ' With a zero present charge, the title, detail footer and sum sections are hidden, so
        ' only the header figures print.
        TitleHeader.Visible = _statement.PresentCharge <> 0
        DetailFooter.Visible = _statement.PresentCharge <> 0
        SumLineFooter.Visible = _statement.PresentCharge <> 0
        TitleFooter.Visible = _statement.PresentCharge <> 0

        txtSumPriceType.Value = _statement.StatementSum.SumPriceTypeString
        txtSumPrice.Value = _statement.StatementSum.SumPricesString

        txtBankAccount.Value = _biller.BankAccount
        txtInformation.Value = _biller.Information
        lblPrintDate.Value = GetPrintDateAndOperatorName()

        SetHistoryMode()

        ' The hidden distance column's space goes to its neighbours. The receipt column widens by
        ' 0.18. The deliver column moves right by 0.18 and widens by 0.17, so its right edge moves
        ' 0.35. Line1 shifts 0.18 to stay between them.
        If SystemInfo.IsVisibleBillDistance = False Then

            lblReceipt.Width = lblReceipt.Width + 0.18F
            lblDeliver.Width = lblDeliver.Width + 0.17F
            lblDeliver.Location = New PointF(lblDeliver.Location.X + 0.18F, lblDeliver.Location.Y)

            txtReceiptAddress.Width = txtReceiptAddress.Width + 0.18F
            txtDeliverAddress.Width = txtDeliverAddress.Width + 0.17F
            txtDeliverAddress.Location = New PointF(txtDeliverAddress.Location.X + 0.18F, txtDeliverAddress.Location.Y)

            Line1.X1 = Line1.X1 + 0.18F
            Line1.X2 = Line1.X2 + 0.18F

            lblDistance.Visible = False
            txtDistance.Visible = False
            LineDetailVertical4.Visible = False
            LineSumVertical4.Visible = False

        End If


        If SystemInfo.IsVisibleDriverNameOnBillDetail Then
            lblDenpyouCode.Text = $"伝票No,{vbCrLf}車番 ドライバー"
        End If

        ' The detail table is bound last, after every header field and column layout change above.
        SetTable(_statement.DetailTable)

    End Sub

End Class
