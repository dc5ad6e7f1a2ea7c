Imports Belmeren.dss.Business.Deliver.Charter

Partial Public NotInheritable Class DeliveryForm
    Inherits Forms.BaseDeliveryForm

    Private WithEvents cbtn11 As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtn10 As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtn09 As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtn08 As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtn07 As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtn06 As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtn05 As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtn01 As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtn02 As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtn03 As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtn04 As Belmeren.Tools.Controls2.ExButton
    Private WithEvents cbtn12 As Belmeren.Tools.Controls2.ExButton
    Private WithEvents chkRiderCharter As Tools.Controls2.ExCheckBox
    Private WithEvents chkRiderSpot As Tools.Controls2.ExCheckBox
    Private WithEvents lblPattern As Tools.Controls2.ExLabel
    Private WithEvents lblOrderStatus As Tools.Controls2.ExLabel
    Private WithEvents cboRiderGroup As BizComboBox
    Private WithEvents lblDesignate As Tools.Controls2.ExLabel
    Private WithEvents lblOrderTypeDeliver As Tools.Controls2.ExLabel
    Private WithEvents rdoDeliverCharter As Tools.Controls2.ExRadioButton
    Private WithEvents rdoDeliverSpot As Tools.Controls2.ExRadioButton
    Private WithEvents chkDateToday As Tools.Controls2.ExCheckBox
    Private WithEvents chkDateTomorrow As Tools.Controls2.ExCheckBox
    Private WithEvents pnlDaySelect As Tools.Controls2.ExPanel
    Private WithEvents lblOrderTypeRider As Tools.Controls2.ExLabel
    Private WithEvents pnlOrderTypeDeliver As Tools.Controls2.ExPanel
    Private WithEvents lblLayoutOrderTypeRider As Tools.Controls2.ExPanel
    Private WithEvents lblRiderGroup As Tools.Controls2.ExLabel
    Private WithEvents chkDateAfter As Tools.Controls2.ExCheckBox
    Private WithEvents pnlPattern As Tools.Controls2.ExPanel

#Region " プロパティ定義 "

    ''' <summary>テンプレートデリバリースポット</summary>
    Private WithEvents DeliverSpotTemplate As DeliverSpotTemplate

    ''' <summary>最新データ更新用タイマー</summary>
    Private WithEvents tmrLatest As Timer

    Private WithEvents RiderStateTemplate As RiderStateTemplate

    Private WithEvents DeliverCharterTemplate As DeliverCharterTemplate

#End Region

    Private WithEvents pnlSlipStateSpot As Tools.Controls2.ExPanel
    Private WithEvents chkSpotFinish As Tools.Controls2.ExCheckBox
    Private WithEvents chkSpotNotYet As Tools.Controls2.ExCheckBox
    Private WithEvents chkSpotDeliver As Tools.Controls2.ExCheckBox
    Private WithEvents chkSpotArrange As Tools.Controls2.ExCheckBox
    Private WithEvents chkSpotReceipt As Tools.Controls2.ExCheckBox
    Private WithEvents pnlSlipStateCharter As Tools.Controls2.ExPanel
    Private WithEvents chkCharterFinish As Tools.Controls2.ExCheckBox
    Private WithEvents chkCharterNotYet As Tools.Controls2.ExCheckBox
    Private WithEvents chkCharterBusiness As Tools.Controls2.ExCheckBox
    Private WithEvents pnlLayoutRiderGroup As Tools.Controls2.ExPanel
    Private WithEvents chkSpotReserve As Belmeren.Tools.Controls2.ExCheckBox
    Private WithEvents multiRowDriver As Belmeren.Tools.Controls2.ExGcMultiRow
    Private WithEvents tableDriver As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents chkDateYesterday As Belmeren.Tools.Controls2.ExCheckBox
    Friend WithEvents tableHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlSlipState As System.Windows.Forms.Panel
    Friend WithEvents tableFooter As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tableBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents multiRowSpot As Belmeren.Tools.Controls2.ExGcMultiRow
    Private WithEvents multiRowCharter As Belmeren.Tools.Controls2.ExGcMultiRow
    Private WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Private WithEvents chkSpotFixed As Tools.Controls2.ExCheckBox
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Private WithEvents cboPattern1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents menuItemCheckAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemmenuItemUncheckAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
End Class
