' Fills a delivery slip built as a GrapeCity ActiveReports section report for one driver's order.
' Callers set write-only properties before the report runs, and each one writes straight into a
' text box on the layout, formatting money amounts as yen. During rendering, each Detail row gets
' an honorific added to the person's name and an alternating background colour.
Imports GrapeCity.ActiveReports


Partial Public Class DelivererReport
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Counts detail rows formatted since construction, starting at 0, so the first row gets the
    ''' even-row colour.
    ''' </summary>
    Private _rowCount As Integer

#Region "Property"
    Public WriteOnly Property Advance As Decimal
        Set(value As Decimal)
            ' The amount is rounded to a whole number with thousands separators and a yen suffix,
            ' e.g. 1234567.6 becomes "1,234,568 円" and -500 becomes "-500 円"; the same format is
            ' used for every amount setter.
            Me.txtAdvance.Text = value.ToString("#,##0") & " 円"
        End Set
    End Property

    Public WriteOnly Property Discount As Decimal
        Set(value As Decimal)
            Me.txtDiscount.Text = value.ToString("#,##0") & " 円"
        End Set
    End Property
    Public WriteOnly Property DriverName As String
        Set(value As String)
            Me.txtDriverName.Text = value
        End Set
    End Property

    Public WriteOnly Property InstructAddress As String
        Set(value As String)
            ' The Instruct* setters write to the txtClient* boxes, so the instructing party
            ' appears in the client fields.
            Me.txtClientAddress.Text = value
        End Set
    End Property

    Public WriteOnly Property InstructName As String
        Set(value As String)
            Me.txtClientName.Text = value
        End Set
    End Property
    Public WriteOnly Property InstructTel As String
        Set(value As String)
            Me.txtClientTel.Text = value
        End Set
    End Property
    Public WriteOnly Property OrderCode As String
        Set(value As String)
            Me.txtOrderCode.Text = value
        End Set
    End Property

    Public WriteOnly Property OrderNote As String
        Set(value As String)
            Me.txtOrderNote.Text = value
        End Set
    End Property

    Public WriteOnly Property PatternName As String
        Set(value As String)
            Me.txtPatternName.Text = value
        End Set
    End Property
    Public WriteOnly Property PayType As String
        Set(value As String)
            Me.txtPayType.Text = value
        End Set
    End Property
    Public WriteOnly Property RouteName As String
        Set(value As String)
            Me.txtRouteName.Text = value
        End Set
    End Property
    Public WriteOnly Property Sales As Decimal
        Set(value As Decimal)
            Me.txtSales.Text = value.ToString("#,##0") & " 円"
        End Set
    End Property
    Public WriteOnly Property Tallway As Decimal
        Set(value As Decimal)
            Me.txtTallway.Text = value.ToString("#,##0") & " 円"
        End Set
    End Property
    Public WriteOnly Property Tax As Decimal
        Set(value As Decimal)
            Me.txtTax.Text = value.ToString("#,##0") & " 円"
        End Set
    End Property

    Public WriteOnly Property Total As Decimal
        Set(value As Decimal)
            Me.txtTotal.Text = value.ToString("#,##0") & " 円"
        End Set
    End Property

    Public WriteOnly Property VisiblePrice As Boolean
        Set(value As Boolean)
            ' Hides or shows each caption together with its amount, so turning prices off leaves
            ' no orphan labels.
            Me.lblAdvance.Visible = value
            Me.lblDiscount.Visible = value
            Me.lblSales.Visible = value
            Me.lblTallway.Visible = value
            Me.lblTax.Visible = value
            Me.lblTotal.Visible = value
            Me.txtAdvance.Visible = value
            Me.txtDiscount.Visible = value
            Me.txtSales.Visible = value
            Me.txtTallway.Visible = value
            Me.txtTax.Visible = value
            Me.txtTotal.Visible = value

        End Set
    End Property

#End Region


    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' InitializeComponent must run first, because the property setters and this call use
        ' designer-created controls.
        AddDriverControls()

        Me.PageSettings.Gutter = 0  'ページ間の余白
    End Sub

#Region "Event"

    Private Sub Detail_Format(sender As System.Object, e As System.EventArgs) Handles Detail.Format

        ' The honorific is added only when a name exists, so blank rows stay blank.
        If Not String.IsNullOrEmpty(Me.txtPerson.Text) Then Me.txtPerson.Text &= " 様"

        ' Rows alternate colours: row 0 is LightCyan, row 1 is PowderBlue, row 2 is LightCyan
        ' again.
        If _rowCount Mod 2 = 0 Then
            Me.lblDetail.BackColor = Color.LightCyan
            Me.lblDetailTel.BackColor = Color.LightCyan
        Else
            Me.lblDetail.BackColor = Color.PowderBlue
            Me.lblDetailTel.BackColor = Color.PowderBlue
        End If

        _rowCount += 1

    End Sub

#End Region

End Class
