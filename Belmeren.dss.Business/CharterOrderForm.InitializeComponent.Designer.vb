Partial Class CharterOrderForm
    Inherits Belmeren.dss.Business.BaseOrderForm

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim lblNoteSeikyu As System.Windows.Forms.Label
        Dim lblNoteDenpyo As System.Windows.Forms.Label
        Dim Label31 As System.Windows.Forms.Label
        Dim Label30 As System.Windows.Forms.Label
        Dim Label23 As System.Windows.Forms.Label
        Dim Label22 As System.Windows.Forms.Label
        Dim Label21 As System.Windows.Forms.Label
        Dim LineShape4 As Microsoft.VisualBasic.PowerPacks.LineShape
        Dim Label13 As System.Windows.Forms.Label
        Dim Label14 As System.Windows.Forms.Label
        Dim LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
        Dim Label27 As System.Windows.Forms.Label
        Dim Label26 As System.Windows.Forms.Label
        Dim Label20 As System.Windows.Forms.Label
        Dim Label18 As System.Windows.Forms.Label
        Dim Label17 As System.Windows.Forms.Label
        Dim Label7 As System.Windows.Forms.Label
        Dim Label5 As System.Windows.Forms.Label
        Dim LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
        Dim Label36 As System.Windows.Forms.Label
        Dim Label35 As System.Windows.Forms.Label
        Dim lblYen03 As System.Windows.Forms.Label
        Dim lblYen04 As System.Windows.Forms.Label
        Dim lblYen02 As System.Windows.Forms.Label
        Dim lblYenOther As System.Windows.Forms.Label
        Dim lblHyokagaku As System.Windows.Forms.Label
        Dim lblTotal As Belmeren.Tools.Controls2.ExLabel
        Dim lblYen01 As System.Windows.Forms.Label
        Dim lblYenTotal As System.Windows.Forms.Label
        Dim lblOrderNo As System.Windows.Forms.Label
        Dim Label37 As System.Windows.Forms.Label
        Dim Label38 As System.Windows.Forms.Label
        Dim Label28 As System.Windows.Forms.Label
        Dim Label42 As System.Windows.Forms.Label
        Dim Label43 As System.Windows.Forms.Label
        Dim LineShape6 As Microsoft.VisualBasic.PowerPacks.LineShape
        Dim Label44 As System.Windows.Forms.Label
        Dim Label46 As System.Windows.Forms.Label
        Dim Label48 As System.Windows.Forms.Label
        Dim Label50 As System.Windows.Forms.Label
        Dim Label32 As System.Windows.Forms.Label
        Dim GcDateYear1 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField
        Dim DateLiteralDisplayField1 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim GcDateMonth1 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField
        Dim DateLiteralDisplayField2 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim GcDateDay1 As GrapeCity.Win.Editors.Fields.DateDayDisplayField = New GrapeCity.Win.Editors.Fields.DateDayDisplayField
        Dim DateLiteralDisplayField3 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim GcDateWeekday1 As GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField = New GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField
        Dim DateLiteralDisplayField4 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim GcDateHour1 As GrapeCity.Win.Editors.Fields.DateHourDisplayField = New GrapeCity.Win.Editors.Fields.DateHourDisplayField
        Dim DateLiteralDisplayField5 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim GcDateMinute1 As GrapeCity.Win.Editors.Fields.DateMinuteDisplayField = New GrapeCity.Win.Editors.Fields.DateMinuteDisplayField
        Dim DateLiteralDisplayField6 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim GcDateSecond1 As GrapeCity.Win.Editors.Fields.DateSecondDisplayField = New GrapeCity.Win.Editors.Fields.DateSecondDisplayField
        Dim GcDateYear2 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField
        Dim DateLiteralDisplayField7 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim GcDateMonth2 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField
        Dim DateLiteralDisplayField8 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim GcDateDay2 As GrapeCity.Win.Editors.Fields.DateDayDisplayField = New GrapeCity.Win.Editors.Fields.DateDayDisplayField
        Dim DateLiteralDisplayField9 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim GcDateWeekday2 As GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField = New GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField
        Dim DateLiteralDisplayField10 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim GcDateHour2 As GrapeCity.Win.Editors.Fields.DateHourDisplayField = New GrapeCity.Win.Editors.Fields.DateHourDisplayField
        Dim DateLiteralDisplayField11 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim GcDateMinute2 As GrapeCity.Win.Editors.Fields.DateMinuteDisplayField = New GrapeCity.Win.Editors.Fields.DateMinuteDisplayField
        Dim DateLiteralDisplayField12 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim GcDateSecond2 As GrapeCity.Win.Editors.Fields.DateSecondDisplayField = New GrapeCity.Win.Editors.Fields.DateSecondDisplayField
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CharterOrderForm))
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField2 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField2 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField3 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField3 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField4 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField4 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField5 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField5 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField6 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField6 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField7 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField7 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField8 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField8 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberIntegerPartDisplayField9 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberDecimalSeparatorDisplayField1 As GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalSeparatorDisplayField
        Dim NumberDecimalPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberDecimalPartDisplayField
        Dim NumberSignDisplayField9 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField10 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField10 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField11 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField11 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField12 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField12 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField13 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField13 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField14 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField14 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField15 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField15 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField16 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField16 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField17 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField17 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField18 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField18 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField19 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField19 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField20 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField20 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField21 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField21 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField22 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField22 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField23 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField23 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField24 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField24 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField25 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Dim NumberSignDisplayField25 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField
        Dim NumberIntegerPartDisplayField26 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField
        Me.lblExtra4 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblExtra3 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblExtra1 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.lblExtra2 = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        Me.dwnRegDate = New GrapeCity.Win.Editors.DropDownButton
        Me.tblBase = New System.Windows.Forms.TableLayoutPanel
        Me.tlpCommands = New System.Windows.Forms.TableLayoutPanel
        Me.btn02 = New Belmeren.dss.Business.FunctionButton
        Me.btn03 = New Belmeren.dss.Business.FunctionButton
        Me.btn04 = New Belmeren.dss.Business.FunctionButton
        Me.btn05 = New Belmeren.dss.Business.FunctionButton
        Me.btn06 = New Belmeren.dss.Business.FunctionButton
        Me.btn07 = New Belmeren.dss.Business.FunctionButton
        Me.btn08 = New Belmeren.dss.Business.FunctionButton
        Me.btn09 = New Belmeren.dss.Business.FunctionButton
        Me.btn01 = New Belmeren.dss.Business.FunctionButton
        Me.btn10 = New Belmeren.dss.Business.FunctionButton
        Me.btn11 = New Belmeren.dss.Business.FunctionButton
        Me.btn12 = New Belmeren.dss.Business.FunctionButton
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel
        Me.tlpNote = New System.Windows.Forms.TableLayoutPanel
        Me.txtNoteOrder = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.txtNoteAccount = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.chkTuuchi = New Belmeren.Tools.Controls2.ExCheckBox(Me.components)
        Me.pnlUpdate = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtUpdater = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.txtRegister = New Belmeren.Tools.Controls2.ExGcTextBox(Me.components)
        Me.dateUpdate = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.dateRegist = New Belmeren.Tools.Controls2.ExGcDate(Me.components)
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel
        Me.cstClient = New Belmeren.dss.Business.CustomerControl
        Me.cstAccount = New Belmeren.dss.Business.CustomerControl
        Me.payment = New Belmeren.dss.Business.PaymentControl
        Me.pnlManey = New System.Windows.Forms.Panel
        Me.tlpTotal = New System.Windows.Forms.TableLayoutPanel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label19 = New System.Windows.Forms.Label
        Me.numAdvance = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.Label29 = New System.Windows.Forms.Label
        Me.numTotal = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numTax = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numSubtotal = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.ShapeContainer3 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.Label16 = New System.Windows.Forms.Label
        Me.tlpCharge = New System.Windows.Forms.TableLayoutPanel
        Me.Label39 = New System.Windows.Forms.Label
        Me.pnlPayment = New System.Windows.Forms.Panel
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.numMonthly = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numSingly = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.numDiscount = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.btnOption = New System.Windows.Forms.Button
        Me.numExeed = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numOvertime = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceOption = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceExeed = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceOvertime = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.LineShape5 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.LineShape3 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.numPriceAdvanceOption = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceLocal = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.numPriceTransport = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.Label47 = New System.Windows.Forms.Label
        Me.numPriceSend = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.numPriceTollway = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numPriceAdvanceOther = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.ShapeContainer4 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.grpRider = New System.Windows.Forms.GroupBox
        Me.numDriverAdvance = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numExtra4 = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numExtra3 = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numDriverTotal = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numAgreed = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numExtra1 = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numExtra2 = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.numEndMin = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numEndHour = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numBeginMin = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.numBeginHour = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.cboRider = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.grpPattern = New System.Windows.Forms.GroupBox
        Me.numDistance = New Belmeren.Tools.Controls2.ExGcNumber(Me.components)
        Me.Label52 = New System.Windows.Forms.Label
        Me.cboPattern = New Belmeren.dss.Business.BizComboBox(Me.components)
        Me.tlpHeader = New System.Windows.Forms.TableLayoutPanel
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblStatusName = New System.Windows.Forms.Label
        Me.txtOrderCode = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.lblBizDay = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.GcNumberValidator1 = New GrapeCity.Win.Editors.GcNumberValidator
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        lblNoteSeikyu = New System.Windows.Forms.Label
        lblNoteDenpyo = New System.Windows.Forms.Label
        Label31 = New System.Windows.Forms.Label
        Label30 = New System.Windows.Forms.Label
        Label23 = New System.Windows.Forms.Label
        Label22 = New System.Windows.Forms.Label
        Label21 = New System.Windows.Forms.Label
        LineShape4 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Label13 = New System.Windows.Forms.Label
        Label14 = New System.Windows.Forms.Label
        LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Label27 = New System.Windows.Forms.Label
        Label26 = New System.Windows.Forms.Label
        Label20 = New System.Windows.Forms.Label
        Label18 = New System.Windows.Forms.Label
        Label17 = New System.Windows.Forms.Label
        Label7 = New System.Windows.Forms.Label
        Label5 = New System.Windows.Forms.Label
        LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Label36 = New System.Windows.Forms.Label
        Label35 = New System.Windows.Forms.Label
        lblYen03 = New System.Windows.Forms.Label
        lblYen04 = New System.Windows.Forms.Label
        lblYen02 = New System.Windows.Forms.Label
        lblYenOther = New System.Windows.Forms.Label
        lblHyokagaku = New System.Windows.Forms.Label
        lblTotal = New Belmeren.Tools.Controls2.ExLabel(Me.components)
        lblYen01 = New System.Windows.Forms.Label
        lblYenTotal = New System.Windows.Forms.Label
        lblOrderNo = New System.Windows.Forms.Label
        Label37 = New System.Windows.Forms.Label
        Label38 = New System.Windows.Forms.Label
        Label28 = New System.Windows.Forms.Label
        Label42 = New System.Windows.Forms.Label
        Label43 = New System.Windows.Forms.Label
        LineShape6 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Label44 = New System.Windows.Forms.Label
        Label46 = New System.Windows.Forms.Label
        Label48 = New System.Windows.Forms.Label
        Label50 = New System.Windows.Forms.Label
        Label32 = New System.Windows.Forms.Label
        Me.tblBase.SuspendLayout()
        Me.tlpCommands.SuspendLayout()
        Me.tlpBottom.SuspendLayout()
        Me.tlpNote.SuspendLayout()
        CType(Me.txtNoteOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNoteAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlUpdate.SuspendLayout()
        CType(Me.txtUpdater, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRegister, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateRegist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpMain.SuspendLayout()
        Me.pnlManey.SuspendLayout()
        Me.tlpTotal.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.numAdvance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSubtotal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpCharge.SuspendLayout()
        Me.pnlPayment.SuspendLayout()
        CType(Me.numMonthly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSingly, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.numDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numOvertime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceOption, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceExeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceOvertime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.numPriceAdvanceOption, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceTransport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceSend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceTollway, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPriceAdvanceOther, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRider.SuspendLayout()
        CType(Me.numDriverAdvance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExtra4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExtra3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDriverTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAgreed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExtra1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExtra2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numEndMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numEndHour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBeginMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBeginHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPattern.SuspendLayout()
        CType(Me.numDistance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNoteSeikyu
        '
        lblNoteSeikyu.AutoSize = True
        Me.tlpNote.SetColumnSpan(lblNoteSeikyu, 2)
        lblNoteSeikyu.Dock = System.Windows.Forms.DockStyle.Fill
        lblNoteSeikyu.Location = New System.Drawing.Point(400, 0)
        lblNoteSeikyu.Margin = New System.Windows.Forms.Padding(0)
        lblNoteSeikyu.Name = "lblNoteSeikyu"
        lblNoteSeikyu.Size = New System.Drawing.Size(209, 20)
        lblNoteSeikyu.TabIndex = 3
        lblNoteSeikyu.Text = "請求備考（全角38文字まで）"
        lblNoteSeikyu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNoteDenpyo
        '
        lblNoteDenpyo.AutoSize = True
        lblNoteDenpyo.Dock = System.Windows.Forms.DockStyle.Fill
        lblNoteDenpyo.Location = New System.Drawing.Point(8, 0)
        lblNoteDenpyo.Margin = New System.Windows.Forms.Padding(0)
        lblNoteDenpyo.Name = "lblNoteDenpyo"
        lblNoteDenpyo.Size = New System.Drawing.Size(60, 20)
        lblNoteDenpyo.TabIndex = 0
        lblNoteDenpyo.Text = "伝票備考"
        lblNoteDenpyo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Label31.AutoSize = True
        Label31.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label31.Location = New System.Drawing.Point(454, 52)
        Label31.Name = "Label31"
        Label31.Size = New System.Drawing.Size(22, 15)
        Label31.TabIndex = 9
        Label31.Text = "円"
        '
        'Label30
        '
        Label30.AutoSize = True
        Label30.Location = New System.Drawing.Point(458, 13)
        Label30.Name = "Label30"
        Label30.Size = New System.Drawing.Size(17, 12)
        Label30.TabIndex = 8
        Label30.Text = "円"
        '
        'Label23
        '
        Label23.AutoSize = True
        Label23.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label23.Location = New System.Drawing.Point(324, 52)
        Label23.Name = "Label23"
        Label23.Size = New System.Drawing.Size(37, 15)
        Label23.TabIndex = 6
        Label23.Text = "合計"
        '
        'Label22
        '
        Label22.AutoSize = True
        Label22.Location = New System.Drawing.Point(348, 13)
        Label22.Name = "Label22"
        Label22.Size = New System.Drawing.Size(41, 12)
        Label22.TabIndex = 5
        Label22.Text = "消費税"
        '
        'Label21
        '
        Label21.AutoSize = True
        Label21.Location = New System.Drawing.Point(171, 13)
        Label21.Name = "Label21"
        Label21.Size = New System.Drawing.Size(53, 12)
        Label21.TabIndex = 4
        Label21.Text = "売上小計"
        '
        'LineShape4
        '
        LineShape4.BorderColor = System.Drawing.SystemColors.ButtonShadow
        LineShape4.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        LineShape4.Name = "LineShape4"
        LineShape4.X1 = 15
        LineShape4.X2 = 463
        LineShape4.Y1 = 37
        LineShape4.Y2 = 37
        '
        'Label13
        '
        Label13.AutoSize = True
        Label13.Location = New System.Drawing.Point(156, 13)
        Label13.Name = "Label13"
        Label13.Size = New System.Drawing.Size(208, 12)
        Label13.TabIndex = 4
        Label13.Text = "月極金額  (本伝票には加算されません)"
        '
        'Label14
        '
        Label14.AutoSize = True
        Label14.Location = New System.Drawing.Point(314, 46)
        Label14.Name = "Label14"
        Label14.Size = New System.Drawing.Size(53, 12)
        Label14.TabIndex = 5
        Label14.Text = "一便金額"
        '
        'LineShape1
        '
        LineShape1.BorderColor = System.Drawing.SystemColors.ButtonShadow
        LineShape1.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        LineShape1.Name = "LineShape1"
        LineShape1.X1 = 15
        LineShape1.X2 = 463
        LineShape1.Y1 = 35
        LineShape1.Y2 = 35
        '
        'Label27
        '
        Label27.AutoSize = True
        Label27.Location = New System.Drawing.Point(456, 47)
        Label27.Name = "Label27"
        Label27.Size = New System.Drawing.Size(17, 12)
        Label27.TabIndex = 10
        Label27.Text = "円"
        '
        'Label26
        '
        Label26.AutoSize = True
        Label26.Location = New System.Drawing.Point(456, 13)
        Label26.Name = "Label26"
        Label26.Size = New System.Drawing.Size(17, 12)
        Label26.TabIndex = 5
        Label26.Text = "円"
        '
        'Label20
        '
        Label20.AutoSize = True
        Label20.Location = New System.Drawing.Point(310, 118)
        Label20.Name = "Label20"
        Label20.Size = New System.Drawing.Size(61, 12)
        Label20.TabIndex = 17
        Label20.Text = "付加(売上)"
        '
        'Label18
        '
        Label18.AutoSize = True
        Label18.Location = New System.Drawing.Point(293, 46)
        Label18.Name = "Label18"
        Label18.Size = New System.Drawing.Size(77, 12)
        Label18.TabIndex = 8
        Label18.Text = "㎞　　　　　　→"
        '
        'Label17
        '
        Label17.AutoSize = True
        Label17.Location = New System.Drawing.Point(156, 45)
        Label17.Name = "Label17"
        Label17.Size = New System.Drawing.Size(53, 12)
        Label17.TabIndex = 6
        Label17.Text = "超過距離"
        '
        'Label7
        '
        Label7.AutoSize = True
        Label7.Location = New System.Drawing.Point(156, 12)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(53, 12)
        Label7.TabIndex = 1
        Label7.Text = "超過時間"
        '
        'Label5
        '
        Label5.AutoSize = True
        Label5.Location = New System.Drawing.Point(292, 13)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(77, 12)
        Label5.TabIndex = 3
        Label5.Text = "分　　　　　　→"
        '
        'LineShape2
        '
        LineShape2.BorderColor = System.Drawing.SystemColors.ButtonShadow
        LineShape2.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        LineShape2.Name = "LineShape2"
        LineShape2.X1 = 16
        LineShape2.X2 = 464
        LineShape2.Y1 = 35
        LineShape2.Y2 = 35
        '
        'Label36
        '
        Label36.AutoSize = True
        Label36.Location = New System.Drawing.Point(444, 56)
        Label36.Name = "Label36"
        Label36.Size = New System.Drawing.Size(29, 12)
        Label36.TabIndex = 25
        Label36.Text = "立替"
        '
        'Label35
        '
        Label35.AutoSize = True
        Label35.Location = New System.Drawing.Point(540, 56)
        Label35.Margin = New System.Windows.Forms.Padding(0)
        Label35.Name = "Label35"
        Label35.Size = New System.Drawing.Size(17, 12)
        Label35.TabIndex = 27
        Label35.Text = "円"
        Label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYen03
        '
        lblYen03.AutoSize = True
        lblYen03.Location = New System.Drawing.Point(425, 83)
        lblYen03.Margin = New System.Windows.Forms.Padding(0)
        lblYen03.Name = "lblYen03"
        lblYen03.Size = New System.Drawing.Size(17, 12)
        lblYen03.TabIndex = 24
        lblYen03.Text = "円"
        lblYen03.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYen04
        '
        lblYen04.AutoSize = True
        lblYen04.Location = New System.Drawing.Point(298, 83)
        lblYen04.Margin = New System.Windows.Forms.Padding(0)
        lblYen04.Name = "lblYen04"
        lblYen04.Size = New System.Drawing.Size(17, 12)
        lblYen04.TabIndex = 21
        lblYen04.Text = "円"
        lblYen04.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYen02
        '
        lblYen02.AutoSize = True
        lblYen02.Location = New System.Drawing.Point(298, 56)
        lblYen02.Margin = New System.Windows.Forms.Padding(0)
        lblYen02.Name = "lblYen02"
        lblYen02.Size = New System.Drawing.Size(17, 12)
        lblYen02.TabIndex = 15
        lblYen02.Text = "円"
        lblYen02.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYenOther
        '
        lblYenOther.AutoSize = True
        lblYenOther.Location = New System.Drawing.Point(425, 56)
        lblYenOther.Margin = New System.Windows.Forms.Padding(0)
        lblYenOther.Name = "lblYenOther"
        lblYenOther.Size = New System.Drawing.Size(17, 12)
        lblYenOther.TabIndex = 18
        lblYenOther.Text = "円"
        lblYenOther.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHyokagaku
        '
        lblHyokagaku.AutoSize = True
        lblHyokagaku.Location = New System.Drawing.Point(39, 56)
        lblHyokagaku.Name = "lblHyokagaku"
        lblHyokagaku.Size = New System.Drawing.Size(41, 12)
        lblHyokagaku.TabIndex = 10
        lblHyokagaku.Text = "下払額"
        lblHyokagaku.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal
        '
        lblTotal.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblTotal.Location = New System.Drawing.Point(435, 79)
        lblTotal.Margin = New System.Windows.Forms.Padding(0)
        lblTotal.Name = "lblTotal"
        lblTotal.Size = New System.Drawing.Size(40, 20)
        lblTotal.TabIndex = 28
        lblTotal.Text = "合計"
        lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblYen01
        '
        lblYen01.AutoSize = True
        lblYen01.Location = New System.Drawing.Point(173, 56)
        lblYen01.Margin = New System.Windows.Forms.Padding(0)
        lblYen01.Name = "lblYen01"
        lblYen01.Size = New System.Drawing.Size(17, 12)
        lblYen01.TabIndex = 12
        lblYen01.Text = "円"
        lblYen01.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYenTotal
        '
        lblYenTotal.AutoSize = True
        lblYenTotal.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblYenTotal.Location = New System.Drawing.Point(539, 83)
        lblYenTotal.Margin = New System.Windows.Forms.Padding(0)
        lblYenTotal.Name = "lblYenTotal"
        lblYenTotal.Size = New System.Drawing.Size(18, 12)
        lblYenTotal.TabIndex = 30
        lblYenTotal.Text = "円"
        lblYenTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOrderNo
        '
        lblOrderNo.AutoSize = True
        lblOrderNo.Dock = System.Windows.Forms.DockStyle.Fill
        lblOrderNo.Location = New System.Drawing.Point(11, 0)
        lblOrderNo.Name = "lblOrderNo"
        lblOrderNo.Size = New System.Drawing.Size(54, 22)
        lblOrderNo.TabIndex = 2
        lblOrderNo.Text = "伝票番号"
        lblOrderNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label37
        '
        Label37.AutoSize = True
        Label37.Location = New System.Drawing.Point(456, 81)
        Label37.Name = "Label37"
        Label37.Size = New System.Drawing.Size(17, 12)
        Label37.TabIndex = 12
        Label37.Text = "円"
        '
        'Label38
        '
        Label38.AutoSize = True
        Label38.Location = New System.Drawing.Point(314, 81)
        Label38.Name = "Label38"
        Label38.Size = New System.Drawing.Size(53, 12)
        Label38.TabIndex = 16
        Label38.Text = "顧客値引"
        '
        'Label28
        '
        Label28.AutoSize = True
        Label28.Location = New System.Drawing.Point(456, 117)
        Label28.Name = "Label28"
        Label28.Size = New System.Drawing.Size(17, 12)
        Label28.TabIndex = 19
        Label28.Text = "円"
        '
        'Label42
        '
        Label42.AutoSize = True
        Label42.Location = New System.Drawing.Point(335, 13)
        Label42.Name = "Label42"
        Label42.Size = New System.Drawing.Size(53, 12)
        Label42.TabIndex = 4
        Label42.Text = "高速料金"
        '
        'Label43
        '
        Label43.AutoSize = True
        Label43.Location = New System.Drawing.Point(324, 46)
        Label43.Name = "Label43"
        Label43.Size = New System.Drawing.Size(64, 12)
        Label43.TabIndex = 5
        Label43.Text = "その他料金"
        '
        'LineShape6
        '
        LineShape6.BorderColor = System.Drawing.SystemColors.ButtonShadow
        LineShape6.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        LineShape6.Name = "LineShape1"
        LineShape6.X1 = 15
        LineShape6.X2 = 463
        LineShape6.Y1 = 35
        LineShape6.Y2 = 35
        '
        'Label44
        '
        Label44.AutoSize = True
        Label44.Location = New System.Drawing.Point(25, 13)
        Label44.Name = "Label44"
        Label44.Size = New System.Drawing.Size(53, 12)
        Label44.TabIndex = 4
        Label44.Text = "発送料金"
        '
        'Label46
        '
        Label46.AutoSize = True
        Label46.Location = New System.Drawing.Point(12, 46)
        Label46.Name = "Label46"
        Label46.Size = New System.Drawing.Size(65, 12)
        Label46.TabIndex = 4
        Label46.Text = "交通宿泊費"
        '
        'Label48
        '
        Label48.AutoSize = True
        Label48.Location = New System.Drawing.Point(174, 46)
        Label48.Name = "Label48"
        Label48.Size = New System.Drawing.Size(61, 12)
        Label48.TabIndex = 4
        Label48.Text = "付加(立替)"
        '
        'Label50
        '
        Label50.AutoSize = True
        Label50.Location = New System.Drawing.Point(174, 13)
        Label50.Name = "Label50"
        Label50.Size = New System.Drawing.Size(65, 12)
        Label50.TabIndex = 4
        Label50.Text = "現地発送料"
        '
        'Label32
        '
        Label32.AutoSize = True
        Label32.Location = New System.Drawing.Point(172, 55)
        Label32.Name = "Label32"
        Label32.Size = New System.Drawing.Size(53, 12)
        Label32.TabIndex = 11
        Label32.Text = "立替小計"
        '
        'lblExtra4
        '
        Me.lblExtra4.AutoEllipsis = True
        Me.lblExtra4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExtra4.Location = New System.Drawing.Point(316, 79)
        Me.lblExtra4.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblExtra4.Name = "lblExtra4"
        Me.lblExtra4.Size = New System.Drawing.Size(49, 20)
        Me.lblExtra4.TabIndex = 22
        Me.lblExtra4.Text = "その他4"
        Me.lblExtra4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblExtra3
        '
        Me.lblExtra3.AutoEllipsis = True
        Me.lblExtra3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExtra3.Location = New System.Drawing.Point(192, 79)
        Me.lblExtra3.Margin = New System.Windows.Forms.Padding(0)
        Me.lblExtra3.Name = "lblExtra3"
        Me.lblExtra3.Size = New System.Drawing.Size(48, 20)
        Me.lblExtra3.TabIndex = 19
        Me.lblExtra3.Text = "その他3"
        Me.lblExtra3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblExtra1
        '
        Me.lblExtra1.AutoEllipsis = True
        Me.lblExtra1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExtra1.Location = New System.Drawing.Point(191, 52)
        Me.lblExtra1.Margin = New System.Windows.Forms.Padding(0)
        Me.lblExtra1.Name = "lblExtra1"
        Me.lblExtra1.Size = New System.Drawing.Size(49, 20)
        Me.lblExtra1.TabIndex = 13
        Me.lblExtra1.Text = "その他1"
        Me.lblExtra1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblExtra2
        '
        Me.lblExtra2.AutoEllipsis = True
        Me.lblExtra2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExtra2.Location = New System.Drawing.Point(316, 52)
        Me.lblExtra2.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblExtra2.Name = "lblExtra2"
        Me.lblExtra2.Size = New System.Drawing.Size(49, 20)
        Me.lblExtra2.TabIndex = 16
        Me.lblExtra2.Text = "その他2"
        Me.lblExtra2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dwnRegDate
        '
        Me.dwnRegDate.Name = "dwnRegDate"
        '
        'tblBase
        '
        Me.tblBase.ColumnCount = 1
        Me.tblBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.Controls.Add(Me.tlpCommands, 0, 7)
        Me.tblBase.Controls.Add(Me.tlpBottom, 0, 5)
        Me.tblBase.Controls.Add(Me.tlpMain, 0, 3)
        Me.tblBase.Controls.Add(Me.tlpHeader, 0, 1)
        Me.tblBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblBase.Location = New System.Drawing.Point(0, 0)
        Me.tblBase.Margin = New System.Windows.Forms.Padding(0)
        Me.tblBase.Name = "tblBase"
        Me.tblBase.RowCount = 9
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tblBase.Size = New System.Drawing.Size(1234, 712)
        Me.tblBase.TabIndex = 0
        '
        'tlpCommands
        '
        Me.tlpCommands.BackColor = System.Drawing.Color.Transparent
        Me.tlpCommands.ColumnCount = 17
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpCommands.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpCommands.Controls.Add(Me.btn02, 2, 0)
        Me.tlpCommands.Controls.Add(Me.btn03, 3, 0)
        Me.tlpCommands.Controls.Add(Me.btn04, 4, 0)
        Me.tlpCommands.Controls.Add(Me.btn05, 6, 0)
        Me.tlpCommands.Controls.Add(Me.btn06, 7, 0)
        Me.tlpCommands.Controls.Add(Me.btn07, 8, 0)
        Me.tlpCommands.Controls.Add(Me.btn08, 9, 0)
        Me.tlpCommands.Controls.Add(Me.btn09, 11, 0)
        Me.tlpCommands.Controls.Add(Me.btn01, 1, 0)
        Me.tlpCommands.Controls.Add(Me.btn10, 12, 0)
        Me.tlpCommands.Controls.Add(Me.btn11, 13, 0)
        Me.tlpCommands.Controls.Add(Me.btn12, 15, 0)
        Me.tlpCommands.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCommands.Location = New System.Drawing.Point(0, 676)
        Me.tlpCommands.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpCommands.Name = "tlpCommands"
        Me.tlpCommands.RowCount = 1
        Me.tlpCommands.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCommands.Size = New System.Drawing.Size(1234, 30)
        Me.tlpCommands.TabIndex = 1
        '
        'btn02
        '
        Me.btn02.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn02.Location = New System.Drawing.Point(103, 0)
        Me.btn02.Margin = New System.Windows.Forms.Padding(0)
        Me.btn02.Name = "btn02"
        Me.btn02.Size = New System.Drawing.Size(95, 30)
        Me.btn02.TabIndex = 4
        Me.btn02.UseVisualStyleBackColor = True
        '
        'btn03
        '
        Me.btn03.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn03.Location = New System.Drawing.Point(198, 0)
        Me.btn03.Margin = New System.Windows.Forms.Padding(0)
        Me.btn03.Name = "btn03"
        Me.btn03.Size = New System.Drawing.Size(95, 30)
        Me.btn03.TabIndex = 5
        Me.btn03.UseVisualStyleBackColor = True
        '
        'btn04
        '
        Me.btn04.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn04.Location = New System.Drawing.Point(293, 0)
        Me.btn04.Margin = New System.Windows.Forms.Padding(0)
        Me.btn04.Name = "btn04"
        Me.btn04.Size = New System.Drawing.Size(95, 30)
        Me.btn04.TabIndex = 6
        Me.btn04.UseVisualStyleBackColor = True
        '
        'btn05
        '
        Me.btn05.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn05.Location = New System.Drawing.Point(423, 0)
        Me.btn05.Margin = New System.Windows.Forms.Padding(0)
        Me.btn05.Name = "btn05"
        Me.btn05.Size = New System.Drawing.Size(95, 30)
        Me.btn05.TabIndex = 7
        Me.btn05.UseVisualStyleBackColor = True
        '
        'btn06
        '
        Me.btn06.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn06.Location = New System.Drawing.Point(518, 0)
        Me.btn06.Margin = New System.Windows.Forms.Padding(0)
        Me.btn06.Name = "btn06"
        Me.btn06.Size = New System.Drawing.Size(95, 30)
        Me.btn06.TabIndex = 8
        Me.btn06.UseVisualStyleBackColor = True
        '
        'btn07
        '
        Me.btn07.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn07.Location = New System.Drawing.Point(613, 0)
        Me.btn07.Margin = New System.Windows.Forms.Padding(0)
        Me.btn07.Name = "btn07"
        Me.btn07.Size = New System.Drawing.Size(95, 30)
        Me.btn07.TabIndex = 9
        Me.btn07.UseVisualStyleBackColor = True
        '
        'btn08
        '
        Me.btn08.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn08.Location = New System.Drawing.Point(708, 0)
        Me.btn08.Margin = New System.Windows.Forms.Padding(0)
        Me.btn08.Name = "btn08"
        Me.btn08.Size = New System.Drawing.Size(95, 30)
        Me.btn08.TabIndex = 10
        Me.btn08.UseVisualStyleBackColor = True
        '
        'btn09
        '
        Me.btn09.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn09.Location = New System.Drawing.Point(838, 0)
        Me.btn09.Margin = New System.Windows.Forms.Padding(0)
        Me.btn09.Name = "btn09"
        Me.btn09.Size = New System.Drawing.Size(95, 30)
        Me.btn09.TabIndex = 11
        Me.btn09.UseVisualStyleBackColor = True
        '
        'btn01
        '
        Me.btn01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn01.Location = New System.Drawing.Point(8, 0)
        Me.btn01.Margin = New System.Windows.Forms.Padding(0)
        Me.btn01.Name = "btn01"
        Me.btn01.Size = New System.Drawing.Size(95, 30)
        Me.btn01.TabIndex = 12
        Me.btn01.UseVisualStyleBackColor = True
        '
        'btn10
        '
        Me.btn10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn10.Location = New System.Drawing.Point(933, 0)
        Me.btn10.Margin = New System.Windows.Forms.Padding(0)
        Me.btn10.Name = "btn10"
        Me.btn10.Size = New System.Drawing.Size(95, 30)
        Me.btn10.TabIndex = 13
        Me.btn10.UseVisualStyleBackColor = True
        '
        'btn11
        '
        Me.btn11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn11.Location = New System.Drawing.Point(1028, 0)
        Me.btn11.Margin = New System.Windows.Forms.Padding(0)
        Me.btn11.Name = "btn11"
        Me.btn11.Size = New System.Drawing.Size(95, 30)
        Me.btn11.TabIndex = 14
        Me.btn11.UseVisualStyleBackColor = True
        '
        'btn12
        '
        Me.btn12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn12.Location = New System.Drawing.Point(1131, 0)
        Me.btn12.Margin = New System.Windows.Forms.Padding(0)
        Me.btn12.Name = "btn12"
        Me.btn12.Size = New System.Drawing.Size(95, 30)
        Me.btn12.TabIndex = 15
        Me.btn12.UseVisualStyleBackColor = True
        '
        'tlpBottom
        '
        Me.tlpBottom.ColumnCount = 2
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpBottom.Controls.Add(Me.tlpNote, 1, 0)
        Me.tlpBottom.Controls.Add(Me.pnlUpdate, 0, 0)
        Me.tlpBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpBottom.Location = New System.Drawing.Point(0, 604)
        Me.tlpBottom.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpBottom.Name = "tlpBottom"
        Me.tlpBottom.RowCount = 1
        Me.tlpBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottom.Size = New System.Drawing.Size(1234, 66)
        Me.tlpBottom.TabIndex = 2
        '
        'tlpNote
        '
        Me.tlpNote.ColumnCount = 8
        Me.tlpNote.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpNote.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpNote.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpNote.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpNote.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpNote.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpNote.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 129.0!))
        Me.tlpNote.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpNote.Controls.Add(lblNoteDenpyo, 1, 0)
        Me.tlpNote.Controls.Add(Me.txtNoteOrder, 1, 1)
        Me.tlpNote.Controls.Add(Me.txtNoteAccount, 5, 1)
        Me.tlpNote.Controls.Add(lblNoteSeikyu, 5, 0)
        Me.tlpNote.Controls.Add(Me.chkTuuchi, 2, 0)
        Me.tlpNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpNote.Location = New System.Drawing.Point(617, 0)
        Me.tlpNote.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpNote.Name = "tlpNote"
        Me.tlpNote.RowCount = 3
        Me.tlpNote.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpNote.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpNote.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.tlpNote.Size = New System.Drawing.Size(617, 66)
        Me.tlpNote.TabIndex = 1
        '
        'txtNoteOrder
        '
        Me.tlpNote.SetColumnSpan(Me.txtNoteOrder, 3)
        Me.txtNoteOrder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNoteOrder.DropDown.AllowDrop = False
        Me.txtNoteOrder.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtNoteOrder.EllipsisString = "..."
        Me.txtNoteOrder.FieldName = Nothing
        Me.txtNoteOrder.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtNoteOrder.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNoteOrder.HighlightText = True
        Me.txtNoteOrder.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNoteOrder.Location = New System.Drawing.Point(8, 20)
        Me.txtNoteOrder.Margin = New System.Windows.Forms.Padding(0)
        Me.txtNoteOrder.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.TextElement
        Me.txtNoteOrder.Multiline = True
        Me.txtNoteOrder.Name = "txtNoteOrder"
        Me.txtNoteOrder.ScrollBarMode = GrapeCity.Win.Editors.ScrollBarMode.Fixed
        Me.txtNoteOrder.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNoteOrder.Size = New System.Drawing.Size(388, 40)
        Me.txtNoteOrder.TabIndex = 1
        Me.txtNoteOrder.WrapMode = GrapeCity.Win.Editors.WrapMode.CharWrap
        '
        'txtNoteAccount
        '
        Me.tlpNote.SetColumnSpan(Me.txtNoteAccount, 2)
        Me.txtNoteAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNoteAccount.DropDown.AllowDrop = False
        Me.txtNoteAccount.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtNoteAccount.EllipsisString = "..."
        Me.txtNoteAccount.FieldName = Nothing
        Me.txtNoteAccount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtNoteAccount.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNoteAccount.HighlightText = True
        Me.txtNoteAccount.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNoteAccount.Location = New System.Drawing.Point(400, 20)
        Me.txtNoteAccount.Margin = New System.Windows.Forms.Padding(0)
        Me.txtNoteAccount.MaxLength = 38
        Me.txtNoteAccount.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.TextElement
        Me.txtNoteAccount.Multiline = True
        Me.txtNoteAccount.Name = "txtNoteAccount"
        Me.txtNoteAccount.ScrollBarMode = GrapeCity.Win.Editors.ScrollBarMode.Fixed
        Me.txtNoteAccount.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNoteAccount.Size = New System.Drawing.Size(209, 40)
        Me.txtNoteAccount.TabIndex = 4
        '
        'chkTuuchi
        '
        Me.chkTuuchi.AutoSize = True
        Me.chkTuuchi.Checked = True
        Me.chkTuuchi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTuuchi.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.chkTuuchi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkTuuchi.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkTuuchi.Location = New System.Drawing.Point(68, 0)
        Me.chkTuuchi.Margin = New System.Windows.Forms.Padding(0)
        Me.chkTuuchi.Name = "chkTuuchi"
        Me.chkTuuchi.ReadOnly = True
        Me.chkTuuchi.Size = New System.Drawing.Size(208, 20)
        Me.chkTuuchi.TabIndex = 2
        Me.chkTuuchi.TabStop = False
        Me.chkTuuchi.Text = "通知"
        Me.chkTuuchi.UseVisualStyleBackColor = True
        '
        'pnlUpdate
        '
        Me.pnlUpdate.Controls.Add(Me.Label4)
        Me.pnlUpdate.Controls.Add(Me.Label3)
        Me.pnlUpdate.Controls.Add(Me.Label2)
        Me.pnlUpdate.Controls.Add(Me.Label1)
        Me.pnlUpdate.Controls.Add(Me.txtUpdater)
        Me.pnlUpdate.Controls.Add(Me.txtRegister)
        Me.pnlUpdate.Controls.Add(Me.dateUpdate)
        Me.pnlUpdate.Controls.Add(Me.dateRegist)
        Me.pnlUpdate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlUpdate.Location = New System.Drawing.Point(0, 0)
        Me.pnlUpdate.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlUpdate.Name = "pnlUpdate"
        Me.pnlUpdate.Size = New System.Drawing.Size(617, 66)
        Me.pnlUpdate.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(278, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "更新者"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(278, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "登録者"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "更新日時"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "登録日時"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Visible = False
        '
        'txtUpdater
        '
        Me.txtUpdater.BackColor = System.Drawing.Color.AliceBlue
        Me.txtUpdater.DropDown.AllowDrop = False
        Me.txtUpdater.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtUpdater.EllipsisString = "..."
        Me.txtUpdater.FieldName = Nothing
        Me.txtUpdater.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtUpdater.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtUpdater.HighlightText = True
        Me.txtUpdater.Location = New System.Drawing.Point(325, 37)
        Me.txtUpdater.Name = "txtUpdater"
        Me.txtUpdater.ReadOnly = True
        Me.txtUpdater.Size = New System.Drawing.Size(120, 20)
        Me.txtUpdater.TabIndex = 7
        Me.txtUpdater.TabStop = False
        '
        'txtRegister
        '
        Me.txtRegister.BackColor = System.Drawing.Color.AliceBlue
        Me.txtRegister.DropDown.AllowDrop = False
        Me.txtRegister.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtRegister.EllipsisString = "..."
        Me.txtRegister.FieldName = Nothing
        Me.txtRegister.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.txtRegister.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRegister.HighlightText = True
        Me.txtRegister.Location = New System.Drawing.Point(325, 9)
        Me.txtRegister.Name = "txtRegister"
        Me.txtRegister.ReadOnly = True
        Me.txtRegister.Size = New System.Drawing.Size(120, 20)
        Me.txtRegister.TabIndex = 3
        Me.txtRegister.TabStop = False
        Me.txtRegister.Visible = False
        '
        'dateUpdate
        '
        Me.dateUpdate.AlternateText.DisplayNull.Text = " "
        Me.dateUpdate.AlternateText.Null.Text = " "
        Me.dateUpdate.BackColor = System.Drawing.Color.AliceBlue
        Me.dateUpdate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        GcDateYear1.ShowLeadingZero = True
        DateLiteralDisplayField1.Text = "/"
        GcDateMonth1.ShowLeadingZero = True
        DateLiteralDisplayField2.Text = "/"
        GcDateDay1.ShowLeadingZero = True
        DateLiteralDisplayField3.Text = " ("
        GcDateWeekday1.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Narrow
        DateLiteralDisplayField4.Text = ") "
        GcDateHour1.ShowLeadingZero = True
        DateLiteralDisplayField5.Text = ":"
        GcDateMinute1.ShowLeadingZero = True
        DateLiteralDisplayField6.Text = ":"
        GcDateSecond1.ShowLeadingZero = True
        Me.dateUpdate.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {GcDateYear1, DateLiteralDisplayField1, GcDateMonth1, DateLiteralDisplayField2, GcDateDay1, DateLiteralDisplayField3, GcDateWeekday1, DateLiteralDisplayField4, GcDateHour1, DateLiteralDisplayField5, GcDateMinute1, DateLiteralDisplayField6, GcDateSecond1})
        Me.dateUpdate.DisplayFormat = "yyyy/MM/dd (ddd) HH:mm:ss"
        Me.dateUpdate.DropDown.AllowDrop = False
        Me.dateUpdate.FieldName = Nothing
        Me.dateUpdate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.dateUpdate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dateUpdate.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.dateUpdate.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.dateUpdate.Location = New System.Drawing.Point(85, 37)
        Me.dateUpdate.Name = "dateUpdate"
        Me.dateUpdate.ReadOnly = True
        Me.dateUpdate.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.PostDisplay
        Me.dateUpdate.Size = New System.Drawing.Size(165, 20)
        Me.dateUpdate.TabIndex = 5
        Me.dateUpdate.TabStop = False
        Me.dateUpdate.Value = New Date(2009, 7, 1, 18, 54, 26, 0)
        '
        'dateRegist
        '
        Me.dateRegist.AlternateText.DisplayNull.Text = " "
        Me.dateRegist.AlternateText.Null.Text = " "
        Me.dateRegist.BackColor = System.Drawing.Color.AliceBlue
        Me.dateRegist.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        GcDateYear2.ShowLeadingZero = True
        DateLiteralDisplayField7.Text = "/"
        GcDateMonth2.ShowLeadingZero = True
        DateLiteralDisplayField8.Text = "/"
        GcDateDay2.ShowLeadingZero = True
        DateLiteralDisplayField9.Text = " ("
        GcDateWeekday2.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Narrow
        DateLiteralDisplayField10.Text = ") "
        GcDateHour2.ShowLeadingZero = True
        DateLiteralDisplayField11.Text = ":"
        GcDateMinute2.ShowLeadingZero = True
        DateLiteralDisplayField12.Text = ":"
        GcDateSecond2.ShowLeadingZero = True
        Me.dateRegist.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {GcDateYear2, DateLiteralDisplayField7, GcDateMonth2, DateLiteralDisplayField8, GcDateDay2, DateLiteralDisplayField9, GcDateWeekday2, DateLiteralDisplayField10, GcDateHour2, DateLiteralDisplayField11, GcDateMinute2, DateLiteralDisplayField12, GcDateSecond2})
        Me.dateRegist.DisplayFormat = "yyyy/MM/dd (ddd) HH:mm:ss"
        Me.dateRegist.DropDown.AllowDrop = False
        Me.dateRegist.FieldName = Nothing
        Me.dateRegist.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.dateRegist.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dateRegist.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.dateRegist.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.dateRegist.Location = New System.Drawing.Point(85, 9)
        Me.dateRegist.Name = "dateRegist"
        Me.dateRegist.ReadOnly = True
        Me.dateRegist.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.PostDisplay
        Me.dateRegist.Size = New System.Drawing.Size(165, 20)
        Me.dateRegist.TabIndex = 1
        Me.dateRegist.TabStop = False
        Me.dateRegist.Value = New Date(2009, 7, 1, 18, 54, 18, 0)
        Me.dateRegist.Visible = False
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 5
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tlpMain.Controls.Add(Me.cstClient, 1, 0)
        Me.tlpMain.Controls.Add(Me.cstAccount, 1, 2)
        Me.tlpMain.Controls.Add(Me.payment, 1, 3)
        Me.tlpMain.Controls.Add(Me.pnlManey, 3, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 34)
        Me.tlpMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 148.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 148.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Size = New System.Drawing.Size(1234, 564)
        Me.tlpMain.TabIndex = 0
        '
        'cstClient
        '
        Me.cstClient.AccountControl = Me.cstAccount
        Me.cstClient.BackColor = System.Drawing.Color.Transparent
        Me.cstClient.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Info
        Me.cstClient.CustomerType = Belmeren.dss.Business.CustomerType.None
        Me.cstClient.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cstClient.EditType = Belmeren.dss.Forms2.EditType.Modify
        Me.cstClient.FixButtonCaption = Nothing
        Me.cstClient.IsButtonAddressEnabled = False
        Me.cstClient.IsEditable = False
        Me.cstClient.IsOperation = False
        Me.cstClient.IsReadOnly = False
        Me.cstClient.IsRegular = False
        Me.cstClient.IsSelected = False
        Me.cstClient.IsVisible = False
        Me.cstClient.Location = New System.Drawing.Point(8, 0)
        Me.cstClient.Margin = New System.Windows.Forms.Padding(0)
        Me.cstClient.Name = "cstClient"
        Me.cstClient.Size = New System.Drawing.Size(606, 148)
        Me.cstClient.TabIndex = 0
        '
        'cstAccount
        '
        Me.cstAccount.BackColor = System.Drawing.Color.Transparent
        Me.cstAccount.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Info
        Me.cstAccount.CustomerType = Belmeren.dss.Business.CustomerType.Account
        Me.cstAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cstAccount.EditType = Belmeren.dss.Forms2.EditType.Modify
        Me.cstAccount.FixButtonCaption = Nothing
        Me.cstAccount.IsButtonAddressEnabled = False
        Me.cstAccount.IsCustomerSearchMonthly = True
        Me.cstAccount.IsEditable = False
        Me.cstAccount.IsOperation = False
        Me.cstAccount.IsReadOnly = False
        Me.cstAccount.IsRegular = False
        Me.cstAccount.IsSelected = False
        Me.cstAccount.IsVisible = False
        Me.cstAccount.Location = New System.Drawing.Point(8, 168)
        Me.cstAccount.Margin = New System.Windows.Forms.Padding(0)
        Me.cstAccount.Name = "cstAccount"
        Me.cstAccount.Size = New System.Drawing.Size(606, 148)
        Me.cstAccount.TabIndex = 1
        '
        'payment
        '
        Me.payment.BackColor = System.Drawing.Color.Transparent
        Me.payment.BackgroundImage = CType(resources.GetObject("payment.BackgroundImage"), System.Drawing.Image)
        Me.payment.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.payment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.payment.Location = New System.Drawing.Point(8, 316)
        Me.payment.Margin = New System.Windows.Forms.Padding(0)
        Me.payment.Name = "payment"
        Me.payment.Size = New System.Drawing.Size(606, 140)
        Me.payment.TabIndex = 2
        '
        'pnlManey
        '
        Me.pnlManey.Controls.Add(Me.tlpTotal)
        Me.pnlManey.Controls.Add(Me.tlpCharge)
        Me.pnlManey.Controls.Add(Me.grpRider)
        Me.pnlManey.Controls.Add(Me.grpPattern)
        Me.pnlManey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlManey.Location = New System.Drawing.Point(622, 0)
        Me.pnlManey.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlManey.Name = "pnlManey"
        Me.tlpMain.SetRowSpan(Me.pnlManey, 5)
        Me.pnlManey.Size = New System.Drawing.Size(606, 564)
        Me.pnlManey.TabIndex = 3
        '
        'tlpTotal
        '
        Me.tlpTotal.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpTotal.ColumnCount = 2
        Me.tlpTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpTotal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTotal.Controls.Add(Me.Panel6, 1, 0)
        Me.tlpTotal.Controls.Add(Me.Label16, 0, 0)
        Me.tlpTotal.Location = New System.Drawing.Point(19, 466)
        Me.tlpTotal.Name = "tlpTotal"
        Me.tlpTotal.RowCount = 1
        Me.tlpTotal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTotal.Size = New System.Drawing.Size(568, 82)
        Me.tlpTotal.TabIndex = 9
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Panel1)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(82, 1)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(485, 80)
        Me.Panel6.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Label32)
        Me.Panel1.Controls.Add(Me.numAdvance)
        Me.Panel1.Controls.Add(Label31)
        Me.Panel1.Controls.Add(Label30)
        Me.Panel1.Controls.Add(Me.Label29)
        Me.Panel1.Controls.Add(Label23)
        Me.Panel1.Controls.Add(Label22)
        Me.Panel1.Controls.Add(Label21)
        Me.Panel1.Controls.Add(Me.numTotal)
        Me.Panel1.Controls.Add(Me.numTax)
        Me.Panel1.Controls.Add(Me.numSubtotal)
        Me.Panel1.Controls.Add(Me.ShapeContainer3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(485, 80)
        Me.Panel1.TabIndex = 0
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(306, 55)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(17, 12)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "円"
        '
        'numAdvance
        '
        Me.numAdvance.BackColor = System.Drawing.Color.AliceBlue
        Me.numAdvance.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {3, 3, 0}
        Me.numAdvance.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.numAdvance.ErrorString = Nothing
        Me.numAdvance.FieldName = Nothing
        Me.numAdvance.Fields.DecimalPart.MaxDigits = 0
        Me.numAdvance.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numAdvance.Fields.IntegerPart.MaxDigits = 9
        Me.numAdvance.Fields.IntegerPart.MinDigits = 1
        Me.numAdvance.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numAdvance.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numAdvance.HighlightText = True
        Me.numAdvance.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numAdvance.Location = New System.Drawing.Point(226, 51)
        Me.numAdvance.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numAdvance.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numAdvance.Name = "numAdvance"
        Me.numAdvance.PopUpCalculator.AllowPopUp = False
        Me.numAdvance.ReadOnly = True
        Me.numAdvance.Size = New System.Drawing.Size(76, 20)
        Me.numAdvance.TabIndex = 10
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(305, 13)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(17, 12)
        Me.Label29.TabIndex = 7
        Me.Label29.Text = "円"
        '
        'numTotal
        '
        Me.numTotal.BackColor = System.Drawing.Color.AliceBlue
        Me.numTotal.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField2.GroupSizes = New Integer() {3, 3, 0}
        Me.numTotal.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField2, NumberIntegerPartDisplayField2})
        Me.numTotal.ErrorString = Nothing
        Me.numTotal.FieldName = Nothing
        Me.numTotal.Fields.DecimalPart.MaxDigits = 0
        Me.numTotal.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numTotal.Fields.IntegerPart.MaxDigits = 9
        Me.numTotal.Fields.IntegerPart.MinDigits = 1
        Me.numTotal.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numTotal.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numTotal.HighlightText = True
        Me.numTotal.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numTotal.Location = New System.Drawing.Point(363, 48)
        Me.numTotal.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numTotal.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numTotal.Name = "numTotal"
        Me.numTotal.PopUpCalculator.AllowPopUp = False
        Me.numTotal.ReadOnly = True
        Me.numTotal.Size = New System.Drawing.Size(90, 24)
        Me.numTotal.TabIndex = 3
        '
        'numTax
        '
        Me.numTax.BackColor = System.Drawing.Color.AliceBlue
        Me.numTax.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField3.GroupSizes = New Integer() {3, 3, 0}
        Me.numTax.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField3, NumberIntegerPartDisplayField3})
        Me.numTax.ErrorString = Nothing
        Me.numTax.FieldName = Nothing
        Me.numTax.Fields.DecimalPart.MaxDigits = 0
        Me.numTax.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numTax.Fields.IntegerPart.MaxDigits = 9
        Me.numTax.Fields.IntegerPart.MinDigits = 1
        Me.numTax.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numTax.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numTax.HighlightText = True
        Me.numTax.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numTax.Location = New System.Drawing.Point(395, 9)
        Me.numTax.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numTax.MinValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        Me.numTax.Name = "numTax"
        Me.numTax.PopUpCalculator.AllowPopUp = False
        Me.numTax.ReadOnly = True
        Me.numTax.Size = New System.Drawing.Size(59, 20)
        Me.numTax.TabIndex = 2
        '
        'numSubtotal
        '
        Me.numSubtotal.BackColor = System.Drawing.Color.AliceBlue
        Me.numSubtotal.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField4.GroupSizes = New Integer() {3, 3, 0}
        Me.numSubtotal.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField4, NumberIntegerPartDisplayField4})
        Me.numSubtotal.ErrorString = Nothing
        Me.numSubtotal.FieldName = Nothing
        Me.numSubtotal.Fields.DecimalPart.MaxDigits = 0
        Me.numSubtotal.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numSubtotal.Fields.IntegerPart.MaxDigits = 9
        Me.numSubtotal.Fields.IntegerPart.MinDigits = 1
        Me.numSubtotal.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numSubtotal.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numSubtotal.HighlightText = True
        Me.numSubtotal.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numSubtotal.Location = New System.Drawing.Point(225, 9)
        Me.numSubtotal.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numSubtotal.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numSubtotal.Name = "numSubtotal"
        Me.numSubtotal.PopUpCalculator.AllowPopUp = False
        Me.numSubtotal.ReadOnly = True
        Me.numSubtotal.Size = New System.Drawing.Size(76, 20)
        Me.numSubtotal.TabIndex = 1
        '
        'ShapeContainer3
        '
        Me.ShapeContainer3.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer3.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer3.Name = "ShapeContainer3"
        Me.ShapeContainer3.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {LineShape4})
        Me.ShapeContainer3.Size = New System.Drawing.Size(485, 80)
        Me.ShapeContainer3.TabIndex = 0
        Me.ShapeContainer3.TabStop = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label16.Location = New System.Drawing.Point(4, 1)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(74, 80)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "伝票合計"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpCharge
        '
        Me.tlpCharge.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpCharge.ColumnCount = 2
        Me.tlpCharge.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpCharge.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCharge.Controls.Add(Me.Label39, 0, 2)
        Me.tlpCharge.Controls.Add(Me.pnlPayment, 1, 0)
        Me.tlpCharge.Controls.Add(Me.Panel4, 1, 1)
        Me.tlpCharge.Controls.Add(Me.Label12, 0, 0)
        Me.tlpCharge.Controls.Add(Me.Label15, 0, 1)
        Me.tlpCharge.Controls.Add(Me.Panel2, 1, 2)
        Me.tlpCharge.Location = New System.Drawing.Point(19, 177)
        Me.tlpCharge.Name = "tlpCharge"
        Me.tlpCharge.RowCount = 3
        Me.tlpCharge.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpCharge.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCharge.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpCharge.Size = New System.Drawing.Size(568, 290)
        Me.tlpCharge.TabIndex = 8
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label39.Location = New System.Drawing.Point(4, 219)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(74, 70)
        Me.Label39.TabIndex = 6
        Me.Label39.Text = "立替料金"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlPayment
        '
        Me.pnlPayment.Controls.Add(Me.Label25)
        Me.pnlPayment.Controls.Add(Me.Label24)
        Me.pnlPayment.Controls.Add(Label13)
        Me.pnlPayment.Controls.Add(Label14)
        Me.pnlPayment.Controls.Add(Me.numMonthly)
        Me.pnlPayment.Controls.Add(Me.numSingly)
        Me.pnlPayment.Controls.Add(Me.ShapeContainer1)
        Me.pnlPayment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPayment.Location = New System.Drawing.Point(82, 1)
        Me.pnlPayment.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlPayment.Name = "pnlPayment"
        Me.pnlPayment.Size = New System.Drawing.Size(485, 70)
        Me.pnlPayment.TabIndex = 1
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(456, 46)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(17, 12)
        Me.Label25.TabIndex = 15
        Me.Label25.Text = "円"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(456, 13)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(17, 12)
        Me.Label24.TabIndex = 14
        Me.Label24.Text = "円"
        '
        'numMonthly
        '
        Me.numMonthly.BackColor = System.Drawing.Color.AliceBlue
        Me.numMonthly.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField5.GroupSizes = New Integer() {3, 3, 0}
        Me.numMonthly.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField5, NumberIntegerPartDisplayField5})
        Me.numMonthly.ErrorString = Nothing
        Me.numMonthly.FieldName = Nothing
        Me.numMonthly.Fields.DecimalPart.MaxDigits = 0
        Me.numMonthly.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numMonthly.Fields.IntegerPart.MaxDigits = 9
        Me.numMonthly.Fields.IntegerPart.MinDigits = 1
        Me.numMonthly.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numMonthly.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numMonthly.HighlightText = True
        Me.numMonthly.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numMonthly.Location = New System.Drawing.Point(378, 9)
        Me.numMonthly.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numMonthly.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numMonthly.Name = "numMonthly"
        Me.numMonthly.PopUpCalculator.AllowPopUp = False
        Me.numMonthly.ReadOnly = True
        Me.numMonthly.Size = New System.Drawing.Size(76, 20)
        Me.numMonthly.TabIndex = 1
        '
        'numSingly
        '
        Me.numSingly.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField6.GroupSizes = New Integer() {3, 3, 0}
        Me.numSingly.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField6, NumberIntegerPartDisplayField6})
        Me.numSingly.ErrorString = Nothing
        Me.numSingly.FieldName = Nothing
        Me.numSingly.Fields.DecimalPart.MaxDigits = 0
        Me.numSingly.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numSingly.Fields.IntegerPart.MaxDigits = 9
        Me.numSingly.Fields.IntegerPart.MinDigits = 1
        Me.numSingly.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numSingly.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numSingly.HighlightText = True
        Me.numSingly.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numSingly.Location = New System.Drawing.Point(378, 42)
        Me.numSingly.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numSingly.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numSingly.Name = "numSingly"
        Me.numSingly.PopUpCalculator.AllowPopUp = False
        Me.numSingly.Size = New System.Drawing.Size(76, 20)
        Me.numSingly.TabIndex = 3
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(485, 70)
        Me.ShapeContainer1.TabIndex = 6
        Me.ShapeContainer1.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Label28)
        Me.Panel4.Controls.Add(Label38)
        Me.Panel4.Controls.Add(Label37)
        Me.Panel4.Controls.Add(Me.numDiscount)
        Me.Panel4.Controls.Add(Label27)
        Me.Panel4.Controls.Add(Label26)
        Me.Panel4.Controls.Add(Label20)
        Me.Panel4.Controls.Add(Label18)
        Me.Panel4.Controls.Add(Label17)
        Me.Panel4.Controls.Add(Label7)
        Me.Panel4.Controls.Add(Label5)
        Me.Panel4.Controls.Add(Me.btnOption)
        Me.Panel4.Controls.Add(Me.numExeed)
        Me.Panel4.Controls.Add(Me.numOvertime)
        Me.Panel4.Controls.Add(Me.numPriceOption)
        Me.Panel4.Controls.Add(Me.numPriceExeed)
        Me.Panel4.Controls.Add(Me.numPriceOvertime)
        Me.Panel4.Controls.Add(Me.ShapeContainer2)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(82, 72)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(485, 146)
        Me.Panel4.TabIndex = 3
        '
        'numDiscount
        '
        Me.numDiscount.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField7.GroupSizes = New Integer() {3, 3, 0}
        Me.numDiscount.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField7, NumberIntegerPartDisplayField7})
        Me.numDiscount.ErrorString = Nothing
        Me.numDiscount.FieldName = Nothing
        Me.numDiscount.Fields.DecimalPart.MaxDigits = 0
        Me.numDiscount.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numDiscount.Fields.IntegerPart.MaxDigits = 9
        Me.numDiscount.Fields.IntegerPart.MinDigits = 1
        Me.numDiscount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numDiscount.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numDiscount.HighlightText = True
        Me.numDiscount.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numDiscount.Location = New System.Drawing.Point(378, 76)
        Me.numDiscount.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numDiscount.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numDiscount.Name = "numDiscount"
        Me.numDiscount.PopUpCalculator.AllowPopUp = False
        Me.numDiscount.Size = New System.Drawing.Size(76, 20)
        Me.numDiscount.TabIndex = 11
        '
        'btnOption
        '
        Me.btnOption.Location = New System.Drawing.Point(238, 111)
        Me.btnOption.Name = "btnOption"
        Me.btnOption.Size = New System.Drawing.Size(64, 23)
        Me.btnOption.TabIndex = 13
        Me.btnOption.Text = "付加料金"
        Me.btnOption.UseVisualStyleBackColor = True
        '
        'numExeed
        '
        Me.numExeed.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField8.GroupSizes = New Integer() {3, 3, 0}
        Me.numExeed.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField8, NumberIntegerPartDisplayField8})
        Me.numExeed.ErrorString = Nothing
        Me.numExeed.FieldName = Nothing
        Me.numExeed.Fields.DecimalPart.MaxDigits = 0
        Me.numExeed.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numExeed.Fields.IntegerPart.MaxDigits = 9
        Me.numExeed.Fields.IntegerPart.MinDigits = 1
        Me.numExeed.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numExeed.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numExeed.HighlightText = True
        Me.numExeed.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numExeed.Location = New System.Drawing.Point(211, 41)
        Me.numExeed.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.numExeed.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numExeed.Name = "numExeed"
        Me.numExeed.PopUpCalculator.AllowPopUp = False
        Me.numExeed.Size = New System.Drawing.Size(76, 20)
        Me.numExeed.TabIndex = 7
        '
        'numOvertime
        '
        Me.numOvertime.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField9.GroupSizes = New Integer() {3, 0}
        NumberDecimalPartDisplayField1.MaxDigits = 2
        Me.numOvertime.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberIntegerPartDisplayField9, NumberDecimalSeparatorDisplayField1, NumberDecimalPartDisplayField1})
        Me.numOvertime.ErrorString = Nothing
        Me.numOvertime.FieldName = Nothing
        Me.numOvertime.Fields.DecimalPart.MaxDigits = 2
        Me.numOvertime.Fields.IntegerPart.GroupSizes = New Integer() {3, 0}
        Me.numOvertime.Fields.IntegerPart.MaxDigits = 4
        Me.numOvertime.Fields.IntegerPart.MinDigits = 1
        Me.numOvertime.Fields.SignPrefix.NegativePattern = ""
        Me.numOvertime.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numOvertime.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numOvertime.HighlightText = True
        Me.numOvertime.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numOvertime.Location = New System.Drawing.Point(211, 8)
        Me.numOvertime.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.numOvertime.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numOvertime.Name = "numOvertime"
        Me.numOvertime.PopUpCalculator.AllowPopUp = False
        Me.numOvertime.Size = New System.Drawing.Size(76, 20)
        Me.numOvertime.TabIndex = 2
        '
        'numPriceOption
        '
        Me.numPriceOption.BackColor = System.Drawing.Color.AliceBlue
        Me.numPriceOption.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField10.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceOption.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField9, NumberIntegerPartDisplayField10})
        Me.numPriceOption.ErrorString = Nothing
        Me.numPriceOption.FieldName = Nothing
        Me.numPriceOption.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceOption.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceOption.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceOption.Fields.IntegerPart.MinDigits = 1
        Me.numPriceOption.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceOption.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceOption.HighlightText = True
        Me.numPriceOption.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceOption.Location = New System.Drawing.Point(378, 114)
        Me.numPriceOption.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceOption.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceOption.Name = "numPriceOption"
        Me.numPriceOption.PopUpCalculator.AllowPopUp = False
        Me.numPriceOption.ReadOnly = True
        Me.numPriceOption.Size = New System.Drawing.Size(76, 20)
        Me.numPriceOption.TabIndex = 18
        '
        'numPriceExeed
        '
        Me.numPriceExeed.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField11.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceExeed.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField10, NumberIntegerPartDisplayField11})
        Me.numPriceExeed.ErrorString = Nothing
        Me.numPriceExeed.FieldName = Nothing
        Me.numPriceExeed.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceExeed.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceExeed.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceExeed.Fields.IntegerPart.MinDigits = 1
        Me.numPriceExeed.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceExeed.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceExeed.HighlightText = True
        Me.numPriceExeed.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceExeed.Location = New System.Drawing.Point(378, 42)
        Me.numPriceExeed.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceExeed.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceExeed.Name = "numPriceExeed"
        Me.numPriceExeed.PopUpCalculator.AllowPopUp = False
        Me.numPriceExeed.Size = New System.Drawing.Size(76, 20)
        Me.numPriceExeed.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.numPriceExeed, "超過距離料金を設定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "距離数の設定により自動計算されますが、任意の金額を設定することもできます。")
        '
        'numPriceOvertime
        '
        Me.numPriceOvertime.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField12.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceOvertime.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField11, NumberIntegerPartDisplayField12})
        Me.numPriceOvertime.ErrorString = Nothing
        Me.numPriceOvertime.FieldName = Nothing
        Me.numPriceOvertime.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceOvertime.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceOvertime.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceOvertime.Fields.IntegerPart.MinDigits = 1
        Me.numPriceOvertime.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceOvertime.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceOvertime.HighlightText = True
        Me.numPriceOvertime.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceOvertime.Location = New System.Drawing.Point(378, 9)
        Me.numPriceOvertime.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceOvertime.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceOvertime.Name = "numPriceOvertime"
        Me.numPriceOvertime.PopUpCalculator.AllowPopUp = False
        Me.numPriceOvertime.Size = New System.Drawing.Size(76, 20)
        Me.numPriceOvertime.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.numPriceOvertime, "超過時間料金を設定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "時間の設定により自動計算されますが、任意の金額を設定することもできます。")
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape5, Me.LineShape3, LineShape2})
        Me.ShapeContainer2.Size = New System.Drawing.Size(485, 146)
        Me.ShapeContainer2.TabIndex = 0
        Me.ShapeContainer2.TabStop = False
        '
        'LineShape5
        '
        Me.LineShape5.BorderColor = System.Drawing.SystemColors.ButtonShadow
        Me.LineShape5.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.LineShape5.Name = "LineShape5"
        Me.LineShape5.X1 = 17
        Me.LineShape5.X2 = 465
        Me.LineShape5.Y1 = 102
        Me.LineShape5.Y2 = 102
        '
        'LineShape3
        '
        Me.LineShape3.BorderColor = System.Drawing.SystemColors.ButtonShadow
        Me.LineShape3.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.LineShape3.Name = "LineShape3"
        Me.LineShape3.X1 = 17
        Me.LineShape3.X2 = 465
        Me.LineShape3.Y1 = 68
        Me.LineShape3.Y2 = 68
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label12.Location = New System.Drawing.Point(4, 1)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(74, 70)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "支払形態"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.Location = New System.Drawing.Point(4, 72)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(74, 146)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "追加料金"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.numPriceAdvanceOption)
        Me.Panel2.Controls.Add(Me.numPriceLocal)
        Me.Panel2.Controls.Add(Me.Label51)
        Me.Panel2.Controls.Add(Label50)
        Me.Panel2.Controls.Add(Me.Label49)
        Me.Panel2.Controls.Add(Label48)
        Me.Panel2.Controls.Add(Me.numPriceTransport)
        Me.Panel2.Controls.Add(Me.Label47)
        Me.Panel2.Controls.Add(Label46)
        Me.Panel2.Controls.Add(Me.numPriceSend)
        Me.Panel2.Controls.Add(Me.Label45)
        Me.Panel2.Controls.Add(Label44)
        Me.Panel2.Controls.Add(Me.Label40)
        Me.Panel2.Controls.Add(Me.Label41)
        Me.Panel2.Controls.Add(Label42)
        Me.Panel2.Controls.Add(Label43)
        Me.Panel2.Controls.Add(Me.numPriceTollway)
        Me.Panel2.Controls.Add(Me.numPriceAdvanceOther)
        Me.Panel2.Controls.Add(Me.ShapeContainer4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(82, 219)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(485, 70)
        Me.Panel2.TabIndex = 7
        '
        'numPriceAdvanceOption
        '
        Me.numPriceAdvanceOption.BackColor = System.Drawing.Color.AliceBlue
        Me.numPriceAdvanceOption.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField13.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceAdvanceOption.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField12, NumberIntegerPartDisplayField13})
        Me.numPriceAdvanceOption.ErrorString = Nothing
        Me.numPriceAdvanceOption.FieldName = Nothing
        Me.numPriceAdvanceOption.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceAdvanceOption.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceAdvanceOption.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceAdvanceOption.Fields.IntegerPart.MinDigits = 1
        Me.numPriceAdvanceOption.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceAdvanceOption.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceAdvanceOption.HighlightText = True
        Me.numPriceAdvanceOption.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceAdvanceOption.Location = New System.Drawing.Point(243, 42)
        Me.numPriceAdvanceOption.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceAdvanceOption.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceAdvanceOption.Name = "numPriceAdvanceOption"
        Me.numPriceAdvanceOption.PopUpCalculator.AllowPopUp = False
        Me.numPriceAdvanceOption.ReadOnly = True
        Me.numPriceAdvanceOption.Size = New System.Drawing.Size(60, 20)
        Me.numPriceAdvanceOption.TabIndex = 15
        '
        'numPriceLocal
        '
        Me.numPriceLocal.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField14.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceLocal.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField13, NumberIntegerPartDisplayField14})
        Me.numPriceLocal.ErrorString = Nothing
        Me.numPriceLocal.FieldName = Nothing
        Me.numPriceLocal.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceLocal.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceLocal.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceLocal.Fields.IntegerPart.MinDigits = 1
        Me.numPriceLocal.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceLocal.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceLocal.HighlightText = True
        Me.numPriceLocal.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceLocal.Location = New System.Drawing.Point(243, 9)
        Me.numPriceLocal.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceLocal.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceLocal.Name = "numPriceLocal"
        Me.numPriceLocal.PopUpCalculator.AllowPopUp = False
        Me.numPriceLocal.Size = New System.Drawing.Size(60, 20)
        Me.numPriceLocal.TabIndex = 1
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(305, 13)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(17, 12)
        Me.Label51.TabIndex = 14
        Me.Label51.Text = "円"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(305, 46)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(17, 12)
        Me.Label49.TabIndex = 14
        Me.Label49.Text = "円"
        '
        'numPriceTransport
        '
        Me.numPriceTransport.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField15.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceTransport.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField14, NumberIntegerPartDisplayField15})
        Me.numPriceTransport.ErrorString = Nothing
        Me.numPriceTransport.FieldName = Nothing
        Me.numPriceTransport.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceTransport.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceTransport.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceTransport.Fields.IntegerPart.MinDigits = 1
        Me.numPriceTransport.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceTransport.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceTransport.HighlightText = True
        Me.numPriceTransport.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceTransport.Location = New System.Drawing.Point(84, 42)
        Me.numPriceTransport.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceTransport.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceTransport.Name = "numPriceTransport"
        Me.numPriceTransport.PopUpCalculator.AllowPopUp = False
        Me.numPriceTransport.Size = New System.Drawing.Size(60, 20)
        Me.numPriceTransport.TabIndex = 1
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(145, 46)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(17, 12)
        Me.Label47.TabIndex = 14
        Me.Label47.Text = "円"
        '
        'numPriceSend
        '
        Me.numPriceSend.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField16.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceSend.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField15, NumberIntegerPartDisplayField16})
        Me.numPriceSend.ErrorString = Nothing
        Me.numPriceSend.FieldName = Nothing
        Me.numPriceSend.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceSend.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceSend.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceSend.Fields.IntegerPart.MinDigits = 1
        Me.numPriceSend.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceSend.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceSend.HighlightText = True
        Me.numPriceSend.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceSend.Location = New System.Drawing.Point(84, 9)
        Me.numPriceSend.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceSend.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceSend.Name = "numPriceSend"
        Me.numPriceSend.PopUpCalculator.AllowPopUp = False
        Me.numPriceSend.Size = New System.Drawing.Size(60, 20)
        Me.numPriceSend.TabIndex = 1
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(145, 13)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(17, 12)
        Me.Label45.TabIndex = 14
        Me.Label45.Text = "円"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(456, 46)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(17, 12)
        Me.Label40.TabIndex = 15
        Me.Label40.Text = "円"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(456, 13)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(17, 12)
        Me.Label41.TabIndex = 14
        Me.Label41.Text = "円"
        '
        'numPriceTollway
        '
        Me.numPriceTollway.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField17.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceTollway.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField16, NumberIntegerPartDisplayField17})
        Me.numPriceTollway.ErrorString = Nothing
        Me.numPriceTollway.FieldName = Nothing
        Me.numPriceTollway.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceTollway.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceTollway.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceTollway.Fields.IntegerPart.MinDigits = 1
        Me.numPriceTollway.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceTollway.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceTollway.HighlightText = True
        Me.numPriceTollway.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceTollway.Location = New System.Drawing.Point(394, 9)
        Me.numPriceTollway.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceTollway.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceTollway.Name = "numPriceTollway"
        Me.numPriceTollway.PopUpCalculator.AllowPopUp = False
        Me.numPriceTollway.Size = New System.Drawing.Size(60, 20)
        Me.numPriceTollway.TabIndex = 1
        '
        'numPriceAdvanceOther
        '
        Me.numPriceAdvanceOther.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField18.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceAdvanceOther.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField17, NumberIntegerPartDisplayField18})
        Me.numPriceAdvanceOther.ErrorString = Nothing
        Me.numPriceAdvanceOther.FieldName = Nothing
        Me.numPriceAdvanceOther.Fields.DecimalPart.MaxDigits = 0
        Me.numPriceAdvanceOther.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numPriceAdvanceOther.Fields.IntegerPart.MaxDigits = 9
        Me.numPriceAdvanceOther.Fields.IntegerPart.MinDigits = 1
        Me.numPriceAdvanceOther.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numPriceAdvanceOther.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numPriceAdvanceOther.HighlightText = True
        Me.numPriceAdvanceOther.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numPriceAdvanceOther.Location = New System.Drawing.Point(394, 42)
        Me.numPriceAdvanceOther.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numPriceAdvanceOther.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numPriceAdvanceOther.Name = "numPriceAdvanceOther"
        Me.numPriceAdvanceOther.PopUpCalculator.AllowPopUp = False
        Me.numPriceAdvanceOther.Size = New System.Drawing.Size(60, 20)
        Me.numPriceAdvanceOther.TabIndex = 3
        '
        'ShapeContainer4
        '
        Me.ShapeContainer4.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer4.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer4.Name = "ShapeContainer4"
        Me.ShapeContainer4.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {LineShape6})
        Me.ShapeContainer4.Size = New System.Drawing.Size(485, 70)
        Me.ShapeContainer4.TabIndex = 6
        Me.ShapeContainer4.TabStop = False
        '
        'grpRider
        '
        Me.grpRider.Controls.Add(Label36)
        Me.grpRider.Controls.Add(Label35)
        Me.grpRider.Controls.Add(Me.numDriverAdvance)
        Me.grpRider.Controls.Add(lblYen03)
        Me.grpRider.Controls.Add(Me.numExtra4)
        Me.grpRider.Controls.Add(lblYen04)
        Me.grpRider.Controls.Add(lblYen02)
        Me.grpRider.Controls.Add(lblYenOther)
        Me.grpRider.Controls.Add(Me.numExtra3)
        Me.grpRider.Controls.Add(lblHyokagaku)
        Me.grpRider.Controls.Add(Me.numDriverTotal)
        Me.grpRider.Controls.Add(Me.lblExtra4)
        Me.grpRider.Controls.Add(Me.numAgreed)
        Me.grpRider.Controls.Add(lblTotal)
        Me.grpRider.Controls.Add(lblYen01)
        Me.grpRider.Controls.Add(Me.numExtra1)
        Me.grpRider.Controls.Add(Me.lblExtra3)
        Me.grpRider.Controls.Add(Me.numExtra2)
        Me.grpRider.Controls.Add(Me.lblExtra1)
        Me.grpRider.Controls.Add(Me.lblExtra2)
        Me.grpRider.Controls.Add(lblYenTotal)
        Me.grpRider.Controls.Add(Me.Label10)
        Me.grpRider.Controls.Add(Me.Label11)
        Me.grpRider.Controls.Add(Me.Label9)
        Me.grpRider.Controls.Add(Me.Label8)
        Me.grpRider.Controls.Add(Me.Label6)
        Me.grpRider.Controls.Add(Me.numEndMin)
        Me.grpRider.Controls.Add(Me.numEndHour)
        Me.grpRider.Controls.Add(Me.numBeginMin)
        Me.grpRider.Controls.Add(Me.numBeginHour)
        Me.grpRider.Controls.Add(Me.cboRider)
        Me.grpRider.Location = New System.Drawing.Point(19, 56)
        Me.grpRider.Name = "grpRider"
        Me.grpRider.Size = New System.Drawing.Size(568, 108)
        Me.grpRider.TabIndex = 0
        Me.grpRider.TabStop = False
        '
        'numDriverAdvance
        '
        Me.numDriverAdvance.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField19.GroupSizes = New Integer() {3, 3, 0}
        Me.numDriverAdvance.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField18, NumberIntegerPartDisplayField19})
        Me.numDriverAdvance.DropDown.AllowDrop = False
        Me.numDriverAdvance.ErrorString = Nothing
        Me.numDriverAdvance.FieldName = Nothing
        Me.numDriverAdvance.Fields.DecimalPart.MaxDigits = 0
        Me.numDriverAdvance.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numDriverAdvance.Fields.IntegerPart.MaxDigits = 9
        Me.numDriverAdvance.Fields.IntegerPart.MinDigits = 1
        Me.numDriverAdvance.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numDriverAdvance.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numDriverAdvance.HighlightText = True
        Me.numDriverAdvance.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numDriverAdvance.Location = New System.Drawing.Point(473, 52)
        Me.numDriverAdvance.Margin = New System.Windows.Forms.Padding(0)
        Me.numDriverAdvance.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numDriverAdvance.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numDriverAdvance.Name = "numDriverAdvance"
        Me.numDriverAdvance.PopUpCalculator.AllowPopUp = False
        Me.numDriverAdvance.Size = New System.Drawing.Size(64, 20)
        Me.numDriverAdvance.TabIndex = 26
        '
        'numExtra4
        '
        Me.numExtra4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField20.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra4.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField19, NumberIntegerPartDisplayField20})
        Me.numExtra4.DropDown.AllowDrop = False
        Me.numExtra4.ErrorString = Nothing
        Me.numExtra4.FieldName = Nothing
        Me.numExtra4.Fields.DecimalPart.MaxDigits = 0
        Me.numExtra4.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra4.Fields.IntegerPart.MaxDigits = 9
        Me.numExtra4.Fields.IntegerPart.MinDigits = 1
        Me.numExtra4.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numExtra4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numExtra4.HighlightText = True
        Me.numExtra4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numExtra4.Location = New System.Drawing.Point(368, 79)
        Me.numExtra4.Margin = New System.Windows.Forms.Padding(0)
        Me.numExtra4.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numExtra4.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numExtra4.Name = "numExtra4"
        Me.numExtra4.PopUpCalculator.AllowPopUp = False
        Me.numExtra4.Size = New System.Drawing.Size(55, 20)
        Me.numExtra4.TabIndex = 23
        '
        'numExtra3
        '
        Me.numExtra3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField21.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra3.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField20, NumberIntegerPartDisplayField21})
        Me.numExtra3.DropDown.AllowDrop = False
        Me.numExtra3.ErrorString = Nothing
        Me.numExtra3.FieldName = Nothing
        Me.numExtra3.Fields.DecimalPart.MaxDigits = 0
        Me.numExtra3.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra3.Fields.IntegerPart.MaxDigits = 9
        Me.numExtra3.Fields.IntegerPart.MinDigits = 1
        Me.numExtra3.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numExtra3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numExtra3.HighlightText = True
        Me.numExtra3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numExtra3.Location = New System.Drawing.Point(241, 79)
        Me.numExtra3.Margin = New System.Windows.Forms.Padding(0)
        Me.numExtra3.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numExtra3.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numExtra3.Name = "numExtra3"
        Me.numExtra3.PopUpCalculator.AllowPopUp = False
        Me.numExtra3.Size = New System.Drawing.Size(55, 20)
        Me.numExtra3.TabIndex = 20
        '
        'numDriverTotal
        '
        Me.numDriverTotal.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField22.GroupSizes = New Integer() {3, 3, 0}
        Me.numDriverTotal.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField21, NumberIntegerPartDisplayField22})
        Me.numDriverTotal.DropDown.AllowDrop = False
        Me.numDriverTotal.ErrorString = Nothing
        Me.numDriverTotal.FieldName = Nothing
        Me.numDriverTotal.Fields.DecimalPart.MaxDigits = 0
        Me.numDriverTotal.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numDriverTotal.Fields.IntegerPart.MaxDigits = 9
        Me.numDriverTotal.Fields.IntegerPart.MinDigits = 1
        Me.numDriverTotal.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numDriverTotal.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numDriverTotal.HighlightText = True
        Me.numDriverTotal.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numDriverTotal.Location = New System.Drawing.Point(473, 79)
        Me.numDriverTotal.Margin = New System.Windows.Forms.Padding(0)
        Me.numDriverTotal.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numDriverTotal.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numDriverTotal.Name = "numDriverTotal"
        Me.numDriverTotal.PopUpCalculator.AllowPopUp = False
        Me.numDriverTotal.Size = New System.Drawing.Size(64, 20)
        Me.numDriverTotal.TabIndex = 29
        '
        'numAgreed
        '
        Me.numAgreed.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField23.GroupSizes = New Integer() {3, 3, 0}
        Me.numAgreed.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField22, NumberIntegerPartDisplayField23})
        Me.numAgreed.DropDown.AllowDrop = False
        Me.numAgreed.ErrorString = Nothing
        Me.numAgreed.FieldName = Nothing
        Me.numAgreed.Fields.DecimalPart.MaxDigits = 0
        Me.numAgreed.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numAgreed.Fields.IntegerPart.MaxDigits = 9
        Me.numAgreed.Fields.IntegerPart.MinDigits = 1
        Me.numAgreed.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numAgreed.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numAgreed.HighlightText = True
        Me.numAgreed.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numAgreed.Location = New System.Drawing.Point(82, 52)
        Me.numAgreed.Margin = New System.Windows.Forms.Padding(0)
        Me.numAgreed.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numAgreed.MinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.numAgreed.Name = "numAgreed"
        Me.numAgreed.PopUpCalculator.AllowPopUp = False
        Me.numAgreed.Size = New System.Drawing.Size(87, 20)
        Me.numAgreed.TabIndex = 11
        '
        'numExtra1
        '
        Me.numExtra1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField24.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra1.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField23, NumberIntegerPartDisplayField24})
        Me.numExtra1.DropDown.AllowDrop = False
        Me.numExtra1.ErrorString = Nothing
        Me.numExtra1.FieldName = Nothing
        Me.numExtra1.Fields.DecimalPart.MaxDigits = 0
        Me.numExtra1.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra1.Fields.IntegerPart.MaxDigits = 9
        Me.numExtra1.Fields.IntegerPart.MinDigits = 1
        Me.numExtra1.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numExtra1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numExtra1.HighlightText = True
        Me.numExtra1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numExtra1.Location = New System.Drawing.Point(241, 52)
        Me.numExtra1.Margin = New System.Windows.Forms.Padding(0)
        Me.numExtra1.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numExtra1.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numExtra1.Name = "numExtra1"
        Me.numExtra1.PopUpCalculator.AllowPopUp = False
        Me.numExtra1.Size = New System.Drawing.Size(55, 20)
        Me.numExtra1.TabIndex = 14
        '
        'numExtra2
        '
        Me.numExtra2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField25.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra2.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField24, NumberIntegerPartDisplayField25})
        Me.numExtra2.DropDown.AllowDrop = False
        Me.numExtra2.ErrorString = Nothing
        Me.numExtra2.FieldName = Nothing
        Me.numExtra2.Fields.DecimalPart.MaxDigits = 0
        Me.numExtra2.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numExtra2.Fields.IntegerPart.MaxDigits = 9
        Me.numExtra2.Fields.IntegerPart.MinDigits = 1
        Me.numExtra2.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numExtra2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numExtra2.HighlightText = True
        Me.numExtra2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numExtra2.Location = New System.Drawing.Point(368, 52)
        Me.numExtra2.Margin = New System.Windows.Forms.Padding(0)
        Me.numExtra2.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numExtra2.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numExtra2.Name = "numExtra2"
        Me.numExtra2.PopUpCalculator.AllowPopUp = False
        Me.numExtra2.Size = New System.Drawing.Size(55, 20)
        Me.numExtra2.TabIndex = 17
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(510, 23)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 12)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "分"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(448, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 12)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "時"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(357, 23)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 12)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "分"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(294, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "時"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(379, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "～"
        '
        'numEndMin
        '
        Me.numEndMin.BackColor = System.Drawing.Color.AliceBlue
        Me.numEndMin.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.numEndMin.ErrorString = Nothing
        Me.numEndMin.FieldName = Nothing
        Me.numEndMin.Fields.IntegerPart.MaxDigits = 12
        Me.numEndMin.Fields.IntegerPart.MinDigits = 1
        Me.numEndMin.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numEndMin.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numEndMin.HighlightText = True
        Me.numEndMin.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numEndMin.Location = New System.Drawing.Point(466, 19)
        Me.numEndMin.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numEndMin.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numEndMin.Name = "numEndMin"
        Me.numEndMin.PopUpCalculator.AllowPopUp = False
        Me.numEndMin.ReadOnly = True
        Me.numEndMin.Size = New System.Drawing.Size(40, 20)
        Me.numEndMin.TabIndex = 7
        '
        'numEndHour
        '
        Me.numEndHour.BackColor = System.Drawing.Color.AliceBlue
        Me.numEndHour.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.numEndHour.ErrorString = Nothing
        Me.numEndHour.FieldName = Nothing
        Me.numEndHour.Fields.IntegerPart.MaxDigits = 12
        Me.numEndHour.Fields.IntegerPart.MinDigits = 1
        Me.numEndHour.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numEndHour.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numEndHour.HighlightText = True
        Me.numEndHour.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numEndHour.Location = New System.Drawing.Point(404, 19)
        Me.numEndHour.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numEndHour.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numEndHour.Name = "numEndHour"
        Me.numEndHour.PopUpCalculator.AllowPopUp = False
        Me.numEndHour.ReadOnly = True
        Me.numEndHour.Size = New System.Drawing.Size(40, 20)
        Me.numEndHour.TabIndex = 5
        '
        'numBeginMin
        '
        Me.numBeginMin.BackColor = System.Drawing.Color.AliceBlue
        Me.numBeginMin.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.numBeginMin.ErrorString = Nothing
        Me.numBeginMin.FieldName = Nothing
        Me.numBeginMin.Fields.IntegerPart.MaxDigits = 12
        Me.numBeginMin.Fields.IntegerPart.MinDigits = 1
        Me.numBeginMin.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numBeginMin.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numBeginMin.HighlightText = True
        Me.numBeginMin.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numBeginMin.Location = New System.Drawing.Point(314, 19)
        Me.numBeginMin.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numBeginMin.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numBeginMin.Name = "numBeginMin"
        Me.numBeginMin.PopUpCalculator.AllowPopUp = False
        Me.numBeginMin.ReadOnly = True
        Me.numBeginMin.Size = New System.Drawing.Size(40, 20)
        Me.numBeginMin.TabIndex = 3
        '
        'numBeginHour
        '
        Me.numBeginHour.BackColor = System.Drawing.Color.AliceBlue
        Me.numBeginHour.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.numBeginHour.ErrorString = Nothing
        Me.numBeginHour.FieldName = Nothing
        Me.numBeginHour.Fields.IntegerPart.MaxDigits = 12
        Me.numBeginHour.Fields.IntegerPart.MinDigits = 1
        Me.numBeginHour.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numBeginHour.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numBeginHour.HighlightText = True
        Me.numBeginHour.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numBeginHour.Location = New System.Drawing.Point(250, 19)
        Me.numBeginHour.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.numBeginHour.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numBeginHour.Name = "numBeginHour"
        Me.numBeginHour.PopUpCalculator.AllowPopUp = False
        Me.numBeginHour.ReadOnly = True
        Me.numBeginHour.Size = New System.Drawing.Size(40, 20)
        Me.numBeginHour.TabIndex = 1
        '
        'cboRider
        '
        Me.cboRider.DropDownHeight = 600
        Me.cboRider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRider.DropDownWidth = 220
        Me.cboRider.FieldName = Nothing
        Me.cboRider.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.cboRider.FormattingEnabled = True
        Me.cboRider.IntegralHeight = False
        Me.cboRider.ItemID = Nothing
        Me.cboRider.Location = New System.Drawing.Point(41, 19)
        Me.cboRider.MaxDropDownItems = 25
        Me.cboRider.Name = "cboRider"
        Me.cboRider.Size = New System.Drawing.Size(153, 20)
        Me.cboRider.TabIndex = 0
        '
        'grpPattern
        '
        Me.grpPattern.Controls.Add(Me.numDistance)
        Me.grpPattern.Controls.Add(Me.Label52)
        Me.grpPattern.Controls.Add(Me.cboPattern)
        Me.grpPattern.Location = New System.Drawing.Point(19, 6)
        Me.grpPattern.Name = "grpPattern"
        Me.grpPattern.Size = New System.Drawing.Size(568, 45)
        Me.grpPattern.TabIndex = 2
        Me.grpPattern.TabStop = False
        Me.grpPattern.Text = "配送種別"
        '
        'numDistance
        '
        Me.numDistance.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField26.GroupSizes = New Integer() {3, 3, 0}
        Me.numDistance.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField25, NumberIntegerPartDisplayField26})
        Me.numDistance.ErrorString = Nothing
        Me.numDistance.FieldName = Nothing
        Me.numDistance.Fields.DecimalPart.MaxDigits = 0
        Me.numDistance.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.numDistance.Fields.IntegerPart.MaxDigits = 9
        Me.numDistance.Fields.IntegerPart.MinDigits = 1
        Me.numDistance.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.numDistance.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numDistance.HighlightText = True
        Me.numDistance.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.numDistance.Location = New System.Drawing.Point(441, 17)
        Me.numDistance.MaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numDistance.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numDistance.Name = "numDistance"
        Me.numDistance.PopUpCalculator.AllowPopUp = False
        Me.numDistance.Size = New System.Drawing.Size(65, 20)
        Me.numDistance.TabIndex = 4
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(404, 22)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(29, 12)
        Me.Label52.TabIndex = 3
        Me.Label52.Text = "距離"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboPattern
        '
        Me.cboPattern.DropDownHeight = 440
        Me.cboPattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPattern.FieldName = Nothing
        Me.cboPattern.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None
        Me.cboPattern.FormattingEnabled = True
        Me.cboPattern.IntegralHeight = False
        Me.cboPattern.ItemHeight = 12
        Me.cboPattern.ItemID = Nothing
        Me.cboPattern.Location = New System.Drawing.Point(41, 17)
        Me.cboPattern.MaxDropDownItems = 25
        Me.cboPattern.Name = "cboPattern"
        Me.cboPattern.Size = New System.Drawing.Size(233, 20)
        Me.cboPattern.TabIndex = 0
        Me.cboPattern.TabStop = False
        '
        'tlpHeader
        '
        Me.tlpHeader.ColumnCount = 11
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 145.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpHeader.Controls.Add(lblOrderNo, 1, 0)
        Me.tlpHeader.Controls.Add(Me.lblStatus, 3, 0)
        Me.tlpHeader.Controls.Add(Me.lblStatusName, 4, 0)
        Me.tlpHeader.Controls.Add(Me.txtOrderCode, 2, 0)
        Me.tlpHeader.Controls.Add(Me.Label33, 5, 0)
        Me.tlpHeader.Controls.Add(Me.lblBizDay, 6, 0)
        Me.tlpHeader.Controls.Add(Me.Label34, 7, 0)
        Me.tlpHeader.Controls.Add(Me.lblTitle, 8, 0)
        Me.tlpHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpHeader.Location = New System.Drawing.Point(0, 6)
        Me.tlpHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpHeader.Name = "tlpHeader"
        Me.tlpHeader.RowCount = 1
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpHeader.Size = New System.Drawing.Size(1234, 22)
        Me.tlpHeader.TabIndex = 3
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatus.Location = New System.Drawing.Point(216, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(59, 22)
        Me.lblStatus.TabIndex = 4
        Me.lblStatus.Text = "伝票状態"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblStatusName
        '
        Me.lblStatusName.AutoSize = True
        Me.lblStatusName.BackColor = System.Drawing.Color.AliceBlue
        Me.lblStatusName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatusName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatusName.Location = New System.Drawing.Point(278, 0)
        Me.lblStatusName.Margin = New System.Windows.Forms.Padding(0)
        Me.lblStatusName.Name = "lblStatusName"
        Me.lblStatusName.Size = New System.Drawing.Size(100, 22)
        Me.lblStatusName.TabIndex = 5
        Me.lblStatusName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOrderCode
        '
        Me.txtOrderCode.BackColor = System.Drawing.Color.AliceBlue
        Me.txtOrderCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOrderCode.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtOrderCode.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtOrderCode.Location = New System.Drawing.Point(69, 1)
        Me.txtOrderCode.Margin = New System.Windows.Forms.Padding(1)
        Me.txtOrderCode.Name = "txtOrderCode"
        Me.txtOrderCode.ReadOnly = True
        Me.txtOrderCode.Size = New System.Drawing.Size(143, 19)
        Me.txtOrderCode.TabIndex = 3
        Me.txtOrderCode.TabStop = False
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label33.Location = New System.Drawing.Point(381, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(124, 22)
        Me.Label33.TabIndex = 6
        Me.Label33.Text = "業務日 (伝票登録日)"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBizDay
        '
        Me.lblBizDay.AutoSize = True
        Me.lblBizDay.BackColor = System.Drawing.Color.AliceBlue
        Me.lblBizDay.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBizDay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBizDay.Location = New System.Drawing.Point(508, 0)
        Me.lblBizDay.Margin = New System.Windows.Forms.Padding(0)
        Me.lblBizDay.Name = "lblBizDay"
        Me.lblBizDay.Size = New System.Drawing.Size(150, 22)
        Me.lblBizDay.TabIndex = 7
        Me.lblBizDay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label34.Location = New System.Drawing.Point(661, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(54, 22)
        Me.Label34.TabIndex = 8
        Me.Label34.Text = "便名"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.AliceBlue
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Location = New System.Drawing.Point(721, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(174, 22)
        Me.lblTitle.TabIndex = 9
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 12000
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        '
        'CharterOrderForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(1234, 712)
        Me.Controls.Add(Me.tblBase)
        Me.Name = "CharterOrderForm"
        Me.Text = "常駐便修正/確定"
        Me.tblBase.ResumeLayout(False)
        Me.tlpCommands.ResumeLayout(False)
        Me.tlpBottom.ResumeLayout(False)
        Me.tlpNote.ResumeLayout(False)
        Me.tlpNote.PerformLayout()
        CType(Me.txtNoteOrder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNoteAccount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlUpdate.ResumeLayout(False)
        Me.pnlUpdate.PerformLayout()
        CType(Me.txtUpdater, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRegister, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateUpdate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateRegist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpMain.ResumeLayout(False)
        Me.pnlManey.ResumeLayout(False)
        Me.tlpTotal.ResumeLayout(False)
        Me.tlpTotal.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.numAdvance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSubtotal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpCharge.ResumeLayout(False)
        Me.tlpCharge.PerformLayout()
        Me.pnlPayment.ResumeLayout(False)
        Me.pnlPayment.PerformLayout()
        CType(Me.numMonthly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSingly, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.numDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numOvertime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceOption, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceExeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceOvertime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.numPriceAdvanceOption, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceTransport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceSend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceTollway, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPriceAdvanceOther, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRider.ResumeLayout(False)
        Me.grpRider.PerformLayout()
        CType(Me.numDriverAdvance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExtra4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExtra3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDriverTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAgreed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExtra1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExtra2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numEndMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numEndHour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBeginMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBeginHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPattern.ResumeLayout(False)
        Me.grpPattern.PerformLayout()
        CType(Me.numDistance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpHeader.ResumeLayout(False)
        Me.tlpHeader.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
