Imports Livet

''' <summary>
''' 税込金額から税抜金額 (Sales) を求める画面のビューモデルです。税率は対象日の消費税率を使います。
''' OK で閉じたときだけ WindowResult が OK になり、Sales が求められています。
''' </summary>
Public NotInheritable Class TaxViewModel
    Inherits ViewModel

    ''' <summary>対象日</summary>
    Public Property TargetDate As Date = Date.Today

    ''' <summary>税込金額</summary>
    Public Property IncludedPrice As Decimal

    ''' <summary>税抜金額</summary>
    Public Property Sales As Decimal

    ''' <summary>画面を閉じたときの結果</summary>
    Public Property WindowResult As MessageBoxResult = MessageBoxResult.None

    ''' <summary>
    ''' 対象日の税率で税込金額から税抜金額を求め、結果を OK にします。
    ''' </summary>
    Public Sub Ok()
        ' GetInclusive gives the tax held in the price (内税), as the order screens use it.
        Sales = IncludedPrice - Tax.GetInclusive(IncludedPrice, Tax.Create(TargetDate).Rate)
        WindowResult = MessageBoxResult.OK
    End Sub

End Class
