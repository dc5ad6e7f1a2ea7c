Partial Class ChargeControl
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Label42 As System.Windows.Forms.Label
        Dim Label43 As System.Windows.Forms.Label
        Dim Label51 As System.Windows.Forms.Label
        Dim Label50 As System.Windows.Forms.Label
        Dim Label49 As System.Windows.Forms.Label
        Dim Label48 As System.Windows.Forms.Label
        Dim Label47 As System.Windows.Forms.Label
        Dim Label46 As System.Windows.Forms.Label
        Dim Label45 As System.Windows.Forms.Label
        Dim Label44 As System.Windows.Forms.Label
        Dim Label39 As System.Windows.Forms.Label
        Dim Label36 As System.Windows.Forms.Label
        Dim Label35 As System.Windows.Forms.Label
        Dim Label34 As System.Windows.Forms.Label
        Dim Label37 As System.Windows.Forms.Label
        Dim Label32 As System.Windows.Forms.Label
        Dim Label31 As System.Windows.Forms.Label
        Dim Label30 As System.Windows.Forms.Label
        Dim Label29 As System.Windows.Forms.Label
        Dim lblTitle As System.Windows.Forms.Label
        Dim Label12 As System.Windows.Forms.Label
        Dim Label1 As System.Windows.Forms.Label
        Dim Label11 As System.Windows.Forms.Label
        Dim Label2 As System.Windows.Forms.Label
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange1 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField2 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField2 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange2 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField3 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField3 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange3 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField4 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField4 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange4 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField5 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField5 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange5 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField6 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField6 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange6 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField7 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField7 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange7 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField8 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField8 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange8 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField9 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField9 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange9 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField10 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField10 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange10 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField11 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField11 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange11 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField12 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField12 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField13 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField13 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange12 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField14 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField14 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange13 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField15 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField15 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberDecimalSeparatorDisplayField1 As GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField
        Dim NumberDecimalPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField
        Dim InvalidRange14 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField16 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField16 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange15 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField17 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField17 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberDecimalSeparatorDisplayField2 As GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField
        Dim NumberDecimalPartDisplayField2 As GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField
        Dim InvalidRange16 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField18 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField18 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange17 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField19 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField19 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange18 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField20 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField20 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange19 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField21 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField21 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange20 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField22 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField22 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange21 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField23 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField23 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange22 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField24 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField24 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange23 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField25 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField25 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange24 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField26 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField26 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange25 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField27 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField27 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField28 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField28 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange26 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField29 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField29 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange27 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField30 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField30 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange28 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField31 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField31 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange29 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField32 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField32 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange30 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField33 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField33 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim InvalidRange31 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Dim NumberSignDisplayField34 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField34 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberDecimalSeparatorDisplayField3 As GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField
        Dim NumberDecimalPartDisplayField3 As GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField
        Dim InvalidRange32 As GrapeCity.Win.Editors.GcNumberValidator.InvalidRange = New GrapeCity.Win.Editors.GcNumberValidator.InvalidRange
        Me.lblAdvanceOther = New System.Windows.Forms.Label
        Me.lblYenOther = New System.Windows.Forms.Label
        Me.lblOther = New System.Windows.Forms.Label
        Me.lblYenCustmerDiscount = New System.Windows.Forms.Label
        Me.lblYenStopat = New System.Windows.Forms.Label
        Me.lblUnitStopat = New System.Windows.Forms.Label
        Me.lblStopAt = New System.Windows.Forms.Label
        Me.lblYenExtra = New System.Windows.Forms.Label
        Me.lblUnitExtra = New System.Windows.Forms.Label
        Me.lblExtra1 = New System.Windows.Forms.Label
        Me.lblYenWait = New System.Windows.Forms.Label
        Me.lblUnitWait = New System.Windows.Forms.Label
        Me.lblWait = New System.Windows.Forms.Label
        Me.lblYenAgent = New System.Windows.Forms.Label
        Me.lblUnitAgent = New System.Windows.Forms.Label
        Me.lblAgent = New System.Windows.Forms.Label
        Me.lblHand = New System.Windows.Forms.Label
        Me.lblUnitHand = New System.Windows.Forms.Label
        Me.lblYenHand = New System.Windows.Forms.Label
        Me.lblYenStorage = New System.Windows.Forms.Label
        Me.lblUnitStorage = New System.Windows.Forms.Label
        Me.lblStorage = New System.Windows.Forms.Label
        Me.lblAssist = New System.Windows.Forms.Label
        Me.lblUnitAssist = New System.Windows.Forms.Label
        Me.lblYenAssist = New System.Windows.Forms.Label
        Me.lblYenBasic = New System.Windows.Forms.Label
        Me.lblBasic = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.lblUnitBasic = New System.Windows.Forms.Label
        Me.pnlBase = New System.Windows.Forms.Panel
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel
        Me.lblSalesTollway = New System.Windows.Forms.Label
        Me.numPriceSalesTollway = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.Label6 = New System.Windows.Forms.Label
        Me.tblLeft = New System.Windows.Forms.TableLayoutPanel
        Me.tblRight = New System.Windows.Forms.TableLayoutPanel
        Me.tblTemp = New System.Windows.Forms.TableLayoutPanel
        Me.numPriceSend = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceLocal = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceTollway = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceTransport = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.tblOther = New System.Windows.Forms.TableLayoutPanel
        Me.btnOption = New Belmeren.Tools.Controls2.ExButton(Me.components)
        Me.tblTotal = New System.Windows.Forms.TableLayoutPanel
        Me.tblTotalTitle = New System.Windows.Forms.TableLayoutPanel
        Me.numPriceSales = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceTax = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numAdvanceTemp = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceTotal = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceDiscount = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceAdvanceOther = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.numPriceAdvanceSupplement = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.buttonTollway = New System.Windows.Forms.Button
        Me.numStopAt = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceStopAt = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numExtra = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceExtra = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numWait = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceWait = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numAgent = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceAgent = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numHand = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceHand = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numStorage = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceStorage = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numAssist = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceAssist = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceOption = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.lblYenOption = New System.Windows.Forms.Label
        Me.numPriceOther = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceCustomerDiscount = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.lblOption = New System.Windows.Forms.Label
        Me.tblBasic = New System.Windows.Forms.TableLayoutPanel
        Me.numPriceBase = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numBase = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.tblRegular = New System.Windows.Forms.TableLayoutPanel
        Me.numPriceRegularOnce = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.pnlHeader = New System.Windows.Forms.Panel
        Me.cboPattern = New Belmeren.dss.Business.ColorBoxComboBox(Me.components)
        Me.lblExtra2 = New System.Windows.Forms.Label
        Me.lblYenOutside = New System.Windows.Forms.Label
        Me.numPriceOutside = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numOutside = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.lblUnitOutside = New System.Windows.Forms.Label
        Me.lblCustomerDiscount = New System.Windows.Forms.Label
        Me.btnTax = New System.Windows.Forms.Button
        Me.GcNumberValidator1 = New GrapeCity.Win.Editors.GcNumberValidator
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Label42 = New System.Windows.Forms.Label
        Label43 = New System.Windows.Forms.Label
        Label51 = New System.Windows.Forms.Label
        Label50 = New System.Windows.Forms.Label
        Label49 = New System.Windows.Forms.Label
        Label48 = New System.Windows.Forms.Label
        Label47 = New System.Windows.Forms.Label
        Label46 = New System.Windows.Forms.Label
        Label45 = New System.Windows.Forms.Label
        Label44 = New System.Windows.Forms.Label
        Label39 = New System.Windows.Forms.Label
        Label36 = New System.Windows.Forms.Label
        Label35 = New System.Windows.Forms.Label
        Label34 = New System.Windows.Forms.Label
        Label37 = New System.Windows.Forms.Label
        Label32 = New System.Windows.Forms.Label
        Label31 = New System.Windows.Forms.Label
        Label30 = New System.Windows.Forms.Label
        Label29 = New System.Windows.Forms.Label
        lblTitle = New System.Windows.Forms.Label
        Label12 = New System.Windows.Forms.Label
        Label1 = New System.Windows.Forms.Label
        Label11 = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        Me.pnlBase.SuspendLayout()
        Me.tblBase.SuspendLayout()
        CType(Me.numPriceSalesTollway, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblLeft.SuspendLayout()
        Me.tblRight.SuspendLayout()
        Me.tblTemp.SuspendLayout()
        CType(Me.numPriceSend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceTollway, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceTransport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblOther.SuspendLayout()
        Me.tblTotal.SuspendLayout()
        Me.tblTotalTitle.SuspendLayout()
        CType(Me.numPriceSales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAdvanceTemp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceAdvanceOther, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceAdvanceSupplement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numStopAt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceStopAt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWait, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceWait, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAgent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceAgent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numHand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceHand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numStorage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceStorage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAssist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceAssist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceOption, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceOther, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceCustomerDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblBasic.SuspendLayout()
        CType(Me.numPriceBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblRegular.SuspendLayout()
        CType(Me.numPriceRegularOnce, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        CType(Me.numPriceOutside, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numOutside, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label42
        '
        Label42.AutoSize = True
        Label42.Dock = System.Windows.Forms.DockStyle.Fill
        Label42.Location = New System.Drawing.Point(33, 56)
        Label42.Margin = New System.Windows.Forms.Padding(0)
        Label42.Name = "Label42"
        Label42.Size = New System.Drawing.Size(36, 20)
        Label42.TabIndex = 6
        Label42.Text = "値引"
        Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label43
        '
        Label43.AutoSize = True
        Label43.Dock = System.Windows.Forms.DockStyle.Fill
        Label43.Location = New System.Drawing.Point(122, 56)
        Label43.Name = "Label43"
        Label43.Size = New System.Drawing.Size(19, 20)
        Label43.TabIndex = 8
        Label43.Text = "円"
        Label43.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label51
        '
        Label51.AutoSize = True
        Label51.Dock = System.Windows.Forms.DockStyle.Fill
        Label51.Location = New System.Drawing.Point(144, 80)
        Label51.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Label51.Name = "Label51"
        Label51.Size = New System.Drawing.Size(42, 20)
        Label51.TabIndex = 12
        Label51.Text = "合計"
        Label51.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label50
        '
        Label50.AutoSize = True
        Label50.Dock = System.Windows.Forms.DockStyle.Fill
        Label50.Location = New System.Drawing.Point(144, 56)
        Label50.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Label50.Name = "Label50"
        Label50.Size = New System.Drawing.Size(42, 20)
        Label50.TabIndex = 9
        Label50.Text = "立替"
        Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label49
        '
        Label49.AutoSize = True
        Label49.Dock = System.Windows.Forms.DockStyle.Fill
        Label49.Location = New System.Drawing.Point(144, 32)
        Label49.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Label49.Name = "Label49"
        Label49.Size = New System.Drawing.Size(42, 20)
        Label49.TabIndex = 3
        Label49.Text = "消費税"
        Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label48
        '
        Label48.AutoSize = True
        Label48.Dock = System.Windows.Forms.DockStyle.Fill
        Label48.Location = New System.Drawing.Point(144, 8)
        Label48.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Label48.Name = "Label48"
        Label48.Size = New System.Drawing.Size(42, 20)
        Label48.TabIndex = 0
        Label48.Text = "売上"
        Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label47
        '
        Label47.AutoSize = True
        Label47.Dock = System.Windows.Forms.DockStyle.Fill
        Label47.Location = New System.Drawing.Point(247, 80)
        Label47.Name = "Label47"
        Label47.Size = New System.Drawing.Size(24, 20)
        Label47.TabIndex = 14
        Label47.Text = "円"
        Label47.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label46
        '
        Label46.AutoSize = True
        Label46.Dock = System.Windows.Forms.DockStyle.Fill
        Label46.Location = New System.Drawing.Point(247, 56)
        Label46.Name = "Label46"
        Label46.Size = New System.Drawing.Size(24, 20)
        Label46.TabIndex = 11
        Label46.Text = "円"
        Label46.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label45
        '
        Label45.AutoSize = True
        Label45.Dock = System.Windows.Forms.DockStyle.Fill
        Label45.Location = New System.Drawing.Point(247, 32)
        Label45.Name = "Label45"
        Label45.Size = New System.Drawing.Size(24, 20)
        Label45.TabIndex = 5
        Label45.Text = "円"
        Label45.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label44
        '
        Label44.AutoSize = True
        Label44.Dock = System.Windows.Forms.DockStyle.Fill
        Label44.Location = New System.Drawing.Point(247, 8)
        Label44.Name = "Label44"
        Label44.Size = New System.Drawing.Size(24, 20)
        Label44.TabIndex = 2
        Label44.Text = "円"
        Label44.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label39
        '
        Label39.AutoSize = True
        Label39.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(235, Byte), Integer))
        Label39.Dock = System.Windows.Forms.DockStyle.Fill
        Label39.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label39.ForeColor = System.Drawing.Color.DarkBlue
        Label39.Location = New System.Drawing.Point(1, 1)
        Label39.Margin = New System.Windows.Forms.Padding(1, 0, 10, 0)
        Label39.Name = "Label39"
        Label39.Size = New System.Drawing.Size(164, 30)
        Label39.TabIndex = 0
        Label39.Text = "付加料金"
        Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label36
        '
        Label36.AutoSize = True
        Label36.Dock = System.Windows.Forms.DockStyle.Fill
        Label36.Location = New System.Drawing.Point(32, 56)
        Label36.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Label36.Name = "Label36"
        Label36.Size = New System.Drawing.Size(96, 20)
        Label36.TabIndex = 6
        Label36.Text = "高速料金"
        Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Label35.AutoSize = True
        Label35.Dock = System.Windows.Forms.DockStyle.Fill
        Label35.Location = New System.Drawing.Point(32, 32)
        Label35.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Label35.Name = "Label35"
        Label35.Size = New System.Drawing.Size(96, 20)
        Label35.TabIndex = 3
        Label35.Text = "現地発送料"
        Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Label34.AutoSize = True
        Label34.Dock = System.Windows.Forms.DockStyle.Fill
        Label34.Location = New System.Drawing.Point(32, 8)
        Label34.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Label34.Name = "Label34"
        Label34.Size = New System.Drawing.Size(96, 20)
        Label34.TabIndex = 0
        Label34.Text = "発送料金"
        Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label37
        '
        Label37.AutoSize = True
        Label37.Dock = System.Windows.Forms.DockStyle.Fill
        Label37.Location = New System.Drawing.Point(32, 80)
        Label37.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Label37.Name = "Label37"
        Label37.Size = New System.Drawing.Size(96, 20)
        Label37.TabIndex = 10
        Label37.Text = "交通宿泊費"
        Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Label32.AutoSize = True
        Label32.Location = New System.Drawing.Point(189, 8)
        Label32.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Label32.Name = "Label32"
        Label32.Size = New System.Drawing.Size(17, 12)
        Label32.TabIndex = 2
        Label32.Text = "円"
        Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Label31.AutoSize = True
        Label31.Dock = System.Windows.Forms.DockStyle.Fill
        Label31.Location = New System.Drawing.Point(189, 32)
        Label31.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Label31.Name = "Label31"
        Label31.Size = New System.Drawing.Size(25, 20)
        Label31.TabIndex = 5
        Label31.Text = "円"
        Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label30
        '
        Label30.AutoSize = True
        Label30.Dock = System.Windows.Forms.DockStyle.Fill
        Label30.Location = New System.Drawing.Point(189, 80)
        Label30.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Label30.Name = "Label30"
        Label30.Size = New System.Drawing.Size(25, 20)
        Label30.TabIndex = 12
        Label30.Text = "円"
        Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label29
        '
        Label29.AutoSize = True
        Label29.Dock = System.Windows.Forms.DockStyle.Fill
        Label29.Location = New System.Drawing.Point(189, 128)
        Label29.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Label29.Name = "Label29"
        Label29.Size = New System.Drawing.Size(25, 20)
        Label29.TabIndex = 18
        Label29.Text = "円"
        Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        lblTitle.AutoSize = True
        lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        lblTitle.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblTitle.Location = New System.Drawing.Point(1, 1)
        lblTitle.Margin = New System.Windows.Forms.Padding(1)
        lblTitle.Name = "lblTitle"
        lblTitle.Size = New System.Drawing.Size(24, 327)
        lblTitle.TabIndex = 0
        lblTitle.Text = "料金明細"
        lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Label12.AutoSize = True
        Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(235, Byte), Integer))
        Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Label12.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label12.ForeColor = System.Drawing.Color.DarkBlue
        Label12.Location = New System.Drawing.Point(1, 1)
        Label12.Margin = New System.Windows.Forms.Padding(1, 1, 10, 1)
        Label12.Name = "Label12"
        Label12.Size = New System.Drawing.Size(22, 139)
        Label12.TabIndex = 0
        Label12.Text = "合　　計"
        Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Label1.AutoSize = True
        Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label1.ForeColor = System.Drawing.Color.DarkBlue
        Label1.Image = My.Resources.Resources.order_bg004
        Label1.Location = New System.Drawing.Point(28, 2)
        Label1.Margin = New System.Windows.Forms.Padding(2)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(22, 325)
        Label1.TabIndex = 1
        Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Label11.AutoSize = True
        Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(235, Byte), Integer))
        Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Label11.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label11.ForeColor = System.Drawing.Color.DarkBlue
        Label11.Image = My.Resources.Resources.order_bg005
        Label11.Location = New System.Drawing.Point(1, 1)
        Label11.Margin = New System.Windows.Forms.Padding(1, 1, 10, 0)
        Label11.Name = "Label11"
        Label11.Size = New System.Drawing.Size(21, 155)
        Label11.TabIndex = 0
        Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Label2.Location = New System.Drawing.Point(189, 56)
        Label2.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(25, 20)
        Label2.TabIndex = 8
        Label2.Text = "円"
        Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdvanceOther
        '
        Me.lblAdvanceOther.AutoSize = True
        Me.lblAdvanceOther.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAdvanceOther.Location = New System.Drawing.Point(32, 128)
        Me.lblAdvanceOther.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblAdvanceOther.Name = "lblAdvanceOther"
        Me.lblAdvanceOther.Size = New System.Drawing.Size(96, 20)
        Me.lblAdvanceOther.TabIndex = 16
        Me.lblAdvanceOther.Text = "その他料金"
        Me.lblAdvanceOther.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblYenOther
        '
        Me.lblYenOther.AutoSize = True
        Me.lblYenOther.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYenOther.Location = New System.Drawing.Point(336, 274)
        Me.lblYenOther.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblYenOther.Name = "lblYenOther"
        Me.lblYenOther.Size = New System.Drawing.Size(32, 20)
        Me.lblYenOther.TabIndex = 42
        Me.lblYenOther.Text = "円"
        Me.lblYenOther.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOther
        '
        Me.lblOther.AutoSize = True
        Me.lblOther.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOther.Location = New System.Drawing.Point(187, 250)
        Me.lblOther.Name = "lblOther"
        Me.lblOther.Size = New System.Drawing.Size(86, 20)
        Me.lblOther.TabIndex = 40
        Me.lblOther.Text = "円　 その他料金"
        Me.lblOther.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblYenCustmerDiscount
        '
        Me.lblYenCustmerDiscount.AutoSize = True
        Me.lblYenCustmerDiscount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYenCustmerDiscount.ForeColor = System.Drawing.Color.Blue
        Me.lblYenCustmerDiscount.Location = New System.Drawing.Point(336, 298)
        Me.lblYenCustmerDiscount.Name = "lblYenCustmerDiscount"
        Me.lblYenCustmerDiscount.Size = New System.Drawing.Size(29, 20)
        Me.lblYenCustmerDiscount.TabIndex = 45
        Me.lblYenCustmerDiscount.Text = "円"
        Me.lblYenCustmerDiscount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblYenStopat
        '
        Me.lblYenStopat.AutoSize = True
        Me.lblYenStopat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYenStopat.Location = New System.Drawing.Point(336, 82)
        Me.lblYenStopat.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblYenStopat.Name = "lblYenStopat"
        Me.lblYenStopat.Size = New System.Drawing.Size(32, 20)
        Me.lblYenStopat.TabIndex = 5
        Me.lblYenStopat.Text = "円"
        Me.lblYenStopat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUnitStopat
        '
        Me.lblUnitStopat.AutoSize = True
        Me.lblUnitStopat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUnitStopat.Location = New System.Drawing.Point(187, 82)
        Me.lblUnitStopat.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblUnitStopat.Name = "lblUnitStopat"
        Me.lblUnitStopat.Size = New System.Drawing.Size(89, 20)
        Me.lblUnitStopat.TabIndex = 3
        Me.lblUnitStopat.Text = "件"
        Me.lblUnitStopat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStopAt
        '
        Me.lblStopAt.AutoSize = True
        Me.lblStopAt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStopAt.Location = New System.Drawing.Point(56, 82)
        Me.lblStopAt.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.lblStopAt.Name = "lblStopAt"
        Me.lblStopAt.Size = New System.Drawing.Size(78, 20)
        Me.lblStopAt.TabIndex = 1
        Me.lblStopAt.Text = "立寄料金"
        Me.lblStopAt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblYenExtra
        '
        Me.lblYenExtra.AutoSize = True
        Me.lblYenExtra.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYenExtra.Location = New System.Drawing.Point(336, 106)
        Me.lblYenExtra.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblYenExtra.Name = "lblYenExtra"
        Me.lblYenExtra.Size = New System.Drawing.Size(32, 20)
        Me.lblYenExtra.TabIndex = 10
        Me.lblYenExtra.Text = "円"
        Me.lblYenExtra.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUnitExtra
        '
        Me.lblUnitExtra.AutoSize = True
        Me.lblUnitExtra.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUnitExtra.Location = New System.Drawing.Point(187, 106)
        Me.lblUnitExtra.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblUnitExtra.Name = "lblUnitExtra"
        Me.lblUnitExtra.Size = New System.Drawing.Size(89, 20)
        Me.lblUnitExtra.TabIndex = 8
        Me.lblUnitExtra.Text = " %"
        Me.lblUnitExtra.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblExtra1
        '
        Me.lblExtra1.AutoSize = True
        Me.lblExtra1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblExtra1.Location = New System.Drawing.Point(56, 106)
        Me.lblExtra1.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.lblExtra1.Name = "lblExtra1"
        Me.lblExtra1.Size = New System.Drawing.Size(78, 20)
        Me.lblExtra1.TabIndex = 6
        Me.lblExtra1.Text = "割増料金"
        Me.lblExtra1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblYenWait
        '
        Me.lblYenWait.AutoSize = True
        Me.lblYenWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYenWait.Location = New System.Drawing.Point(336, 130)
        Me.lblYenWait.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblYenWait.Name = "lblYenWait"
        Me.lblYenWait.Size = New System.Drawing.Size(32, 20)
        Me.lblYenWait.TabIndex = 15
        Me.lblYenWait.Text = "円"
        Me.lblYenWait.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUnitWait
        '
        Me.lblUnitWait.AutoSize = True
        Me.lblUnitWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUnitWait.Location = New System.Drawing.Point(187, 130)
        Me.lblUnitWait.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblUnitWait.Name = "lblUnitWait"
        Me.lblUnitWait.Size = New System.Drawing.Size(89, 20)
        Me.lblUnitWait.TabIndex = 13
        Me.lblUnitWait.Text = "分"
        Me.lblUnitWait.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWait
        '
        Me.lblWait.AutoSize = True
        Me.lblWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWait.Location = New System.Drawing.Point(56, 130)
        Me.lblWait.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(78, 20)
        Me.lblWait.TabIndex = 11
        Me.lblWait.Text = "荷待料金"
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblYenAgent
        '
        Me.lblYenAgent.AutoSize = True
        Me.lblYenAgent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYenAgent.Location = New System.Drawing.Point(336, 154)
        Me.lblYenAgent.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblYenAgent.Name = "lblYenAgent"
        Me.lblYenAgent.Size = New System.Drawing.Size(32, 20)
        Me.lblYenAgent.TabIndex = 20
        Me.lblYenAgent.Text = "円"
        Me.lblYenAgent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUnitAgent
        '
        Me.lblUnitAgent.AutoSize = True
        Me.lblUnitAgent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUnitAgent.Location = New System.Drawing.Point(187, 154)
        Me.lblUnitAgent.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblUnitAgent.Name = "lblUnitAgent"
        Me.lblUnitAgent.Size = New System.Drawing.Size(89, 20)
        Me.lblUnitAgent.TabIndex = 18
        Me.lblUnitAgent.Text = "件"
        Me.lblUnitAgent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAgent
        '
        Me.lblAgent.AutoSize = True
        Me.lblAgent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAgent.Location = New System.Drawing.Point(56, 154)
        Me.lblAgent.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.lblAgent.Name = "lblAgent"
        Me.lblAgent.Size = New System.Drawing.Size(78, 20)
        Me.lblAgent.TabIndex = 16
        Me.lblAgent.Text = "代行手数料"
        Me.lblAgent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHand
        '
        Me.lblHand.AutoSize = True
        Me.lblHand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHand.Location = New System.Drawing.Point(56, 178)
        Me.lblHand.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.lblHand.Name = "lblHand"
        Me.lblHand.Size = New System.Drawing.Size(78, 20)
        Me.lblHand.TabIndex = 21
        Me.lblHand.Text = "荷扱料金"
        Me.lblHand.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUnitHand
        '
        Me.lblUnitHand.AutoSize = True
        Me.lblUnitHand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUnitHand.Location = New System.Drawing.Point(187, 178)
        Me.lblUnitHand.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblUnitHand.Name = "lblUnitHand"
        Me.lblUnitHand.Size = New System.Drawing.Size(89, 20)
        Me.lblUnitHand.TabIndex = 23
        Me.lblUnitHand.Text = "件"
        Me.lblUnitHand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblYenHand
        '
        Me.lblYenHand.AutoSize = True
        Me.lblYenHand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYenHand.Location = New System.Drawing.Point(336, 178)
        Me.lblYenHand.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblYenHand.Name = "lblYenHand"
        Me.lblYenHand.Size = New System.Drawing.Size(32, 20)
        Me.lblYenHand.TabIndex = 25
        Me.lblYenHand.Text = "円"
        Me.lblYenHand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblYenStorage
        '
        Me.lblYenStorage.AutoSize = True
        Me.lblYenStorage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYenStorage.Location = New System.Drawing.Point(336, 202)
        Me.lblYenStorage.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblYenStorage.Name = "lblYenStorage"
        Me.lblYenStorage.Size = New System.Drawing.Size(32, 20)
        Me.lblYenStorage.TabIndex = 31
        Me.lblYenStorage.Text = "円"
        Me.lblYenStorage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUnitStorage
        '
        Me.lblUnitStorage.AutoSize = True
        Me.lblUnitStorage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUnitStorage.Location = New System.Drawing.Point(187, 202)
        Me.lblUnitStorage.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblUnitStorage.Name = "lblUnitStorage"
        Me.lblUnitStorage.Size = New System.Drawing.Size(89, 20)
        Me.lblUnitStorage.TabIndex = 29
        Me.lblUnitStorage.Text = "日"
        Me.lblUnitStorage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStorage
        '
        Me.lblStorage.AutoSize = True
        Me.lblStorage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStorage.Location = New System.Drawing.Point(56, 202)
        Me.lblStorage.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.lblStorage.Name = "lblStorage"
        Me.lblStorage.Size = New System.Drawing.Size(78, 20)
        Me.lblStorage.TabIndex = 27
        Me.lblStorage.Text = "宵積料金"
        Me.lblStorage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAssist
        '
        Me.lblAssist.AutoSize = True
        Me.lblAssist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAssist.Location = New System.Drawing.Point(56, 226)
        Me.lblAssist.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.lblAssist.Name = "lblAssist"
        Me.lblAssist.Size = New System.Drawing.Size(78, 20)
        Me.lblAssist.TabIndex = 32
        Me.lblAssist.Text = "助手料金"
        Me.lblAssist.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUnitAssist
        '
        Me.lblUnitAssist.AutoSize = True
        Me.lblUnitAssist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUnitAssist.Location = New System.Drawing.Point(187, 226)
        Me.lblUnitAssist.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblUnitAssist.Name = "lblUnitAssist"
        Me.lblUnitAssist.Size = New System.Drawing.Size(89, 20)
        Me.lblUnitAssist.TabIndex = 34
        Me.lblUnitAssist.Text = "人"
        Me.lblUnitAssist.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblYenAssist
        '
        Me.lblYenAssist.AutoSize = True
        Me.lblYenAssist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYenAssist.Location = New System.Drawing.Point(336, 226)
        Me.lblYenAssist.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblYenAssist.Name = "lblYenAssist"
        Me.lblYenAssist.Size = New System.Drawing.Size(32, 20)
        Me.lblYenAssist.TabIndex = 36
        Me.lblYenAssist.Text = "円"
        Me.lblYenAssist.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblYenBasic
        '
        Me.lblYenBasic.AutoSize = True
        Me.lblYenBasic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYenBasic.Location = New System.Drawing.Point(279, 0)
        Me.lblYenBasic.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblYenBasic.Name = "lblYenBasic"
        Me.lblYenBasic.Size = New System.Drawing.Size(33, 20)
        Me.lblYenBasic.TabIndex = 4
        Me.lblYenBasic.Text = "円"
        Me.lblYenBasic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBasic
        '
        Me.lblBasic.AutoSize = True
        Me.lblBasic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBasic.Location = New System.Drawing.Point(0, 0)
        Me.lblBasic.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.lblBasic.Name = "lblBasic"
        Me.lblBasic.Size = New System.Drawing.Size(78, 20)
        Me.lblBasic.TabIndex = 0
        Me.lblBasic.Text = "基本料金"
        Me.lblBasic.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label57.Location = New System.Drawing.Point(279, 0)
        Me.Label57.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(33, 17)
        Me.Label57.TabIndex = 49
        Me.Label57.Text = "円"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUnitBasic
        '
        Me.lblUnitBasic.AutoSize = True
        Me.lblUnitBasic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUnitBasic.Location = New System.Drawing.Point(131, 0)
        Me.lblUnitBasic.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblUnitBasic.Name = "lblUnitBasic"
        Me.lblUnitBasic.Size = New System.Drawing.Size(89, 20)
        Me.lblUnitBasic.TabIndex = 2
        Me.lblUnitBasic.Text = "km"
        Me.lblUnitBasic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlBase
        '
        Me.pnlBase.Controls.Add(Me.tblBase)
        Me.pnlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(640, 387)
        Me.pnlBase.TabIndex = 1
        '
        'tblBase
        '
        Me.tblBase.BackColor = System.Drawing.Color.Transparent
        Me.tblBase.ColumnCount = 10
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 53.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 268.0!))
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.Controls.Add(Me.lblSalesTollway, 3, 21)
        Me.tblBase.Controls.Add(Me.numPriceSalesTollway, 6, 21)
        Me.tblBase.Controls.Add(Me.Label6, 0, 29)
        Me.tblBase.Controls.Add(Me.tblLeft, 1, 2)
        Me.tblBase.Controls.Add(Me.tblRight, 8, 2)
        Me.tblBase.Controls.Add(Me.lblStopAt, 2, 5)
        Me.tblBase.Controls.Add(Me.numStopAt, 3, 5)
        Me.tblBase.Controls.Add(Me.lblUnitStopat, 4, 5)
        Me.tblBase.Controls.Add(Me.numPriceStopAt, 6, 5)
        Me.tblBase.Controls.Add(Me.lblYenStopat, 7, 5)
        Me.tblBase.Controls.Add(Me.lblExtra1, 2, 7)
        Me.tblBase.Controls.Add(Me.lblUnitExtra, 4, 7)
        Me.tblBase.Controls.Add(Me.numExtra, 3, 7)
        Me.tblBase.Controls.Add(Me.numPriceExtra, 6, 7)
        Me.tblBase.Controls.Add(Me.lblYenExtra, 7, 7)
        Me.tblBase.Controls.Add(Me.lblWait, 2, 9)
        Me.tblBase.Controls.Add(Me.numWait, 3, 9)
        Me.tblBase.Controls.Add(Me.lblUnitWait, 4, 9)
        Me.tblBase.Controls.Add(Me.numPriceWait, 6, 9)
        Me.tblBase.Controls.Add(Me.lblYenWait, 7, 9)
        Me.tblBase.Controls.Add(Me.lblAgent, 2, 11)
        Me.tblBase.Controls.Add(Me.lblUnitAgent, 4, 11)
        Me.tblBase.Controls.Add(Me.numAgent, 3, 11)
        Me.tblBase.Controls.Add(Me.numPriceAgent, 6, 11)
        Me.tblBase.Controls.Add(Me.lblYenAgent, 7, 11)
        Me.tblBase.Controls.Add(Me.lblHand, 2, 13)
        Me.tblBase.Controls.Add(Me.numHand, 3, 13)
        Me.tblBase.Controls.Add(Me.lblUnitHand, 4, 13)
        Me.tblBase.Controls.Add(Me.numPriceHand, 6, 13)
        Me.tblBase.Controls.Add(Me.lblYenHand, 7, 13)
        Me.tblBase.Controls.Add(Me.lblStorage, 2, 15)
        Me.tblBase.Controls.Add(Me.numStorage, 3, 15)
        Me.tblBase.Controls.Add(Me.lblUnitStorage, 4, 15)
        Me.tblBase.Controls.Add(Me.numPriceStorage, 6, 15)
        Me.tblBase.Controls.Add(Me.lblYenStorage, 7, 15)
        Me.tblBase.Controls.Add(Me.lblAssist, 2, 17)
        Me.tblBase.Controls.Add(Me.numAssist, 3, 17)
        Me.tblBase.Controls.Add(Me.lblUnitAssist, 4, 17)
        Me.tblBase.Controls.Add(Me.numPriceAssist, 6, 17)
        Me.tblBase.Controls.Add(Me.lblYenAssist, 7, 17)
        Me.tblBase.Controls.Add(Me.numPriceOption, 3, 19)
        Me.tblBase.Controls.Add(Me.lblYenOption, 7, 19)
        Me.tblBase.Controls.Add(Me.numPriceOther, 6, 19)
        Me.tblBase.Controls.Add(Me.lblYenOther, 7, 21)
        Me.tblBase.Controls.Add(Me.numPriceCustomerDiscount, 6, 23)
        Me.tblBase.Controls.Add(Me.lblYenCustmerDiscount, 7, 23)
        Me.tblBase.Controls.Add(Me.lblOption, 2, 19)
        Me.tblBase.Controls.Add(Me.lblOther, 4, 19)
        Me.tblBase.Controls.Add(Me.tblBasic, 2, 3)
        Me.tblBase.Controls.Add(Me.tblRegular, 2, 28)
        Me.tblBase.Controls.Add(Me.pnlHeader, 1, 0)
        Me.tblBase.Controls.Add(Me.lblExtra2, 2, 25)
        Me.tblBase.Controls.Add(Me.lblYenOutside, 7, 25)
        Me.tblBase.Controls.Add(Me.numPriceOutside, 6, 25)
        Me.tblBase.Controls.Add(Me.numOutside, 3, 25)
        Me.tblBase.Controls.Add(Me.lblUnitOutside, 4, 25)
        Me.tblBase.Controls.Add(Me.lblCustomerDiscount, 2, 23)
        Me.tblBase.Controls.Add(Me.btnTax, 2, 21)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 30
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBase.Size = New System.Drawing.Size(640, 387)
        Me.tblBase.TabIndex = 0
        '
        'lblSalesTollway
        '
        Me.lblSalesTollway.AutoSize = True
        Me.tblBase.SetColumnSpan(Me.lblSalesTollway, 2)
        Me.lblSalesTollway.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSalesTollway.Location = New System.Drawing.Point(139, 274)
        Me.lblSalesTollway.Name = "lblSalesTollway"
        Me.lblSalesTollway.Size = New System.Drawing.Size(134, 20)
        Me.lblSalesTollway.TabIndex = 75
        Me.lblSalesTollway.Text = "高速料金 (売上・税抜)"
        Me.lblSalesTollway.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numPriceSalesTollway
        '
        Me.numPriceSalesTollway.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField1.MinDigits = 0
        Me.numPriceSalesTollway.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.numPriceSalesTollway.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceSalesTollway.DropDown.AllowDrop = False
        Me.numPriceSalesTollway.ErrorString = Nothing
        Me.numPriceSalesTollway.FieldName = Nothing
        Me.numPriceSalesTollway.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceSalesTollway.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceSalesTollway.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceSalesTollway.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceSalesTollway.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceSalesTollway.HighlightText = True
        Me.numPriceSalesTollway.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceSalesTollway.Location = New System.Drawing.Point(280, 274)
        Me.numPriceSalesTollway.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceSalesTollway.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceSalesTollway.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceSalesTollway.Name = "numPriceSalesTollway"
        Me.numPriceSalesTollway.PopUpCalculator.AllowPopUp = False
        Me.numPriceSalesTollway.Size = New System.Drawing.Size(53, 20)
        Me.numPriceSalesTollway.Spin.AllowSpin = False
        Me.numPriceSalesTollway.TabIndex = 74
        InvalidRange1.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange1.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceSalesTollway).AddRange(New Object() {InvalidRange1})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(3, 383)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(1, 4)
        Me.Label6.TabIndex = 71
        Me.Label6.Text = " %"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tblLeft
        '
        Me.tblLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.tblLeft.ColumnCount = 2
        Me.tblLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblLeft.Controls.Add(lblTitle, 0, 0)
        Me.tblLeft.Controls.Add(Label1, 1, 0)
        Me.tblLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblLeft.Location = New System.Drawing.Point(4, 54)
        Me.tblLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.tblLeft.Name = "tblLeft"
        Me.tblLeft.RowCount = 1
        Me.tblBase.SetRowSpan(Me.tblLeft, 27)
        Me.tblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblLeft.Size = New System.Drawing.Size(52, 329)
        Me.tblLeft.TabIndex = 0
        '
        'tblRight
        '
        Me.tblRight.BackColor = System.Drawing.Color.Transparent
        Me.tblRight.ColumnCount = 5
        Me.tblRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tblRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.tblRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tblRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.tblRight.Controls.Add(Label30, 3, 7)
        Me.tblRight.Controls.Add(Label31, 3, 3)
        Me.tblRight.Controls.Add(Label32, 3, 1)
        Me.tblRight.Controls.Add(Label37, 1, 7)
        Me.tblRight.Controls.Add(Label34, 1, 1)
        Me.tblRight.Controls.Add(Label35, 1, 3)
        Me.tblRight.Controls.Add(Label36, 1, 5)
        Me.tblRight.Controls.Add(Me.tblTemp, 0, 0)
        Me.tblRight.Controls.Add(Me.numPriceSend, 2, 1)
        Me.tblRight.Controls.Add(Me.numPriceLocal, 2, 3)
        Me.tblRight.Controls.Add(Me.numPriceTollway, 2, 5)
        Me.tblRight.Controls.Add(Me.numPriceTransport, 2, 7)
        Me.tblRight.Controls.Add(Me.tblOther, 0, 13)
        Me.tblRight.Controls.Add(Me.tblTotal, 0, 16)
        Me.tblRight.Controls.Add(Me.lblAdvanceOther, 1, 11)
        Me.tblRight.Controls.Add(Me.numPriceAdvanceOther, 2, 11)
        Me.tblRight.Controls.Add(Label29, 3, 11)
        Me.tblRight.Controls.Add(Me.Label4, 1, 9)
        Me.tblRight.Controls.Add(Me.Label22, 3, 9)
        Me.tblRight.Controls.Add(Me.numPriceAdvanceSupplement, 2, 9)
        Me.tblRight.Controls.Add(Me.buttonTollway, 4, 5)
        Me.tblRight.Controls.Add(Label2, 3, 5)
        Me.tblRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRight.Location = New System.Drawing.Point(368, 54)
        Me.tblRight.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRight.Name = "tblRight"
        Me.tblRight.RowCount = 18
        Me.tblBase.SetRowSpan(Me.tblRight, 27)
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.tblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRight.Size = New System.Drawing.Size(268, 329)
        Me.tblRight.TabIndex = 63
        '
        'tblTemp
        '
        Me.tblTemp.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tblTemp.ColumnCount = 1
        Me.tblTemp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblTemp.Controls.Add(Label11, 0, 0)
        Me.tblTemp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblTemp.Location = New System.Drawing.Point(0, 0)
        Me.tblTemp.Margin = New System.Windows.Forms.Padding(0)
        Me.tblTemp.Name = "tblTemp"
        Me.tblTemp.RowCount = 1
        Me.tblRight.SetRowSpan(Me.tblTemp, 13)
        Me.tblTemp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblTemp.Size = New System.Drawing.Size(32, 156)
        Me.tblTemp.TabIndex = 63
        '
        'numPriceSend
        '
        Me.numPriceSend.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField2.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField2.MinDigits = 0
        Me.numPriceSend.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField2, NumberIntegerPartDisplayField2})
        Me.numPriceSend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceSend.ErrorString = Nothing
        Me.numPriceSend.FieldName = Nothing
        Me.numPriceSend.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceSend.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceSend.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceSend.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceSend.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceSend.HighlightText = True
        Me.numPriceSend.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceSend.Location = New System.Drawing.Point(131, 8)
        Me.numPriceSend.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceSend.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceSend.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceSend.Name = "numPriceSend"
        Me.numPriceSend.PopUpCalculator.AllowPopUp = False
        Me.numPriceSend.Size = New System.Drawing.Size(55, 20)
        Me.numPriceSend.TabIndex = 1
        InvalidRange2.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange2.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceSend).AddRange(New Object() {InvalidRange2})
        '
        'numPriceLocal
        '
        Me.numPriceLocal.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField3.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField3.MinDigits = 0
        Me.numPriceLocal.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField3, NumberIntegerPartDisplayField3})
        Me.numPriceLocal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceLocal.ErrorString = Nothing
        Me.numPriceLocal.FieldName = Nothing
        Me.numPriceLocal.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceLocal.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceLocal.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceLocal.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceLocal.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceLocal.HighlightText = True
        Me.numPriceLocal.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceLocal.Location = New System.Drawing.Point(131, 32)
        Me.numPriceLocal.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceLocal.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceLocal.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceLocal.Name = "numPriceLocal"
        Me.numPriceLocal.PopUpCalculator.AllowPopUp = False
        Me.numPriceLocal.Size = New System.Drawing.Size(55, 20)
        Me.numPriceLocal.TabIndex = 4
        InvalidRange3.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange3.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceLocal).AddRange(New Object() {InvalidRange3})
        '
        'numPriceTollway
        '
        Me.numPriceTollway.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField4.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField4.MinDigits = 0
        Me.numPriceTollway.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField4, NumberIntegerPartDisplayField4})
        Me.numPriceTollway.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceTollway.ErrorString = Nothing
        Me.numPriceTollway.FieldName = Nothing
        Me.numPriceTollway.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceTollway.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceTollway.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceTollway.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceTollway.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceTollway.HighlightText = True
        Me.numPriceTollway.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceTollway.Location = New System.Drawing.Point(131, 56)
        Me.numPriceTollway.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceTollway.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceTollway.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceTollway.Name = "numPriceTollway"
        Me.numPriceTollway.PopUpCalculator.AllowPopUp = False
        Me.numPriceTollway.Size = New System.Drawing.Size(55, 20)
        Me.numPriceTollway.TabIndex = 7
        InvalidRange4.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange4.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceTollway).AddRange(New Object() {InvalidRange4})
        '
        'numPriceTransport
        '
        Me.numPriceTransport.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField5.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField5.MinDigits = 0
        Me.numPriceTransport.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField5, NumberIntegerPartDisplayField5})
        Me.numPriceTransport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceTransport.ErrorString = Nothing
        Me.numPriceTransport.FieldName = Nothing
        Me.numPriceTransport.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceTransport.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceTransport.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceTransport.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceTransport.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceTransport.HighlightText = True
        Me.numPriceTransport.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceTransport.Location = New System.Drawing.Point(131, 80)
        Me.numPriceTransport.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceTransport.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceTransport.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceTransport.Name = "numPriceTransport"
        Me.numPriceTransport.PopUpCalculator.AllowPopUp = False
        Me.numPriceTransport.Size = New System.Drawing.Size(55, 20)
        Me.numPriceTransport.TabIndex = 11
        InvalidRange5.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange5.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceTransport).AddRange(New Object() {InvalidRange5})
        '
        'tblOther
        '
        Me.tblOther.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tblOther.ColumnCount = 2
        Me.tblRight.SetColumnSpan(Me.tblOther, 5)
        Me.tblOther.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblOther.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tblOther.Controls.Add(Label39, 0, 1)
        Me.tblOther.Controls.Add(Me.btnOption, 1, 1)
        Me.tblOther.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblOther.Location = New System.Drawing.Point(0, 156)
        Me.tblOther.Margin = New System.Windows.Forms.Padding(0)
        Me.tblOther.Name = "tblOther"
        Me.tblOther.RowCount = 3
        Me.tblRight.SetRowSpan(Me.tblOther, 3)
        Me.tblOther.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.tblOther.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblOther.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.tblOther.Size = New System.Drawing.Size(268, 32)
        Me.tblOther.TabIndex = 64
        '
        'btnOption
        '
        Me.btnOption.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOption.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOption.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOption.Location = New System.Drawing.Point(175, 1)
        Me.btnOption.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOption.Name = "btnOption"
        Me.btnOption.Size = New System.Drawing.Size(93, 30)
        Me.btnOption.TabIndex = 1
        Me.btnOption.Text = "付加料金表示"
        Me.ToolTip1.SetToolTip(Me.btnOption, "オプション料金を設定します。")
        Me.btnOption.UseVisualStyleBackColor = False
        '
        'tblTotal
        '
        Me.tblTotal.ColumnCount = 8
        Me.tblRight.SetColumnSpan(Me.tblTotal, 6)
        Me.tblTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.tblTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.tblTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tblTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tblTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tblTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.tblTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblTotal.Controls.Add(Me.tblTotalTitle, 0, 0)
        Me.tblTotal.Controls.Add(Label44, 6, 1)
        Me.tblTotal.Controls.Add(Label45, 6, 3)
        Me.tblTotal.Controls.Add(Label46, 6, 5)
        Me.tblTotal.Controls.Add(Label47, 6, 7)
        Me.tblTotal.Controls.Add(Label48, 4, 1)
        Me.tblTotal.Controls.Add(Label49, 4, 3)
        Me.tblTotal.Controls.Add(Label50, 4, 5)
        Me.tblTotal.Controls.Add(Label51, 4, 7)
        Me.tblTotal.Controls.Add(Me.numPriceSales, 5, 1)
        Me.tblTotal.Controls.Add(Me.numPriceTax, 5, 3)
        Me.tblTotal.Controls.Add(Me.numAdvanceTemp, 5, 5)
        Me.tblTotal.Controls.Add(Me.numPriceTotal, 5, 7)
        Me.tblTotal.Controls.Add(Label42, 1, 5)
        Me.tblTotal.Controls.Add(Me.numPriceDiscount, 2, 5)
        Me.tblTotal.Controls.Add(Label43, 3, 5)
        Me.tblTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblTotal.Location = New System.Drawing.Point(0, 188)
        Me.tblTotal.Margin = New System.Windows.Forms.Padding(0)
        Me.tblTotal.Name = "tblTotal"
        Me.tblRight.SetRowSpan(Me.tblTotal, 2)
        Me.tblTotal.RowCount = 9
        Me.tblTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblTotal.Size = New System.Drawing.Size(268, 141)
        Me.tblTotal.TabIndex = 18
        '
        'tblTotalTitle
        '
        Me.tblTotalTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.tblTotalTitle.ColumnCount = 1
        Me.tblTotalTitle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblTotalTitle.Controls.Add(Label12, 0, 0)
        Me.tblTotalTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblTotalTitle.Location = New System.Drawing.Point(0, 0)
        Me.tblTotalTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.tblTotalTitle.Name = "tblTotalTitle"
        Me.tblTotalTitle.RowCount = 1
        Me.tblTotal.SetRowSpan(Me.tblTotalTitle, 9)
        Me.tblTotalTitle.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblTotalTitle.Size = New System.Drawing.Size(33, 141)
        Me.tblTotalTitle.TabIndex = 65
        '
        'numPriceSales
        '
        Me.numPriceSales.BackColor = System.Drawing.Color.AliceBlue
        Me.numPriceSales.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField6.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField6.MinDigits = 0
        Me.numPriceSales.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField6, NumberIntegerPartDisplayField6})
        Me.numPriceSales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceSales.ErrorString = Nothing
        Me.numPriceSales.FieldName = Nothing
        Me.numPriceSales.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceSales.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceSales.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceSales.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceSales.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceSales.HighlightText = True
        Me.numPriceSales.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.numPriceSales.Location = New System.Drawing.Point(189, 8)
        Me.numPriceSales.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceSales.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numPriceSales.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numPriceSales.Name = "numPriceSales"
        Me.numPriceSales.PopUpCalculator.AllowPopUp = False
        Me.numPriceSales.ReadOnly = True
        Me.numPriceSales.Size = New System.Drawing.Size(55, 20)
        Me.numPriceSales.TabIndex = 1
        InvalidRange6.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange6.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceSales).AddRange(New Object() {InvalidRange6})
        '
        'numPriceTax
        '
        Me.numPriceTax.BackColor = System.Drawing.Color.AliceBlue
        Me.numPriceTax.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField7.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField7.MinDigits = 0
        Me.numPriceTax.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField7, NumberIntegerPartDisplayField7})
        Me.numPriceTax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceTax.DropDown.AllowResize = True
        Me.numPriceTax.DropDown.AutoDropDown = True
        Me.numPriceTax.DropDown.Size = New System.Drawing.Size(180, 200)
        Me.numPriceTax.ErrorString = Nothing
        Me.numPriceTax.FieldName = Nothing
        Me.numPriceTax.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceTax.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceTax.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceTax.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceTax.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceTax.HighlightText = True
        Me.numPriceTax.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.numPriceTax.Location = New System.Drawing.Point(189, 32)
        Me.numPriceTax.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceTax.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceTax.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceTax.Name = "numPriceTax"
        Me.numPriceTax.PopUpCalculator.AllowPopUp = False
        Me.numPriceTax.ReadOnly = True
        Me.numPriceTax.Size = New System.Drawing.Size(55, 20)
        Me.numPriceTax.TabIndex = 4
        InvalidRange7.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange7.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceTax).AddRange(New Object() {InvalidRange7})
        '
        'numAdvanceTemp
        '
        Me.numAdvanceTemp.BackColor = System.Drawing.Color.AliceBlue
        Me.numAdvanceTemp.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField8.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField8.MinDigits = 0
        Me.numAdvanceTemp.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField8, NumberIntegerPartDisplayField8})
        Me.numAdvanceTemp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numAdvanceTemp.ErrorString = Nothing
        Me.numAdvanceTemp.FieldName = Nothing
        Me.numAdvanceTemp.Fields.DecimalPart.MaxDigits = 0
        Me.numAdvanceTemp.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numAdvanceTemp.Fields.IntegerPart.MaxDigits = 9
        Me.numAdvanceTemp.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numAdvanceTemp.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numAdvanceTemp.HighlightText = True
        Me.numAdvanceTemp.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.numAdvanceTemp.Location = New System.Drawing.Point(189, 56)
        Me.numAdvanceTemp.Margin = New System.Windows.Forms.Padding(0)
        Me.numAdvanceTemp.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numAdvanceTemp.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numAdvanceTemp.Name = "numAdvanceTemp"
        Me.numAdvanceTemp.PopUpCalculator.AllowPopUp = False
        Me.numAdvanceTemp.ReadOnly = True
        Me.numAdvanceTemp.Size = New System.Drawing.Size(55, 20)
        Me.numAdvanceTemp.TabIndex = 10
        InvalidRange8.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange8.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numAdvanceTemp).AddRange(New Object() {InvalidRange8})
        '
        'numPriceTotal
        '
        Me.numPriceTotal.BackColor = System.Drawing.Color.AliceBlue
        Me.numPriceTotal.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField9.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField9.MinDigits = 0
        Me.numPriceTotal.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField9, NumberIntegerPartDisplayField9})
        Me.numPriceTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceTotal.ErrorString = Nothing
        Me.numPriceTotal.FieldName = Nothing
        Me.numPriceTotal.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceTotal.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceTotal.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceTotal.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceTotal.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceTotal.HighlightText = True
        Me.numPriceTotal.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.numPriceTotal.Location = New System.Drawing.Point(189, 80)
        Me.numPriceTotal.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceTotal.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numPriceTotal.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numPriceTotal.Name = "numPriceTotal"
        Me.numPriceTotal.PopUpCalculator.AllowPopUp = False
        Me.numPriceTotal.ReadOnly = True
        Me.numPriceTotal.Size = New System.Drawing.Size(55, 20)
        Me.numPriceTotal.TabIndex = 13
        InvalidRange9.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange9.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceTotal).AddRange(New Object() {InvalidRange9})
        '
        'numPriceDiscount
        '
        Me.numPriceDiscount.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField10.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField10.MinDigits = 0
        Me.numPriceDiscount.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField10, NumberIntegerPartDisplayField10})
        Me.numPriceDiscount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceDiscount.ErrorString = Nothing
        Me.numPriceDiscount.FieldName = Nothing
        Me.numPriceDiscount.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceDiscount.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceDiscount.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceDiscount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceDiscount.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceDiscount.ForeColor = System.Drawing.Color.Red
        Me.numPriceDiscount.HighlightText = True
        Me.numPriceDiscount.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.numPriceDiscount.Location = New System.Drawing.Point(69, 56)
        Me.numPriceDiscount.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceDiscount.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceDiscount.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceDiscount.Name = "numPriceDiscount"
        Me.numPriceDiscount.PopUpCalculator.AllowPopUp = False
        Me.numPriceDiscount.Size = New System.Drawing.Size(50, 20)
        Me.numPriceDiscount.TabIndex = 7
        InvalidRange10.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange10.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceDiscount).AddRange(New Object() {InvalidRange10})
        '
        'numPriceAdvanceOther
        '
        Me.numPriceAdvanceOther.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField11.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField11.MinDigits = 0
        Me.numPriceAdvanceOther.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField11, NumberIntegerPartDisplayField11})
        Me.numPriceAdvanceOther.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceAdvanceOther.ErrorString = Nothing
        Me.numPriceAdvanceOther.FieldName = Nothing
        Me.numPriceAdvanceOther.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceAdvanceOther.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceAdvanceOther.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceAdvanceOther.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceAdvanceOther.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceAdvanceOther.HighlightText = True
        Me.numPriceAdvanceOther.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.numPriceAdvanceOther.Location = New System.Drawing.Point(131, 128)
        Me.numPriceAdvanceOther.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceAdvanceOther.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceAdvanceOther.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceAdvanceOther.Name = "numPriceAdvanceOther"
        Me.numPriceAdvanceOther.PopUpCalculator.AllowPopUp = False
        Me.numPriceAdvanceOther.Size = New System.Drawing.Size(55, 20)
        Me.numPriceAdvanceOther.TabIndex = 17
        InvalidRange11.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange11.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceAdvanceOther).AddRange(New Object() {InvalidRange11})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(35, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 20)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "付加料金"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label22.Location = New System.Drawing.Point(189, 104)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(22, 20)
        Me.Label22.TabIndex = 15
        Me.Label22.Text = "円"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numPriceAdvanceSupplement
        '
        Me.numPriceAdvanceSupplement.BackColor = System.Drawing.Color.AliceBlue
        Me.numPriceAdvanceSupplement.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField12.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField12.MinDigits = 0
        Me.numPriceAdvanceSupplement.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField12, NumberIntegerPartDisplayField12})
        Me.numPriceAdvanceSupplement.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceAdvanceSupplement.ErrorString = Nothing
        Me.numPriceAdvanceSupplement.FieldName = Nothing
        Me.numPriceAdvanceSupplement.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceAdvanceSupplement.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceAdvanceSupplement.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceAdvanceSupplement.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceAdvanceSupplement.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceAdvanceSupplement.HighlightText = True
        Me.numPriceAdvanceSupplement.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceAdvanceSupplement.Location = New System.Drawing.Point(131, 104)
        Me.numPriceAdvanceSupplement.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceAdvanceSupplement.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceAdvanceSupplement.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceAdvanceSupplement.Name = "numPriceAdvanceSupplement"
        Me.numPriceAdvanceSupplement.PopUpCalculator.AllowPopUp = False
        Me.numPriceAdvanceSupplement.ReadOnly = True
        Me.numPriceAdvanceSupplement.Size = New System.Drawing.Size(55, 20)
        Me.numPriceAdvanceSupplement.TabIndex = 14
        '
        'buttonTollway
        '
        Me.buttonTollway.Dock = System.Windows.Forms.DockStyle.Fill
        Me.buttonTollway.Location = New System.Drawing.Point(214, 56)
        Me.buttonTollway.Margin = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.buttonTollway.Name = "buttonTollway"
        Me.buttonTollway.Size = New System.Drawing.Size(50, 20)
        Me.buttonTollway.TabIndex = 9
        Me.buttonTollway.Text = "往復"
        Me.ToolTip1.SetToolTip(Me.buttonTollway, "高速の往復料金(表示金額の二倍)を設定します。")
        Me.buttonTollway.UseVisualStyleBackColor = True
        '
        'numStopAt
        '
        Me.numStopAt.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField13.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField13.MinDigits = 0
        Me.numStopAt.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField13, NumberIntegerPartDisplayField13})
        Me.numStopAt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numStopAt.ErrorString = Nothing
        Me.numStopAt.FieldName = Nothing
        Me.numStopAt.Fields.DecimalPart.MaxDigits = 0
        Me.numStopAt.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numStopAt.Fields.IntegerPart.MaxDigits = 9
        Me.numStopAt.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numStopAt.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numStopAt.HighlightText = True
        Me.numStopAt.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numStopAt.Location = New System.Drawing.Point(136, 82)
        Me.numStopAt.Margin = New System.Windows.Forms.Padding(0)
        Me.numStopAt.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numStopAt.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numStopAt.Name = "numStopAt"
        Me.numStopAt.PopUpCalculator.AllowPopUp = False
        Me.numStopAt.Size = New System.Drawing.Size(48, 20)
        Me.numStopAt.TabIndex = 2
        InvalidRange12.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        InvalidRange12.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.GcNumberValidator1.GetValidateItems(Me.numStopAt).AddRange(New Object() {InvalidRange12})
        '
        'numPriceStopAt
        '
        Me.numPriceStopAt.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField14.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField14.MinDigits = 0
        Me.numPriceStopAt.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField14, NumberIntegerPartDisplayField14})
        Me.numPriceStopAt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceStopAt.ErrorString = Nothing
        Me.numPriceStopAt.FieldName = Nothing
        Me.numPriceStopAt.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceStopAt.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceStopAt.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceStopAt.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceStopAt.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceStopAt.HighlightText = True
        Me.numPriceStopAt.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceStopAt.Location = New System.Drawing.Point(280, 82)
        Me.numPriceStopAt.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceStopAt.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceStopAt.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceStopAt.Name = "numPriceStopAt"
        Me.numPriceStopAt.PopUpCalculator.AllowPopUp = False
        Me.numPriceStopAt.Size = New System.Drawing.Size(53, 20)
        Me.numPriceStopAt.TabIndex = 4
        InvalidRange13.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange13.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceStopAt).AddRange(New Object() {InvalidRange13})
        '
        'numExtra
        '
        Me.numExtra.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField15.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField15.MinDigits = 0
        NumberDecimalPartDisplayField1.MaxDigits = 2
        Me.numExtra.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField15, NumberIntegerPartDisplayField15, NumberDecimalSeparatorDisplayField1, NumberDecimalPartDisplayField1})
        Me.numExtra.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numExtra.ErrorString = Nothing
        Me.numExtra.FieldName = Nothing
        Me.numExtra.Fields.DecimalPart.MaxDigits = 2
        Me.numExtra.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra.Fields.IntegerPart.MaxDigits = 9
        Me.numExtra.Fields.IntegerPart.MinDigits = 1
        Me.numExtra.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numExtra.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numExtra.HighlightText = True
        Me.numExtra.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numExtra.Location = New System.Drawing.Point(136, 106)
        Me.numExtra.Margin = New System.Windows.Forms.Padding(0)
        Me.numExtra.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numExtra.MinValue = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.numExtra.Name = "numExtra"
        Me.numExtra.PopUpCalculator.AllowPopUp = False
        Me.numExtra.Size = New System.Drawing.Size(48, 20)
        Me.numExtra.TabIndex = 7
        InvalidRange14.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        InvalidRange14.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.GcNumberValidator1.GetValidateItems(Me.numExtra).AddRange(New Object() {InvalidRange14})
        '
        'numPriceExtra
        '
        Me.numPriceExtra.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField16.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField16.MinDigits = 0
        Me.numPriceExtra.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField16, NumberIntegerPartDisplayField16})
        Me.numPriceExtra.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceExtra.ErrorString = Nothing
        Me.numPriceExtra.FieldName = Nothing
        Me.numPriceExtra.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceExtra.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceExtra.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceExtra.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceExtra.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceExtra.HighlightText = True
        Me.numPriceExtra.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceExtra.Location = New System.Drawing.Point(280, 106)
        Me.numPriceExtra.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceExtra.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceExtra.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceExtra.Name = "numPriceExtra"
        Me.numPriceExtra.PopUpCalculator.AllowPopUp = False
        Me.numPriceExtra.Size = New System.Drawing.Size(53, 20)
        Me.numPriceExtra.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.numPriceExtra, "直接入力による編集が可能です。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "直接入力した場合、パーセントは 0 に初期化されます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "また設定" & _
                "後に基本料金を変更すると、0パーセントで再計算されますのでご注意ください。")
        InvalidRange15.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange15.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceExtra).AddRange(New Object() {InvalidRange15})
        '
        'numWait
        '
        Me.numWait.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField17.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField17.MinDigits = 0
        NumberDecimalPartDisplayField2.MaxDigits = 2
        Me.numWait.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField17, NumberIntegerPartDisplayField17, NumberDecimalSeparatorDisplayField2, NumberDecimalPartDisplayField2})
        Me.numWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numWait.ErrorString = Nothing
        Me.numWait.FieldName = Nothing
        Me.numWait.Fields.DecimalPart.MaxDigits = 2
        Me.numWait.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numWait.Fields.IntegerPart.MaxDigits = 9
        Me.numWait.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numWait.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numWait.HighlightText = True
        Me.numWait.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numWait.Location = New System.Drawing.Point(136, 130)
        Me.numWait.Margin = New System.Windows.Forms.Padding(0)
        Me.numWait.MaxValue = New Decimal(New Integer() {2400, 0, 0, 0})
        Me.numWait.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numWait.Name = "numWait"
        Me.numWait.PopUpCalculator.AllowPopUp = False
        Me.numWait.Size = New System.Drawing.Size(48, 20)
        Me.numWait.TabIndex = 12
        InvalidRange16.MaxValue = New Decimal(New Integer() {2400, 0, 0, 0})
        InvalidRange16.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.GcNumberValidator1.GetValidateItems(Me.numWait).AddRange(New Object() {InvalidRange16})
        '
        'numPriceWait
        '
        Me.numPriceWait.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField18.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField18.MinDigits = 0
        Me.numPriceWait.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField18, NumberIntegerPartDisplayField18})
        Me.numPriceWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceWait.ErrorString = Nothing
        Me.numPriceWait.FieldName = Nothing
        Me.numPriceWait.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceWait.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceWait.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceWait.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceWait.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceWait.HighlightText = True
        Me.numPriceWait.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceWait.Location = New System.Drawing.Point(280, 130)
        Me.numPriceWait.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceWait.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceWait.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceWait.Name = "numPriceWait"
        Me.numPriceWait.PopUpCalculator.AllowPopUp = False
        Me.numPriceWait.Size = New System.Drawing.Size(53, 20)
        Me.numPriceWait.TabIndex = 14
        InvalidRange17.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange17.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceWait).AddRange(New Object() {InvalidRange17})
        '
        'numAgent
        '
        Me.numAgent.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField19.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField19.MinDigits = 0
        Me.numAgent.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField19, NumberIntegerPartDisplayField19})
        Me.numAgent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numAgent.ErrorString = Nothing
        Me.numAgent.FieldName = Nothing
        Me.numAgent.Fields.DecimalPart.MaxDigits = 0
        Me.numAgent.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numAgent.Fields.IntegerPart.MaxDigits = 9
        Me.numAgent.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numAgent.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numAgent.HighlightText = True
        Me.numAgent.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numAgent.Location = New System.Drawing.Point(136, 154)
        Me.numAgent.Margin = New System.Windows.Forms.Padding(0)
        Me.numAgent.MaxValue = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numAgent.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numAgent.Name = "numAgent"
        Me.numAgent.PopUpCalculator.AllowPopUp = False
        Me.numAgent.Size = New System.Drawing.Size(48, 20)
        Me.numAgent.TabIndex = 17
        InvalidRange18.MaxValue = New Decimal(New Integer() {1000, 0, 0, 0})
        InvalidRange18.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.GcNumberValidator1.GetValidateItems(Me.numAgent).AddRange(New Object() {InvalidRange18})
        '
        'numPriceAgent
        '
        Me.numPriceAgent.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField20.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField20.MinDigits = 0
        Me.numPriceAgent.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField20, NumberIntegerPartDisplayField20})
        Me.numPriceAgent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceAgent.ErrorString = Nothing
        Me.numPriceAgent.FieldName = Nothing
        Me.numPriceAgent.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceAgent.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceAgent.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceAgent.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceAgent.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceAgent.HighlightText = True
        Me.numPriceAgent.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceAgent.Location = New System.Drawing.Point(280, 154)
        Me.numPriceAgent.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceAgent.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceAgent.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceAgent.Name = "numPriceAgent"
        Me.numPriceAgent.PopUpCalculator.AllowPopUp = False
        Me.numPriceAgent.Size = New System.Drawing.Size(53, 20)
        Me.numPriceAgent.TabIndex = 19
        InvalidRange19.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange19.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceAgent).AddRange(New Object() {InvalidRange19})
        '
        'numHand
        '
        Me.numHand.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField21.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField21.MinDigits = 0
        Me.numHand.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField21, NumberIntegerPartDisplayField21})
        Me.numHand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numHand.ErrorString = Nothing
        Me.numHand.FieldName = Nothing
        Me.numHand.Fields.DecimalPart.MaxDigits = 0
        Me.numHand.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numHand.Fields.IntegerPart.MaxDigits = 9
        Me.numHand.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numHand.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numHand.HighlightText = True
        Me.numHand.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numHand.Location = New System.Drawing.Point(136, 178)
        Me.numHand.Margin = New System.Windows.Forms.Padding(0)
        Me.numHand.MaxValue = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numHand.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numHand.Name = "numHand"
        Me.numHand.PopUpCalculator.AllowPopUp = False
        Me.numHand.Size = New System.Drawing.Size(48, 20)
        Me.numHand.TabIndex = 22
        InvalidRange20.MaxValue = New Decimal(New Integer() {1000, 0, 0, 0})
        InvalidRange20.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.GcNumberValidator1.GetValidateItems(Me.numHand).AddRange(New Object() {InvalidRange20})
        '
        'numPriceHand
        '
        Me.numPriceHand.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField22.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField22.MinDigits = 0
        Me.numPriceHand.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField22, NumberIntegerPartDisplayField22})
        Me.numPriceHand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceHand.ErrorString = Nothing
        Me.numPriceHand.FieldName = Nothing
        Me.numPriceHand.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceHand.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceHand.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceHand.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceHand.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceHand.HighlightText = True
        Me.numPriceHand.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceHand.Location = New System.Drawing.Point(280, 178)
        Me.numPriceHand.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceHand.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceHand.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceHand.Name = "numPriceHand"
        Me.numPriceHand.PopUpCalculator.AllowPopUp = False
        Me.numPriceHand.Size = New System.Drawing.Size(53, 20)
        Me.numPriceHand.TabIndex = 24
        InvalidRange21.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange21.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceHand).AddRange(New Object() {InvalidRange21})
        '
        'numStorage
        '
        Me.numStorage.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField23.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField23.MinDigits = 0
        Me.numStorage.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField23, NumberIntegerPartDisplayField23})
        Me.numStorage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numStorage.ErrorString = Nothing
        Me.numStorage.FieldName = Nothing
        Me.numStorage.Fields.DecimalPart.MaxDigits = 0
        Me.numStorage.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numStorage.Fields.IntegerPart.MaxDigits = 9
        Me.numStorage.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numStorage.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numStorage.HighlightText = True
        Me.numStorage.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numStorage.Location = New System.Drawing.Point(136, 202)
        Me.numStorage.Margin = New System.Windows.Forms.Padding(0)
        Me.numStorage.MaxValue = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numStorage.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numStorage.Name = "numStorage"
        Me.numStorage.PopUpCalculator.AllowPopUp = False
        Me.numStorage.Size = New System.Drawing.Size(48, 20)
        Me.numStorage.TabIndex = 28
        InvalidRange22.MaxValue = New Decimal(New Integer() {1000, 0, 0, 0})
        InvalidRange22.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.GcNumberValidator1.GetValidateItems(Me.numStorage).AddRange(New Object() {InvalidRange22})
        '
        'numPriceStorage
        '
        Me.numPriceStorage.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField24.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField24.MinDigits = 0
        Me.numPriceStorage.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField24, NumberIntegerPartDisplayField24})
        Me.numPriceStorage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceStorage.ErrorString = Nothing
        Me.numPriceStorage.FieldName = Nothing
        Me.numPriceStorage.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceStorage.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceStorage.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceStorage.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceStorage.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceStorage.HighlightText = True
        Me.numPriceStorage.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceStorage.Location = New System.Drawing.Point(280, 202)
        Me.numPriceStorage.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceStorage.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceStorage.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceStorage.Name = "numPriceStorage"
        Me.numPriceStorage.PopUpCalculator.AllowPopUp = False
        Me.numPriceStorage.Size = New System.Drawing.Size(53, 20)
        Me.numPriceStorage.TabIndex = 30
        InvalidRange23.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange23.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceStorage).AddRange(New Object() {InvalidRange23})
        '
        'numAssist
        '
        Me.numAssist.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField25.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField25.MinDigits = 0
        Me.numAssist.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField25, NumberIntegerPartDisplayField25})
        Me.numAssist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numAssist.ErrorString = Nothing
        Me.numAssist.FieldName = Nothing
        Me.numAssist.Fields.DecimalPart.MaxDigits = 0
        Me.numAssist.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numAssist.Fields.IntegerPart.MaxDigits = 9
        Me.numAssist.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numAssist.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numAssist.HighlightText = True
        Me.numAssist.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numAssist.Location = New System.Drawing.Point(136, 226)
        Me.numAssist.Margin = New System.Windows.Forms.Padding(0)
        Me.numAssist.MaxValue = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numAssist.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numAssist.Name = "numAssist"
        Me.numAssist.PopUpCalculator.AllowPopUp = False
        Me.numAssist.Size = New System.Drawing.Size(48, 20)
        Me.numAssist.TabIndex = 33
        InvalidRange24.MaxValue = New Decimal(New Integer() {1000, 0, 0, 0})
        InvalidRange24.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.GcNumberValidator1.GetValidateItems(Me.numAssist).AddRange(New Object() {InvalidRange24})
        '
        'numPriceAssist
        '
        Me.numPriceAssist.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField26.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField26.MinDigits = 0
        Me.numPriceAssist.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField26, NumberIntegerPartDisplayField26})
        Me.numPriceAssist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceAssist.ErrorString = Nothing
        Me.numPriceAssist.FieldName = Nothing
        Me.numPriceAssist.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceAssist.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceAssist.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceAssist.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceAssist.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceAssist.HighlightText = True
        Me.numPriceAssist.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceAssist.Location = New System.Drawing.Point(280, 226)
        Me.numPriceAssist.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceAssist.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceAssist.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceAssist.Name = "numPriceAssist"
        Me.numPriceAssist.PopUpCalculator.AllowPopUp = False
        Me.numPriceAssist.Size = New System.Drawing.Size(53, 20)
        Me.numPriceAssist.TabIndex = 35
        InvalidRange25.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange25.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceAssist).AddRange(New Object() {InvalidRange25})
        '
        'numPriceOption
        '
        Me.numPriceOption.BackColor = System.Drawing.Color.AliceBlue
        Me.numPriceOption.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField27.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField27.MinDigits = 0
        Me.numPriceOption.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField27, NumberIntegerPartDisplayField27})
        Me.numPriceOption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceOption.ErrorString = Nothing
        Me.numPriceOption.FieldName = Nothing
        Me.numPriceOption.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceOption.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceOption.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceOption.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceOption.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceOption.HighlightText = True
        Me.numPriceOption.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceOption.Location = New System.Drawing.Point(136, 250)
        Me.numPriceOption.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceOption.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceOption.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceOption.Name = "numPriceOption"
        Me.numPriceOption.PopUpCalculator.AllowPopUp = False
        Me.numPriceOption.ReadOnly = True
        Me.numPriceOption.Size = New System.Drawing.Size(48, 20)
        Me.numPriceOption.TabIndex = 38
        '
        'lblYenOption
        '
        Me.lblYenOption.AutoSize = True
        Me.lblYenOption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYenOption.Location = New System.Drawing.Point(336, 250)
        Me.lblYenOption.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblYenOption.Name = "lblYenOption"
        Me.lblYenOption.Size = New System.Drawing.Size(32, 20)
        Me.lblYenOption.TabIndex = 39
        Me.lblYenOption.Text = "円"
        Me.lblYenOption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numPriceOther
        '
        Me.numPriceOther.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField28.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField28.MinDigits = 0
        Me.numPriceOther.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField28, NumberIntegerPartDisplayField28})
        Me.numPriceOther.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceOther.DropDown.AllowDrop = False
        Me.numPriceOther.ErrorString = Nothing
        Me.numPriceOther.FieldName = Nothing
        Me.numPriceOther.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceOther.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceOther.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceOther.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceOther.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceOther.HighlightText = True
        Me.numPriceOther.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceOther.Location = New System.Drawing.Point(280, 250)
        Me.numPriceOther.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceOther.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceOther.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceOther.Name = "numPriceOther"
        Me.numPriceOther.PopUpCalculator.AllowPopUp = False
        Me.numPriceOther.Size = New System.Drawing.Size(53, 20)
        Me.numPriceOther.Spin.AllowSpin = False
        Me.numPriceOther.TabIndex = 41
        InvalidRange26.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange26.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceOther).AddRange(New Object() {InvalidRange26})
        '
        'numPriceCustomerDiscount
        '
        Me.numPriceCustomerDiscount.BackColor = System.Drawing.Color.AliceBlue
        Me.numPriceCustomerDiscount.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField29.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField29.MinDigits = 0
        Me.numPriceCustomerDiscount.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField29, NumberIntegerPartDisplayField29})
        Me.numPriceCustomerDiscount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceCustomerDiscount.ErrorString = Nothing
        Me.numPriceCustomerDiscount.FieldName = Nothing
        Me.numPriceCustomerDiscount.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceCustomerDiscount.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceCustomerDiscount.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceCustomerDiscount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceCustomerDiscount.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceCustomerDiscount.ForeColor = System.Drawing.Color.Red
        Me.numPriceCustomerDiscount.HighlightText = True
        Me.numPriceCustomerDiscount.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceCustomerDiscount.Location = New System.Drawing.Point(280, 298)
        Me.numPriceCustomerDiscount.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceCustomerDiscount.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceCustomerDiscount.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceCustomerDiscount.Name = "numPriceCustomerDiscount"
        Me.numPriceCustomerDiscount.PopUpCalculator.AllowPopUp = False
        Me.numPriceCustomerDiscount.ReadOnly = True
        Me.numPriceCustomerDiscount.Size = New System.Drawing.Size(53, 20)
        Me.numPriceCustomerDiscount.TabIndex = 44
        InvalidRange27.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange27.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceCustomerDiscount).AddRange(New Object() {InvalidRange27})
        '
        'lblOption
        '
        Me.lblOption.AutoSize = True
        Me.lblOption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOption.Location = New System.Drawing.Point(59, 250)
        Me.lblOption.Name = "lblOption"
        Me.lblOption.Size = New System.Drawing.Size(74, 20)
        Me.lblOption.TabIndex = 37
        Me.lblOption.Text = "付加料金"
        Me.lblOption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tblBasic
        '
        Me.tblBasic.ColumnCount = 6
        Me.tblBase.SetColumnSpan(Me.tblBasic, 6)
        Me.tblBasic.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tblBasic.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tblBasic.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBasic.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblBasic.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.tblBasic.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.tblBasic.Controls.Add(Me.lblBasic, 0, 0)
        Me.tblBasic.Controls.Add(Me.lblYenBasic, 5, 0)
        Me.tblBasic.Controls.Add(Me.lblUnitBasic, 2, 0)
        Me.tblBasic.Controls.Add(Me.numPriceBase, 4, 0)
        Me.tblBasic.Controls.Add(Me.numBase, 1, 0)
        Me.tblBasic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBasic.Location = New System.Drawing.Point(56, 58)
        Me.tblBasic.Margin = New System.Windows.Forms.Padding(0)
        Me.tblBasic.Name = "tblBasic"
        Me.tblBasic.RowCount = 1
        Me.tblBasic.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBasic.Size = New System.Drawing.Size(312, 20)
        Me.tblBasic.TabIndex = 64
        '
        'numPriceBase
        '
        Me.numPriceBase.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField30.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField30.MinDigits = 0
        Me.numPriceBase.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField30, NumberIntegerPartDisplayField30})
        Me.numPriceBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceBase.DropDown.AllowDrop = False
        Me.numPriceBase.ErrorString = Nothing
        Me.numPriceBase.FieldName = Nothing
        Me.numPriceBase.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceBase.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceBase.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceBase.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceBase.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceBase.HighlightText = True
        Me.numPriceBase.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceBase.Location = New System.Drawing.Point(224, 0)
        Me.numPriceBase.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceBase.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceBase.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceBase.Name = "numPriceBase"
        Me.numPriceBase.PopUpCalculator.AllowPopUp = False
        Me.numPriceBase.Size = New System.Drawing.Size(52, 20)
        Me.numPriceBase.TabIndex = 3
        InvalidRange28.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange28.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceBase).AddRange(New Object() {InvalidRange28})
        '
        'numBase
        '
        Me.numBase.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField31.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField31.MinDigits = 0
        Me.numBase.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField31, NumberIntegerPartDisplayField31})
        Me.numBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numBase.ErrorString = Nothing
        Me.numBase.FieldName = Nothing
        Me.numBase.Fields.DecimalPart.MaxDigits = 0
        Me.numBase.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numBase.Fields.IntegerPart.MaxDigits = 9
        Me.numBase.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numBase.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numBase.HighlightText = True
        Me.numBase.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numBase.Location = New System.Drawing.Point(80, 0)
        Me.numBase.Margin = New System.Windows.Forms.Padding(0)
        Me.numBase.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numBase.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numBase.Name = "numBase"
        Me.numBase.PopUpCalculator.AllowPopUp = False
        Me.numBase.Size = New System.Drawing.Size(48, 20)
        Me.numBase.TabIndex = 1
        InvalidRange29.MaxValue = New Decimal(New Integer() {10000, 0, 0, 0})
        InvalidRange29.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.GcNumberValidator1.GetValidateItems(Me.numBase).AddRange(New Object() {InvalidRange29})
        '
        'tblRegular
        '
        Me.tblRegular.ColumnCount = 6
        Me.tblBase.SetColumnSpan(Me.tblRegular, 6)
        Me.tblRegular.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tblRegular.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tblRegular.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRegular.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tblRegular.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.tblRegular.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.tblRegular.Controls.Add(Me.Label57, 5, 0)
        Me.tblRegular.Controls.Add(Me.numPriceRegularOnce, 4, 0)
        Me.tblRegular.Controls.Add(Me.Label56, 0, 0)
        Me.tblRegular.Controls.Add(Me.Label3, 2, 0)
        Me.tblRegular.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRegular.Location = New System.Drawing.Point(56, 366)
        Me.tblRegular.Margin = New System.Windows.Forms.Padding(0)
        Me.tblRegular.Name = "tblRegular"
        Me.tblRegular.RowCount = 1
        Me.tblRegular.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblRegular.Size = New System.Drawing.Size(312, 17)
        Me.tblRegular.TabIndex = 65
        Me.tblRegular.Visible = False
        '
        'numPriceRegularOnce
        '
        Me.numPriceRegularOnce.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField32.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField32.MinDigits = 0
        Me.numPriceRegularOnce.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField32, NumberIntegerPartDisplayField32})
        Me.numPriceRegularOnce.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceRegularOnce.DropDown.AllowDrop = False
        Me.numPriceRegularOnce.ErrorString = Nothing
        Me.numPriceRegularOnce.FieldName = Nothing
        Me.numPriceRegularOnce.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceRegularOnce.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceRegularOnce.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceRegularOnce.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceRegularOnce.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceRegularOnce.HighlightText = True
        Me.numPriceRegularOnce.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceRegularOnce.Location = New System.Drawing.Point(224, 0)
        Me.numPriceRegularOnce.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceRegularOnce.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceRegularOnce.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceRegularOnce.Name = "numPriceRegularOnce"
        Me.numPriceRegularOnce.PopUpCalculator.AllowPopUp = False
        Me.numPriceRegularOnce.Size = New System.Drawing.Size(52, 17)
        Me.numPriceRegularOnce.TabIndex = 4
        InvalidRange30.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange30.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceRegularOnce).AddRange(New Object() {InvalidRange30})
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label56.Location = New System.Drawing.Point(0, 0)
        Me.Label56.Margin = New System.Windows.Forms.Padding(0)
        Me.Label56.Name = "Label56"
        Me.Label56.Padding = New System.Windows.Forms.Padding(1)
        Me.Label56.Size = New System.Drawing.Size(80, 17)
        Me.Label56.TabIndex = 0
        Me.Label56.Text = "定期便一便"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(131, 0)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 17)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "km"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlHeader
        '
        Me.pnlHeader.BackgroundImage = My.Resources.Resources.order_charge_header
        Me.tblBase.SetColumnSpan(Me.pnlHeader, 8)
        Me.pnlHeader.Controls.Add(Me.cboPattern)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHeader.Location = New System.Drawing.Point(4, 0)
        Me.pnlHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(632, 50)
        Me.pnlHeader.TabIndex = 0
        '
        'cboPattern
        '
        Me.cboPattern.DropDownHeight = 600
        Me.cboPattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPattern.DropDownWidth = 220
        Me.cboPattern.FieldName = Nothing
        Me.cboPattern.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.cboPattern.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboPattern.FormattingEnabled = True
        Me.cboPattern.IntegralHeight = False
        Me.cboPattern.ItemID = Nothing
        Me.cboPattern.Location = New System.Drawing.Point(127, 14)
        Me.cboPattern.MaxDropDownItems = 25
        Me.cboPattern.Name = "cboPattern"
        Me.cboPattern.Size = New System.Drawing.Size(260, 24)
        Me.cboPattern.TabIndex = 0
        Me.cboPattern.ColorBoxWidth = 24
        '
        'lblExtra2
        '
        Me.lblExtra2.AutoSize = True
        Me.lblExtra2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblExtra2.Location = New System.Drawing.Point(56, 322)
        Me.lblExtra2.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.lblExtra2.Name = "lblExtra2"
        Me.lblExtra2.Size = New System.Drawing.Size(78, 20)
        Me.lblExtra2.TabIndex = 66
        Me.lblExtra2.Text = "規格外料金"
        Me.lblExtra2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblYenOutside
        '
        Me.lblYenOutside.AutoSize = True
        Me.lblYenOutside.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYenOutside.Location = New System.Drawing.Point(336, 322)
        Me.lblYenOutside.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblYenOutside.Name = "lblYenOutside"
        Me.lblYenOutside.Size = New System.Drawing.Size(32, 20)
        Me.lblYenOutside.TabIndex = 70
        Me.lblYenOutside.Text = "円"
        Me.lblYenOutside.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numPriceOutside
        '
        Me.numPriceOutside.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField33.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField33.MinDigits = 0
        Me.numPriceOutside.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField33, NumberIntegerPartDisplayField33})
        Me.numPriceOutside.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numPriceOutside.ErrorString = Nothing
        Me.numPriceOutside.FieldName = Nothing
        Me.numPriceOutside.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceOutside.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceOutside.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceOutside.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceOutside.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceOutside.HighlightText = True
        Me.numPriceOutside.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceOutside.Location = New System.Drawing.Point(280, 322)
        Me.numPriceOutside.Margin = New System.Windows.Forms.Padding(0)
        Me.numPriceOutside.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceOutside.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceOutside.Name = "numPriceOutside"
        Me.numPriceOutside.PopUpCalculator.AllowPopUp = False
        Me.numPriceOutside.Size = New System.Drawing.Size(53, 20)
        Me.numPriceOutside.TabIndex = 69
        InvalidRange31.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        InvalidRange31.MinValue = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.GcNumberValidator1.GetValidateItems(Me.numPriceOutside).AddRange(New Object() {InvalidRange31})
        '
        'numOutside
        '
        Me.numOutside.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField34.GroupSizes = New Integer() {3, 3, 0}
        NumberIntegerPartDisplayField34.MinDigits = 0
        NumberDecimalPartDisplayField3.MaxDigits = 2
        Me.numOutside.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField34, NumberIntegerPartDisplayField34, NumberDecimalSeparatorDisplayField3, NumberDecimalPartDisplayField3})
        Me.numOutside.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numOutside.ErrorString = Nothing
        Me.numOutside.FieldName = Nothing
        Me.numOutside.Fields.DecimalPart.MaxDigits = 2
        Me.numOutside.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numOutside.Fields.IntegerPart.MaxDigits = 9
        Me.numOutside.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numOutside.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numOutside.HighlightText = True
        Me.numOutside.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numOutside.Location = New System.Drawing.Point(136, 322)
        Me.numOutside.Margin = New System.Windows.Forms.Padding(0)
        Me.numOutside.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numOutside.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numOutside.Name = "numOutside"
        Me.numOutside.PopUpCalculator.AllowPopUp = False
        Me.numOutside.Size = New System.Drawing.Size(48, 20)
        Me.numOutside.TabIndex = 67
        InvalidRange32.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        InvalidRange32.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.GcNumberValidator1.GetValidateItems(Me.numOutside).AddRange(New Object() {InvalidRange32})
        '
        'lblUnitOutside
        '
        Me.lblUnitOutside.AutoSize = True
        Me.lblUnitOutside.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUnitOutside.Location = New System.Drawing.Point(187, 322)
        Me.lblUnitOutside.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblUnitOutside.Name = "lblUnitOutside"
        Me.lblUnitOutside.Size = New System.Drawing.Size(89, 20)
        Me.lblUnitOutside.TabIndex = 68
        Me.lblUnitOutside.Text = " %"
        Me.lblUnitOutside.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCustomerDiscount
        '
        Me.lblCustomerDiscount.AutoSize = True
        Me.tblBase.SetColumnSpan(Me.lblCustomerDiscount, 3)
        Me.lblCustomerDiscount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCustomerDiscount.ForeColor = System.Drawing.Color.Blue
        Me.lblCustomerDiscount.Location = New System.Drawing.Point(59, 298)
        Me.lblCustomerDiscount.Name = "lblCustomerDiscount"
        Me.lblCustomerDiscount.Size = New System.Drawing.Size(214, 20)
        Me.lblCustomerDiscount.TabIndex = 73
        Me.lblCustomerDiscount.Text = "請求先値引"
        Me.lblCustomerDiscount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnTax
        '
        Me.btnTax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTax.Location = New System.Drawing.Point(56, 274)
        Me.btnTax.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTax.Name = "btnTax"
        Me.btnTax.Size = New System.Drawing.Size(80, 20)
        Me.btnTax.TabIndex = 76
        Me.btnTax.Text = "内税計算"
        Me.btnTax.UseVisualStyleBackColor = True
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 12000
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        '
        'ChargeControl
        '
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.pnlBase)
        Me.Name = "ChargeControl"
        Me.Size = New System.Drawing.Size(640, 387)
        Me.pnlBase.ResumeLayout(False)
        Me.tblBase.ResumeLayout(False)
        Me.tblBase.PerformLayout()
        CType(Me.numPriceSalesTollway, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblLeft.ResumeLayout(False)
        Me.tblLeft.PerformLayout()
        Me.tblRight.ResumeLayout(False)
        Me.tblRight.PerformLayout()
        Me.tblTemp.ResumeLayout(False)
        Me.tblTemp.PerformLayout()
        CType(Me.numPriceSend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceTollway, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceTransport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblOther.ResumeLayout(False)
        Me.tblOther.PerformLayout()
        Me.tblTotal.ResumeLayout(False)
        Me.tblTotal.PerformLayout()
        Me.tblTotalTitle.ResumeLayout(False)
        Me.tblTotalTitle.PerformLayout()
        CType(Me.numPriceSales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAdvanceTemp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceAdvanceOther, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceAdvanceSupplement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numStopAt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceStopAt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExtra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceExtra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWait, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceWait, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAgent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceAgent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numHand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceHand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numStorage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceStorage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAssist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceAssist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceOption, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceOther, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceCustomerDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblBasic.ResumeLayout(False)
        Me.tblBasic.PerformLayout()
        CType(Me.numPriceBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblRegular.ResumeLayout(False)
        Me.tblRegular.PerformLayout()
        CType(Me.numPriceRegularOnce, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.numPriceOutside, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numOutside, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
