' Declares the designer half of the customer edit form, a sealed partial class built on
' BaseMasterEditForm. It holds the controls for telephone and fax numbers, sales contact, memo,
' customer-type flags, customer and company codes, payment method, completion notice, closing,
' payment and site settings, end date and public-institution flag. The private fields below them
' keep the account, the customer record, the account ID and customer code as first loaded, and
' flags for disabling delete and for a finished update. The account field is ReadOnly, so it can
' only be assigned while the form is being constructed.
Imports GrapeCity.Win.MultiRow
Imports Belmeren.Mivetia.Windows.Components
Imports Belmeren.Tools.Controls2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class CustomerEditForm
    Inherits Belmeren.dss.Business.BaseMasterEditForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed cleanup runs only when called through Dispose and a component container exists;
        ' the finalizer path, with disposing False, skips straight to the base call.
        If disposing AndAlso components IsNot Nothing Then
            ' Hiding first takes the form off screen before the container it owns is released.
            Hide()
            components.Dispose()
        End If
        ' The base call runs on every path, including a Nothing container, so the base form still
        ' releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets code in this assembly reach each control and attach handlers to it
    ''' with Handles clauses. Each telephone caption label is declared next to its text box, in
    ''' pairs rather than in numeric order.
    ''' </summary>
    Friend WithEvents clblTel3 As ExLabel
    Friend WithEvents txtTel03 As ExGcTextBox
    Friend WithEvents clblTel6 As ExLabel
    Friend WithEvents txtTel06 As ExGcTextBox
    Friend WithEvents clblTel5 As ExLabel
    Friend WithEvents txtTel05 As ExGcTextBox
    Friend WithEvents clblTel8 As ExLabel
    Friend WithEvents txtTel08 As ExGcTextBox
    Friend WithEvents clblTel7 As ExLabel
    Friend WithEvents txtTel07 As ExGcTextBox
    Friend WithEvents clblTel10 As ExLabel
    Friend WithEvents txtTel10 As ExGcTextBox
    Friend WithEvents clblTel9 As ExLabel
    Friend WithEvents txtTel09 As ExGcTextBox
    Friend WithEvents clblFax As ExLabel
    Friend WithEvents txtFax As ExGcTextBox
    Friend WithEvents clblEigyouTantou As ExLabel
    Friend WithEvents txtEigyouTantou As ExGcTextBox
    Friend WithEvents clblBikou As ExLabel
    Friend WithEvents clblMemo As ExLabel
    Friend WithEvents txtMemo As ExGcTextBox
    Friend WithEvents clblCustomerKbn As ExLabel
    ''' <summary>
    ''' The five customer-type flags are separate check boxes, so any combination of them, including
    ''' none, can be set.
    ''' </summary>
    Friend WithEvents chkCustomerType1 As ExCheckBox
    Friend WithEvents chkCustomerType2 As ExCheckBox
    Friend WithEvents chkCustomerType3 As ExCheckBox
    Friend WithEvents chkCustomerType4 As ExCheckBox
    Friend WithEvents chkCustomerType5 As ExCheckBox
    Friend WithEvents clblCustomerCD As ExLabel
    Friend WithEvents txtCustomerCode As ExGcTextBox
    Friend WithEvents cboKaishaCD As BizComboBox
    Friend WithEvents clblKaishaCD As ExLabel
    Friend WithEvents grpPayWay As Belmeren.Tools.Controls2.ExGroupBox
    Friend WithEvents grpFinishInform As Belmeren.Tools.Controls2.ExGroupBox
    Friend WithEvents rdoFinishInformNo As Belmeren.Tools.Controls2.ExRadioButton
    Friend WithEvents rdoFinishInformYes As Belmeren.Tools.Controls2.ExRadioButton
    Friend WithEvents rdoDeferredCharge As Belmeren.Tools.Controls2.ExRadioButton
    Friend WithEvents rdoCredit As Belmeren.Tools.Controls2.ExRadioButton
    Friend WithEvents rdoMonthlyCollect As Belmeren.Tools.Controls2.ExRadioButton
    Friend WithEvents rdoCash As Belmeren.Tools.Controls2.ExRadioButton
    Friend WithEvents rdoMonthlyCharge As Belmeren.Tools.Controls2.ExRadioButton
    Friend WithEvents btnSearchKaisha As SearchButton
    Friend WithEvents cboTransfer As BizComboBox
    Friend WithEvents clblPaysaki As ExLabel
    Friend WithEvents cboPaySite As BizComboBox
    Friend WithEvents clblPaySite As ExLabel
    Friend WithEvents clblDate2 As ExLabel
    Friend WithEvents cboPayDate As BizComboBox
    Friend WithEvents clblPayDate As ExLabel
    Friend WithEvents clblDate1 As ExLabel
    Friend WithEvents cboCloseDate As BizComboBox
    Friend WithEvents clblCloseDate As ExLabel
    Friend WithEvents btnAddress As SearchButton
    Friend WithEvents clblEdgeCash As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents clblEdgeMonthlyCharge As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents clblEdgeMonthlyCollect As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents clblEdge As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents cdtEndDate As Belmeren.Tools.Controls2.ExGcDate
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' This flag uses the standard Windows Forms CheckBox, not the ExCheckBox type used for the
    ''' customer-type flags.
    ''' </summary>
    Friend WithEvents checkIsPublicInstitution As CheckBox

    ''' <summary>アカウントテーブル</summary>
    Private ReadOnly _account As Account
    ''' <summary>得意先テーブル</summary>
    Private _customer As Customer
    ''' <summary>アカウントID変更前</summary>
    Private _originAccountId As Integer
    ''' <summary>得意先変更前</summary>
    Private _originCustomerCode As String
    ''' <summary>削除処理の無効フラグ</summary>
    Private _isDisableDelete As Boolean
    ''' <summary>更新フラグ(TRUE:完了)</summary>
    Private _IsUpdated As Boolean

End Class
