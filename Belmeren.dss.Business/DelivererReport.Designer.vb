<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class DelivererReport
    Inherits GrapeCity.ActiveReports.SectionReport

    'FormOverrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DelivererReport))
        Me.txtTitle = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtDriverName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblHeader2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblHeader1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtOrderNote = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label11 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSales = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtCustomerType = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblDetail = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label14 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label15 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label16 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label17 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblDetailTel = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.ReportInfo1 = New GrapeCity.ActiveReports.SectionReportModel.ReportInfo()
        Me.txtOrderCode = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtRouteName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtSales = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtTallway = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtPatternName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.textCustomerName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtPerson = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtTel = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtAddress = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtNote = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtClientName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtClientAddress = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtClientTel = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTax = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtTax = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTallway = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblAdvance = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtAdvance = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblDiscount = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtDiscount = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTotal = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtTotal = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label19 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblPrice = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtYotei = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Line6 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Shape2 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Shape3 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line3 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line4 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line5 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line18 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line19 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line20 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line21 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line23 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line24 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line25 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line26 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line27 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line8 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line9 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line10 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line11 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line7 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line12 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line13 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line14 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line15 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line16 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line17 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line22 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Shape4 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtPayType = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDriverName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHeader2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHeader1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrderNote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCustomerType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDetailTel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportInfo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrderCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRouteName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTallway, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPatternName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.textCustomerName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPerson, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtClientName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtClientAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtClientTel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTallway, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAdvance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdvance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYotei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPayType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'txtTitle
        '
        resources.ApplyResources(Me.txtTitle, "txtTitle")
        Me.txtTitle.Name = "txtTitle"
        '
        'txtDriverName
        '
        resources.ApplyResources(Me.txtDriverName, "txtDriverName")
        Me.txtDriverName.Name = "txtDriverName"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblHeader2
        '
        resources.ApplyResources(Me.lblHeader2, "lblHeader2")
        Me.lblHeader2.Name = "lblHeader2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'lblHeader1
        '
        resources.ApplyResources(Me.lblHeader1, "lblHeader1")
        Me.lblHeader1.Name = "lblHeader1"
        '
        'txtOrderNote
        '
        resources.ApplyResources(Me.txtOrderNote, "txtOrderNote")
        Me.txtOrderNote.Name = "txtOrderNote"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'lblSales
        '
        resources.ApplyResources(Me.lblSales, "lblSales")
        Me.lblSales.Name = "lblSales"
        '
        'txtCustomerType
        '
        Me.txtCustomerType.DataField = "customer_type"
        resources.ApplyResources(Me.txtCustomerType, "txtCustomerType")
        Me.txtCustomerType.Name = "txtCustomerType"
        '
        'lblDetail
        '
        resources.ApplyResources(Me.lblDetail, "lblDetail")
        Me.lblDetail.Name = "lblDetail"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'lblDetailTel
        '
        resources.ApplyResources(Me.lblDetailTel, "lblDetailTel")
        Me.lblDetailTel.Name = "lblDetailTel"
        '
        'ReportInfo1
        '
        Me.ReportInfo1.FormatString = "{PageNumber} / {PageCount}"
        resources.ApplyResources(Me.ReportInfo1, "ReportInfo1")
        Me.ReportInfo1.Name = "ReportInfo1"
        '
        'txtOrderCode
        '
        resources.ApplyResources(Me.txtOrderCode, "txtOrderCode")
        Me.txtOrderCode.Name = "txtOrderCode"
        '
        'txtRouteName
        '
        resources.ApplyResources(Me.txtRouteName, "txtRouteName")
        Me.txtRouteName.Name = "txtRouteName"
        '
        'txtSales
        '
        resources.ApplyResources(Me.txtSales, "txtSales")
        Me.txtSales.Name = "txtSales"
        '
        'txtTallway
        '
        resources.ApplyResources(Me.txtTallway, "txtTallway")
        Me.txtTallway.Name = "txtTallway"
        '
        'txtPatternName
        '
        resources.ApplyResources(Me.txtPatternName, "txtPatternName")
        Me.txtPatternName.Name = "txtPatternName"
        '
        'textCustomerName
        '
        Me.textCustomerName.DataField = "customer_name"
        resources.ApplyResources(Me.textCustomerName, "textCustomerName")
        Me.textCustomerName.Name = "textCustomerName"
        '
        'txtPerson
        '
        Me.txtPerson.DataField = "person_name"
        resources.ApplyResources(Me.txtPerson, "txtPerson")
        Me.txtPerson.Name = "txtPerson"
        '
        'txtTel
        '
        Me.txtTel.DataField = "customer_tel"
        resources.ApplyResources(Me.txtTel, "txtTel")
        Me.txtTel.Name = "txtTel"
        '
        'txtAddress
        '
        Me.txtAddress.DataField = "customer_address"
        resources.ApplyResources(Me.txtAddress, "txtAddress")
        Me.txtAddress.Name = "txtAddress"
        '
        'txtNote
        '
        Me.txtNote.DataField = "customer_note"
        resources.ApplyResources(Me.txtNote, "txtNote")
        Me.txtNote.Name = "txtNote"
        '
        'txtClientName
        '
        resources.ApplyResources(Me.txtClientName, "txtClientName")
        Me.txtClientName.Name = "txtClientName"
        '
        'txtClientAddress
        '
        resources.ApplyResources(Me.txtClientAddress, "txtClientAddress")
        Me.txtClientAddress.Name = "txtClientAddress"
        '
        'txtClientTel
        '
        resources.ApplyResources(Me.txtClientTel, "txtClientTel")
        Me.txtClientTel.Name = "txtClientTel"
        '
        'lblTax
        '
        resources.ApplyResources(Me.lblTax, "lblTax")
        Me.lblTax.Name = "lblTax"
        '
        'txtTax
        '
        resources.ApplyResources(Me.txtTax, "txtTax")
        Me.txtTax.Name = "txtTax"
        '
        'lblTallway
        '
        resources.ApplyResources(Me.lblTallway, "lblTallway")
        Me.lblTallway.Name = "lblTallway"
        '
        'lblAdvance
        '
        resources.ApplyResources(Me.lblAdvance, "lblAdvance")
        Me.lblAdvance.Name = "lblAdvance"
        '
        'txtAdvance
        '
        resources.ApplyResources(Me.txtAdvance, "txtAdvance")
        Me.txtAdvance.Name = "txtAdvance"
        '
        'lblDiscount
        '
        resources.ApplyResources(Me.lblDiscount, "lblDiscount")
        Me.lblDiscount.Name = "lblDiscount"
        '
        'txtDiscount
        '
        resources.ApplyResources(Me.txtDiscount, "txtDiscount")
        Me.txtDiscount.Name = "txtDiscount"
        '
        'lblTotal
        '
        resources.ApplyResources(Me.lblTotal, "lblTotal")
        Me.lblTotal.Name = "lblTotal"
        '
        'txtTotal
        '
        resources.ApplyResources(Me.txtTotal, "txtTotal")
        Me.txtTotal.Name = "txtTotal"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'lblPrice
        '
        resources.ApplyResources(Me.lblPrice, "lblPrice")
        Me.lblPrice.Name = "lblPrice"
        '
        'txtYotei
        '
        Me.txtYotei.DataField = "yotei_date"
        resources.ApplyResources(Me.txtYotei, "txtYotei")
        Me.txtYotei.Name = "txtYotei"
        '
        'Line6
        '
        resources.ApplyResources(Me.Line6, "Line6")
        Me.Line6.LineWeight = 1!
        Me.Line6.Name = "Line6"
        Me.Line6.X1 = 6.5!
        Me.Line6.X2 = 6.5!
        Me.Line6.Y1 = 0.5625!
        Me.Line6.Y2 = 1.0625!
        '
        'Shape2
        '
        resources.ApplyResources(Me.Shape2, "Shape2")
        Me.Shape2.LineColor = System.Drawing.Color.Gray
        Me.Shape2.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot
        Me.Shape2.Name = "Shape2"
        Me.Shape2.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(9.999999!, Nothing, Nothing, Nothing, Nothing)
        Me.Shape2.Style = GrapeCity.ActiveReports.SectionReportModel.ShapeType.RoundRect
        '
        'Shape3
        '
        resources.ApplyResources(Me.Shape3, "Shape3")
        Me.Shape3.LineColor = System.Drawing.Color.Gray
        Me.Shape3.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot
        Me.Shape3.Name = "Shape3"
        Me.Shape3.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(9.999999!, Nothing, Nothing, Nothing, Nothing)
        Me.Shape3.Style = GrapeCity.ActiveReports.SectionReportModel.ShapeType.RoundRect
        '
        'Line1
        '
        resources.ApplyResources(Me.Line1, "Line1")
        Me.Line1.LineWeight = 1!
        Me.Line1.Name = "Line1"
        Me.Line1.X1 = 0!
        Me.Line1.X2 = 7.25!
        Me.Line1.Y1 = 1.0625!
        Me.Line1.Y2 = 1.0625!
        '
        'Line2
        '
        resources.ApplyResources(Me.Line2, "Line2")
        Me.Line2.LineWeight = 1!
        Me.Line2.Name = "Line2"
        Me.Line2.X1 = 0!
        Me.Line2.X2 = 7.25!
        Me.Line2.Y1 = 1.5!
        Me.Line2.Y2 = 1.5!
        '
        'Line3
        '
        resources.ApplyResources(Me.Line3, "Line3")
        Me.Line3.LineWeight = 1!
        Me.Line3.Name = "Line3"
        Me.Line3.X1 = 5.75!
        Me.Line3.X2 = 5.75!
        Me.Line3.Y1 = 0.5625!
        Me.Line3.Y2 = 2.13!
        '
        'Line4
        '
        resources.ApplyResources(Me.Line4, "Line4")
        Me.Line4.LineWeight = 1!
        Me.Line4.Name = "Line4"
        Me.Line4.X1 = 5.0!
        Me.Line4.X2 = 5.0!
        Me.Line4.Y1 = 0.5625!
        Me.Line4.Y2 = 1.5!
        '
        'Line5
        '
        resources.ApplyResources(Me.Line5, "Line5")
        Me.Line5.LineWeight = 1!
        Me.Line5.Name = "Line5"
        Me.Line5.X1 = 1.0625!
        Me.Line5.X2 = 1.0625!
        Me.Line5.Y1 = 0.5625!
        Me.Line5.Y2 = 1.5!
        '
        'Line18
        '
        resources.ApplyResources(Me.Line18, "Line18")
        Me.Line18.LineWeight = 3.0!
        Me.Line18.Name = "Line18"
        Me.Line18.X1 = 0.0!
        Me.Line18.X2 = 0.0!
        Me.Line18.Y1 = 0.56!
        Me.Line18.Y2 = 2.13!
        '
        'Line19
        '
        resources.ApplyResources(Me.Line19, "Line19")
        Me.Line19.LineWeight = 3.0!
        Me.Line19.Name = "Line19"
        Me.Line19.X1 = 7.25!
        Me.Line19.X2 = 7.25!
        Me.Line19.Y1 = 0.5625!
        Me.Line19.Y2 = 2.13!
        '
        'Line20
        '
        resources.ApplyResources(Me.Line20, "Line20")
        Me.Line20.LineWeight = 3.0!
        Me.Line20.Name = "Line20"
        Me.Line20.X1 = 0!
        Me.Line20.X2 = 7.25!
        Me.Line20.Y1 = 0.5625!
        Me.Line20.Y2 = 0.5625!
        '
        'Line21
        '
        resources.ApplyResources(Me.Line21, "Line21")
        Me.Line21.LineWeight = 3.0!
        Me.Line21.Name = "Line21"
        Me.Line21.X1 = 0!
        Me.Line21.X2 = 7.25!
        Me.Line21.Y1 = 2.13!
        Me.Line21.Y2 = 2.13!
        '
        'Line23
        '
        resources.ApplyResources(Me.Line23, "Line23")
        Me.Line23.LineWeight = 1.0!
        Me.Line23.Name = "Line23"
        Me.Line23.X1 = 4.625!
        Me.Line23.X2 = 4.625!
        Me.Line23.Y1 = 1.5!
        Me.Line23.Y2 = 2.13!
        '
        'Line24
        '
        resources.ApplyResources(Me.Line24, "Line24")
        Me.Line24.LineWeight = 1.0!
        Me.Line24.Name = "Line24"
        Me.Line24.X1 = 3.5!
        Me.Line24.X2 = 3.5!
        Me.Line24.Y1 = 1.5!
        Me.Line24.Y2 = 2.125!
        '
        'Line25
        '
        resources.ApplyResources(Me.Line25, "Line25")
        Me.Line25.LineWeight = 1.0!
        Me.Line25.Name = "Line25"
        Me.Line25.X1 = 2.4375!
        Me.Line25.X2 = 2.4375!
        Me.Line25.Y1 = 1.5!
        Me.Line25.Y2 = 2.125!
        '
        'Line26
        '
        resources.ApplyResources(Me.Line26, "Line26")
        Me.Line26.LineWeight = 1.0!
        Me.Line26.Name = "Line26"
        Me.Line26.X1 = 1.375!
        Me.Line26.X2 = 1.375!
        Me.Line26.Y1 = 1.5!
        Me.Line26.Y2 = 2.125!
        '
        'Line27
        '
        resources.ApplyResources(Me.Line27, "Line27")
        Me.Line27.LineWeight = 1!
        Me.Line27.Name = "Line27"
        Me.Line27.X1 = 0!
        Me.Line27.X2 = 7.25!
        Me.Line27.Y1 = 1.75!
        Me.Line27.Y2 = 1.75!
        '
        'Line8
        '
        Me.Line8.AnchorBottom = True
        resources.ApplyResources(Me.Line8, "Line8")
        Me.Line8.LineWeight = 1!
        Me.Line8.Name = "Line8"
        Me.Line8.X1 = 0.375!
        Me.Line8.X2 = 0.375!
        Me.Line8.Y1 = 0.0!
        Me.Line8.Y2 = 2.3!
        '
        'Line9
        '
        resources.ApplyResources(Me.Line9, "Line9")
        Me.Line9.LineWeight = 1!
        Me.Line9.Name = "Line9"
        Me.Line9.X1 = 0.375!
        Me.Line9.X2 = 7.25!
        Me.Line9.Y1 = 0.46!
        Me.Line9.Y2 = 0.46!
        '
        'Line10
        '
        resources.ApplyResources(Me.Line10, "Line10")
        Me.Line10.LineWeight = 1!
        Me.Line10.Name = "Line10"
        Me.Line10.X1 = 0.375!
        Me.Line10.X2 = 7.25!
        Me.Line10.Y1 = 0.92!
        Me.Line10.Y2 = 0.92!
        '
        'Line11
        '
        resources.ApplyResources(Me.Line11, "Line11")
        Me.Line11.LineWeight = 1!
        Me.Line11.Name = "Line11"
        Me.Line11.X1 = 0.375!
        Me.Line11.X2 = 7.25!
        Me.Line11.Y1 = 1.375!
        Me.Line11.Y2 = 1.375!
        '
        'Line7
        '
        resources.ApplyResources(Me.Line7, "Line7")
        Me.Line7.LineWeight = 1!
        Me.Line7.Name = "Line7"
        Me.Line7.X1 = 0.375!
        Me.Line7.X2 = 7.25!
        Me.Line7.Y1 = 1.84!
        Me.Line7.Y2 = 1.84!
        '
        'Line12
        '
        Me.Line12.AnchorBottom = True
        resources.ApplyResources(Me.Line12, "Line12")
        Me.Line12.LineWeight = 1!
        Me.Line12.Name = "Line12"
        Me.Line12.X1 = 1.0625!
        Me.Line12.X2 = 1.0625!
        Me.Line12.Y1 = 0.0!
        Me.Line12.Y2 = 2.3!
        '
        'Line13
        '
        resources.ApplyResources(Me.Line13, "Line13")
        Me.Line13.LineWeight = 1!
        Me.Line13.Name = "Line13"
        Me.Line13.X1 = 5.0!
        Me.Line13.X2 = 5.0!
        Me.Line13.Y1 = 0.46!
        Me.Line13.Y2 = 0.92!
        '
        'Line14
        '
        resources.ApplyResources(Me.Line14, "Line14")
        Me.Line14.LineWeight = 1!
        Me.Line14.Name = "Line14"
        Me.Line14.X1 = 5.75!
        Me.Line14.X2 = 5.75!
        Me.Line14.Y1 = 0.46!
        Me.Line14.Y2 = 0.92!
        '
        'Line15
        '
        Me.Line15.AnchorBottom = True
        resources.ApplyResources(Me.Line15, "Line15")
        Me.Line15.LineWeight = 3.0!
        Me.Line15.Name = "Line15"
        Me.Line15.X1 = 0.0!
        Me.Line15.X2 = 0.0!
        Me.Line15.Y1 = 0.0!
        Me.Line15.Y2 = 2.3!
        '
        'Line16
        '
        Me.Line16.AnchorBottom = True
        resources.ApplyResources(Me.Line16, "Line16")
        Me.Line16.LineWeight = 3.0!
        Me.Line16.Name = "Line16"
        Me.Line16.X1 = 7.25!
        Me.Line16.X2 = 7.25!
        Me.Line16.Y1 = 0.0!
        Me.Line16.Y2 = 2.3!
        '
        'Line17
        '
        resources.ApplyResources(Me.Line17, "Line17")
        Me.Line17.LineWeight = 3.0!
        Me.Line17.Name = "Line17"
        Me.Line17.X1 = 0.0!
        Me.Line17.X2 = 7.25!
        Me.Line17.Y1 = 2.3!
        Me.Line17.Y2 = 2.3!
        '
        'Line22
        '
        resources.ApplyResources(Me.Line22, "Line22")
        Me.Line22.LineWeight = 3.0!
        Me.Line22.Name = "Line22"
        Me.Line22.X1 = 0.0!
        Me.Line22.X2 = 7.25!
        Me.Line22.Y1 = 0!
        Me.Line22.Y2 = 0!
        '
        'Shape4
        '
        resources.ApplyResources(Me.Shape4, "Shape4")
        Me.Shape4.Name = "Shape4"
        Me.Shape4.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(15.0!, Nothing, Nothing, Nothing, Nothing)
        Me.Shape4.Style = GrapeCity.ActiveReports.SectionReportModel.ShapeType.Ellipse
        '
        'Label2
        '
        Me.Label2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        Me.Label2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.Solid
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtPayType
        '
        resources.ApplyResources(Me.txtPayType, "txtPayType")
        Me.txtPayType.Name = "txtPayType"
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label2, Me.lblPrice, Me.lblHeader1, Me.lblHeader2, Me.lblTotal, Me.lblSales, Me.lblAdvance, Me.lblTallway, Me.lblTax, Me.lblDiscount, Me.Line6, Me.Shape2, Me.Shape3, Me.Label5, Me.Label6, Me.Label4, Me.Label3, Me.txtTitle, Me.txtDriverName, Me.Label1, Me.Label10, Me.Label11, Me.ReportInfo1, Me.txtOrderCode, Me.txtRouteName, Me.txtSales, Me.txtTallway, Me.txtPatternName, Me.txtTax, Me.Line1, Me.txtAdvance, Me.Line2, Me.txtDiscount, Me.txtTotal, Me.Line3, Me.Line4, Me.Line5, Me.Line18, Me.Line19, Me.Line20, Me.Line21, Me.Line23, Me.Line24, Me.Line25, Me.Line26, Me.Line27, Me.txtPayType})
        Me.PageHeader.Height = 2.375!
        Me.PageHeader.Name = "PageHeader"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblDetail, Me.lblDetailTel, Me.Line8, Me.Line9, Me.Line10, Me.Line11, Me.txtCustomerType, Me.Label14, Me.Label15, Me.Label16, Me.Label17, Me.textCustomerName, Me.txtPerson, Me.txtTel, Me.txtAddress, Me.txtNote, Me.Line7, Me.Label19, Me.Line12, Me.Line13, Me.Line14, Me.Line15, Me.Line16, Me.Line17, Me.Line22, Me.txtYotei})
        Me.Detail.Height = 2.3!
        Me.Detail.Name = "Detail"
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Shape4, Me.txtOrderNote, Me.Label9, Me.txtClientName, Me.txtClientAddress, Me.txtClientTel})
        Me.PageFooter.Height = 1.614583!
        Me.PageFooter.Name = "PageFooter"
        '
        'DelivererReport
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.3!
        Me.PageSettings.Margins.Left = 0.5!
        Me.PageSettings.Margins.Right = 0.5!
        Me.PageSettings.Margins.Top = 0.35!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = GrapeCity.ActiveReports.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 7.250!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; font-size: 10pt; c" &
            "olor: Black; font-family: MS UI Gothic; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ddo-char-set: 128", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; ddo-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDriverName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHeader2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHeader1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrderNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustomerType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDetailTel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportInfo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrderCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRouteName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTallway, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPatternName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.textCustomerName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPerson, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtClientName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtClientAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtClientTel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTallway, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAdvance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdvance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYotei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPayType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
    Private WithEvents txtTitle As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtDriverName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblHeader2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblHeader1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label9 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line6 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Shape2 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents Shape3 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents txtCustomerType As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblDetail As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label10 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label11 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSales As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblDetailTel As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label14 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label15 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label16 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label17 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents ReportInfo1 As GrapeCity.ActiveReports.SectionReportModel.ReportInfo
    Private WithEvents txtOrderCode As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtRouteName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtSales As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtTallway As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtPatternName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Line8 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line9 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line10 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line11 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Shape4 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents txtOrderNote As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents textCustomerName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtPerson As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtTel As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtNote As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtClientAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtClientTel As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtClientName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtTax As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtAdvance As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtDiscount As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblTotal As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtTotal As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Line7 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Label19 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Line12 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line13 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line14 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line15 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line16 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line17 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line18 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line19 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line20 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line21 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents lblTax As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblTallway As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblAdvance As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblDiscount As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Line3 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line4 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line5 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line22 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line23 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents lblPrice As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Line24 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line25 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line26 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line27 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents txtYotei As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtPayType As GrapeCity.ActiveReports.SectionReportModel.TextBox
End Class
