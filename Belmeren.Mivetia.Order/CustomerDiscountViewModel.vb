Imports Livet
Imports Belmeren.dss.Business

''' <summary>
''' 伝票の料金 (Charge) の請求先値引を編集する画面のビューモデルです。渡された Charge をそのまま書き換えます。
''' </summary>
Public NotInheritable Class CustomerDiscountViewModel
    Inherits ViewModel

    ''' <summary>編集する料金</summary>
    Public Property Charge As Charge

End Class
