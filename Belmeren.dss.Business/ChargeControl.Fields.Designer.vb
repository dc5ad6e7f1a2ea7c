Partial Public NotInheritable Class ChargeControl
    Inherits System.Windows.Forms.UserControl

    Private WithEvents pnlBase As System.Windows.Forms.Panel
    Private WithEvents GcNumberValidator1 As GrapeCity.Win.Editors.GcNumberValidator
    Private WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Private WithEvents tblBase As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tblLeft As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tblRight As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tblTemp As System.Windows.Forms.TableLayoutPanel
    Private WithEvents numPriceSend As Tools.Controls2.ExGcNumber    '送信料金
    Private WithEvents numPriceLocal As Tools.Controls2.ExGcNumber    '市区内料金
    Private WithEvents numPriceTollway As Tools.Controls2.ExGcNumber    '高速給油料金
    Private WithEvents numPriceTransport As Tools.Controls2.ExGcNumber    '輸送料金
    Private WithEvents numPriceAdvanceOther As Tools.Controls2.ExGcNumber    'その他立替
    Private WithEvents tblOther As System.Windows.Forms.TableLayoutPanel
    Private WithEvents btnOption As Tools.Controls2.ExButton
    Private WithEvents tblTotal As System.Windows.Forms.TableLayoutPanel
    Private WithEvents numPriceDiscount As Tools.Controls2.ExGcNumber    '割引割増
    Private WithEvents numPriceSales As Tools.Controls2.ExGcNumber    '売上管理
    Private WithEvents numPriceTax As Tools.Controls2.ExGcNumber    '外税計算
    Private WithEvents numAdvanceTemp As Tools.Controls2.ExGcNumber    '立替合計(業者障害外への加算用 高速給油料金計算用）
    Private WithEvents numPriceTotal As Tools.Controls2.ExGcNumber    '決定料金
    Private WithEvents numPriceStorage As Tools.Controls2.ExGcNumber    '保管料金
    Private WithEvents numAssist As Tools.Controls2.ExGcNumber    'アシスト数
    Private WithEvents numPriceCustomerDiscount As Tools.Controls2.ExGcNumber    '依頼主値引1
    Private WithEvents numPriceAssist As Tools.Controls2.ExGcNumber    'アシスト料金
    Private WithEvents numStorage As Tools.Controls2.ExGcNumber    '保管数
    Private WithEvents numPriceHand As Tools.Controls2.ExGcNumber    '人力料金
    Private WithEvents numHand As Tools.Controls2.ExGcNumber    '人力数
    Private WithEvents numPriceAgent As Tools.Controls2.ExGcNumber    '代理人料金
    Private WithEvents numAgent As Tools.Controls2.ExGcNumber    '代理人数
    Private WithEvents numPriceWait As Tools.Controls2.ExGcNumber    '待機料金
    Private WithEvents numPriceExtra As Tools.Controls2.ExGcNumber    '追加料金
    Private WithEvents numWait As Tools.Controls2.ExGcNumber    '待機数
    Private WithEvents numExtra As Tools.Controls2.ExGcNumber    '追加数
    Private WithEvents numPriceStopAt As Tools.Controls2.ExGcNumber    '立ち寄り追加料金
    Private WithEvents numStopAt As Tools.Controls2.ExGcNumber    '立ち寄り数
    Private WithEvents numBase As Tools.Controls2.ExGcNumber    '基本数
    Private WithEvents numPriceBase As Tools.Controls2.ExGcNumber    '基本料金
    Private WithEvents numPriceOther As Tools.Controls2.ExGcNumber    '料金その他
    Private WithEvents numPriceOption As Tools.Controls2.ExGcNumber    'オプション加算料金
    Private WithEvents numPriceAdvanceSupplement As Tools.Controls2.ExGcNumber
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label22 As System.Windows.Forms.Label
    Private WithEvents lblOption As System.Windows.Forms.Label
    Private WithEvents lblYenOption As System.Windows.Forms.Label
    Private WithEvents lblUnitBasic As System.Windows.Forms.Label
    Private WithEvents tblTotalTitle As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tblBasic As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tblRegular As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Label56 As System.Windows.Forms.Label
End Class
