#Region "Imports"
Imports System.Linq
Imports GrapeCity.ActiveReports
#End Region

Partial Public NotInheritable Class BillTotalReport
    Inherits SectionReport

    Private ReadOnly _bills As IEnumerable(Of TotalBill)
    Protected _biller As Biller

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Use this constructor to run the report. The parameterless one leaves _biller Nothing, and
    ''' DataInitialize reads it without a check.
    ''' </summary>
    Public Sub New(ByVal bills As IEnumerable(Of TotalBill), biller As Biller, companyCode As String, companyName As String, period As String)
        Me.New()
        Me._biller = biller
        Me._bills = bills
        lblCompanyCode.Text = companyCode
        lblCompanyName.Text = companyName
        lblPeriodValue.Text = period
        ' 会社印設定
        If Forms2.SystemInfo.ShowCorporateSeal Then
            SetCorporateSeal()
        End If
    End Sub

    ''' <summary>
    ''' Puts the biller's seal, a WPF bitmap, into the picture. Apart from the constructor, so
    ''' that the WPF imaging types load only when a seal is printed.
    ''' </summary>
    Private Sub SetCorporateSeal()
        _biller.SetSeal()
        If _biller.CorporateSeal IsNot Nothing Then
            ' BitmapImage => Imageへの変換処理
            ' The Image reads the stream from its start and needs it for as long as it lives, so
            ' the stream is rewound and left open.
            Dim memoryStream = New IO.MemoryStream
            ' The seal arrives as a WPF bitmap. Encoding it to PNG lets GDI+ read it as
            ' the Image the Picture control takes.
            Dim encoder = New System.Windows.Media.Imaging.PngBitmapEncoder
            encoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(_biller.CorporateSeal))
            encoder.Save(memoryStream)
            memoryStream.Position = 0
            pictureSeal.Image = System.Drawing.Image.FromStream(memoryStream)
        End If
    End Sub

    ''' <summary>
    ''' レポートに表示するデータを設定します.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>データの設定はレポート実行の最初に呼ばれます.</remarks>
    Private Sub BillingTotalReport_DataInitialize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DataInitialize

        ' The label, value and dotted line show or hide together. A null or empty number hides all
        ' three.
        lblInvoiceNumber.Visible = Not String.IsNullOrEmpty(_biller.InvoiceNumber)
        txtInvoiceNumber.Visible = Not String.IsNullOrEmpty(_biller.InvoiceNumber)
        lineInvoiceNumber.Visible = Not String.IsNullOrEmpty(_biller.InvoiceNumber)
        txtInvoiceNumber.Value = _biller.InvoiceNumber
        txtBillerAddress.Value = _biller.ToString()
        txtBankAccount.Value = _biller.BankAccount

        DataSource = _bills
        ' Sums Total in the current culture's currency format. Totals of 1000 and 2500 print 3,500
        ' with the currency sign. An empty list prints zero.
        lblTotal.Text = _bills.Sum(Function(row) row.Total).ToString("C")
    End Sub

End Class
