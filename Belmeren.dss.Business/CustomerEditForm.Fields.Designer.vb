Partial Public NotInheritable Class CustomerEditForm

    Inherits BaseMasterEditForm

    Private WithEvents cdtBeginDate As Belmeren.Tools.Controls2.ExGcDate

    Private WithEvents clblPeriod As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents clblFromTo As Belmeren.Tools.Controls2.ExLabel

    Private WithEvents txtBikou As Belmeren.Tools.Controls2.ExGcTextBox

    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel

    Private WithEvents pnlCustomerType As System.Windows.Forms.Panel
    Private WithEvents tlpCompanyCode As System.Windows.Forms.TableLayoutPanel
    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents pnlPersonName As System.Windows.Forms.Panel
    Private WithEvents tblTelephone As System.Windows.Forms.TableLayoutPanel
    Private WithEvents pnlTel As System.Windows.Forms.Panel
    Private WithEvents pnlPerson As System.Windows.Forms.Panel
    Private WithEvents grpData As System.Windows.Forms.GroupBox

    Private WithEvents customerDiscountTemplate As CustomerDiscountTemplate

    Private WithEvents mrowDiscount As GrapeCity.Win.MultiRow.GcMultiRow

    Private WithEvents groupWaribiki As System.Windows.Forms.GroupBox

    'メールアドレス4つ必要 20140903 start
    Private WithEvents tblMailAddress1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tblMailAddress2 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Private WithEvents lblMailAddress1 As System.Windows.Forms.Label
    Private WithEvents lblMailAddress2 As System.Windows.Forms.Label
    Private WithEvents lblMailAddress3 As System.Windows.Forms.Label
    Private WithEvents lblMailAddress4 As System.Windows.Forms.Label
    Private WithEvents txtMailAddress1 As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents txtMailAddress2 As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents txtMailAddress3 As Belmeren.Tools.Controls2.ExGcTextBox
    Private WithEvents txtMailAddress4 As Belmeren.Tools.Controls2.ExGcTextBox

    Private WithEvents tblCustomrCode As System.Windows.Forms.TableLayoutPanel
    Private WithEvents ｃlblTelephone As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents pnlLine1 As System.Windows.Forms.Panel
    Private WithEvents lineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents pnlLine2 As System.Windows.Forms.Panel
    Private WithEvents lineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents pnlLine3 As System.Windows.Forms.Panel
    Private WithEvents lineShape3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents customerAccount As CustomerControl
    Private WithEvents pnlAccount As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents lblAccountCode As System.Windows.Forms.Label
    Private WithEvents btnZipcode As System.Windows.Forms.Button
    Friend WithEvents cboPattern As BizComboBox
    Private WithEvents ExLabel1 As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents groupPattern As System.Windows.Forms.GroupBox
    Friend WithEvents clblCustomerName As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents txtCustomerName As Belmeren.Tools.Controls2.ExGcTextBox
    Friend WithEvents clblCustomerNameKana As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents txtCustomerKana As Belmeren.Tools.Controls2.ExGcTextBox
    Friend WithEvents clblBranch As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents txtBranch As Belmeren.Tools.Controls2.ExGcTextBox
    Friend WithEvents clblPost As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents txtPost As Belmeren.Tools.Controls2.ExGcTextBox
    Friend WithEvents clblTantou As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents txtTantou As Belmeren.Tools.Controls2.ExGcTextBox
    Friend WithEvents clblZipCode As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents txtZipCode As Belmeren.Tools.Controls2.ExGcTextBox
    Friend WithEvents cboPrefecture As BizComboBox
    Friend WithEvents clblJusho1 As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents clblJusho2 As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents txtJusho2 As Belmeren.Tools.Controls2.ExGcTextBox
    Friend WithEvents clblJusho3 As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents txtJusho3 As Belmeren.Tools.Controls2.ExGcTextBox
    Friend WithEvents clblTel1 As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents txtTel01 As Belmeren.Tools.Controls2.ExGcTextBox
    Friend WithEvents clblTel2 As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents txtTel02 As Belmeren.Tools.Controls2.ExGcTextBox
    Friend WithEvents clblTel4 As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents txtTel04 As Belmeren.Tools.Controls2.ExGcTextBox
End Class
