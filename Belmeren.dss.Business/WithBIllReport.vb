''' <summary>
''' Fills a bill report from a WithBillSettingViewModel and decides what each page shows.
''' OnReportStart copies the account, bill, date and price values into the controls once, and it
''' binds the detail rows as the data source. The header and footer Format handlers then run for
''' each page. They show the summary, payee, message and sign elements only on page 1. From page 2
''' on, the header shrinks and the column headings move up to match. ViewModel must be assigned
''' before the report starts, because every handler reads it.
''' </summary>
Public Class WithBIllReport

    Private _ViewModel As WithBillSettingViewModel

    ''' <summary>
    ''' Runs once before any page is formatted. It needs ViewModel and its Account to be set, and
    ''' Zipcode must not be Nothing, since its Length is read.
    ''' </summary>
    Private Sub OnReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        Me.AccountAddress.Text = Me.ViewModel.FullAddress
        ' A 7-character code gets a hyphen after its third character, so "1234567" prints as
        ' "123-4567". Any other length is printed unchanged.
        If Me.ViewModel.Account.Zipcode.Length = 7 Then
            Me.AccountZipcode.Text = String.Format(
                "{0}-{1}",
                Me.ViewModel.Account.Zipcode.Substring(0, 3),
                Me.ViewModel.Account.Zipcode.Substring(3, 4)
            )
        Else
            Me.AccountZipcode.Text = Me.ViewModel.Account.Zipcode
        End If
        Me.AccountName.Text = Me.ViewModel.Account.Name
        Me.AccountTelephone.Text = Me.ViewModel.Account.Telephone
        Me.AccountCode.Text = Me.ViewModel.Account.Code
        Me.BillCode.Text = Me.ViewModel.BillCode
        ' The format has no leading zeros, so month 3 and day 5 print as "3月5日".
        Me.EndDate.Text = Me.ViewModel.EndDate.ToString("yyyy年M月d日")
        Me.SubmitDate.Text = Me.ViewModel.IssueDate.ToString("yyyy年M月d日")
        Me.PaymentDate.Text = Me.ViewModel.PaymentDate.ToString("yyyy年M月d日")
        Me.PriceAdvance.Text = Me.ViewModel.PriceAdvance
        Me.PriceSales.Text = Me.ViewModel.PriceSales
        Me.PriceTax.Text = Me.ViewModel.PriceTax
        Me.PriceTotal.Text = Me.ViewModel.PriceTotal
        ' Binding Details here makes each detail entry become one detail row, and that row count
        ' decides how many pages follow.
        Me.DataSource = Me.ViewModel.Details
        Me.FooterPriceTypes.Text = Me.ViewModel.FooterPriceTypes
        Me.FooterPrices.Text = Me.ViewModel.FooterPrices
        Me.Message.Text = Me.ViewModel.Message
    End Sub

    Private Sub PageFooter_Format(sender As Object, e As EventArgs) Handles PageFooter.Format
        ' Each footer element is visible only while PageNumber is 1, so later pages get a footer
        ' without the message and signature area.
        Me.labelMessage.Visible = Me.PageNumber = 1
        Me.shapeMessage.Visible = Me.PageNumber = 1
        Me.Message.Visible = Me.PageNumber = 1
        Me.labelInquiry.Visible = Me.PageNumber = 1
        Me.shapeSign.Visible = Me.PageNumber = 1
        Me.lineSign1.Visible = Me.PageNumber = 1
        Me.lineSign2.Visible = Me.PageNumber = 1
    End Sub

    Private Sub PageHeader_Format(sender As Object, e As EventArgs) Handles PageHeader.Format
        ' The sign image needs two conditions: the account has IsSeal false, and the page is page
        ' 1.
        Me.imageSign.Visible = Not Me.ViewModel.Account.IsSeal AndAlso (Me.PageNumber = 1)

        Me.ReportTitle.Visible = Me.PageNumber = 1
        Me.EndDate.Visible = Me.PageNumber = 1
        Me.labelEndDate.Visible = Me.PageNumber = 1
        Me.labelComment.Visible = Me.PageNumber = 1
        Me.shapePrice.Visible = Me.PageNumber = 1
        Me.shapePayee.Visible = Me.PageNumber = 1
        Me.labelPriceTotal.Visible = Me.PageNumber = 1
        Me.labelSales.Visible = Me.PageNumber = 1
        Me.Label19.Visible = Me.PageNumber = 1
        Me.PriceAdvance.Visible = Me.PageNumber = 1
        Me.PriceSales.Visible = Me.PageNumber = 1
        Me.PriceTax.Visible = Me.PageNumber = 1
        Me.PriceTotal.Visible = Me.PageNumber = 1
        Me.BankCode.Visible = Me.PageNumber = 1
        Me.Label20.Visible = Me.PageNumber = 1
        Me.Label21.Visible = Me.PageNumber = 1
        Me.Label22.Visible = Me.PageNumber = 1
        Me.Label23.Visible = Me.PageNumber = 1
        Me.Label24.Visible = Me.PageNumber = 1
        Me.Label25.Visible = Me.PageNumber = 1
        Me.Label26.Visible = Me.PageNumber = 1
        Me.Label27.Visible = Me.PageNumber = 1
        Me.Label8.Visible = Me.PageNumber = 1

        ' Pages after the first have no summary block. The header is set to 3.425197 high, and the
        ' column labels and border lines are moved to sit inside it.
        If Me.PageNumber > 1 Then
            Me.PageHeader.Height = 3.425197
            Me.PageFooter.Height = 0.787401559
            Me.labelDetail.Location = New System.Drawing.PointF(Me.labelDetail.Location.X, 2.88188982)
            Me.labelUnit.Location = New System.Drawing.PointF(Me.labelUnit.Location.X, 2.88188982)
            Me.Label30.Location = New System.Drawing.PointF(Me.Label30.Location.X, 3.18897629)
            Me.Label31.Location = New System.Drawing.PointF(Me.Label31.Location.X, 3.18897629)
            Me.Label32.Location = New System.Drawing.PointF(Me.Label32.Location.X, 3.18897629)
            Me.Label33.Location = New System.Drawing.PointF(Me.Label33.Location.X, 3.18897629)
            Me.Label34.Location = New System.Drawing.PointF(Me.Label34.Location.X, 3.18897629)
            Me.Label35.Location = New System.Drawing.PointF(Me.Label35.Location.X, 3.18897629)
            ' The box lines run from 3.031496 to 3.425197. The bottom line sits exactly on the new
            ' header height, and the top line sits just above the second row of labels.
            Me.lineHeaderTop.Y1 = 3.031496
            Me.lineHeaderTop.Y2 = 3.031496
            Me.lineHeaderBottom.Y1 = 3.425197
            Me.lineHeaderBottom.Y2 = 3.425197
            Me.lineHeaderLeft.Y1 = 3.031496
            Me.lineHeaderLeft.Y2 = 3.425197
            Me.lineHeaderRight.Y1 = 3.031496
            Me.lineHeaderRight.Y2 = 3.425197
        End If
    End Sub

    ''' <summary>
    ''' Plain backing-field property that the handlers read during report generation.
    ''' </summary>
    Public Property ViewModel As WithBillSettingViewModel
        Get
            Return _ViewModel
        End Get
        Set(value As WithBillSettingViewModel)
            _ViewModel = value
        End Set
    End Property

End Class
