Imports System.ComponentModel
Imports fs = Belmeren.dss.Forms2
Imports GrapeCity.Win.Editors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CharterOrderForm
    Inherits Belmeren.dss.Business.BaseOrderForm

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents numTotal As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents lblBizDay As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents numTax As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents numSubtotal As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents numExtra4 As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents numExtra3 As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents numDriverTotal As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents numAgreed As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents numExtra1 As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents numExtra2 As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents numDriverAdvance As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents numDiscount As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents LineShape5 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents numPriceLocal As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents numPriceTransport As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents numPriceSend As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents numPriceTollway As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents numPriceAdvanceOther As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents ShapeContainer4 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents numAdvance As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents GcNumberValidator1 As GrapeCity.Win.Editors.GcNumberValidator
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblExtra4 As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents lblExtra3 As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents lblExtra1 As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents lblExtra2 As Belmeren.Tools.Controls2.ExLabel
    Friend WithEvents numDistance As Belmeren.Tools.Controls2.ExGcNumber
    Friend WithEvents Label52 As System.Windows.Forms.Label

    Private _charge As Charge
    Private _driver As OrderDriver
    Private _isInitializing As Boolean
    Private _lockEvent As Boolean
    Private _rate As RateManager

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class 'CharterOrderForm
