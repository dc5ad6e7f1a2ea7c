''' <summary>
''' 料金 (ChargeControl) の値が変わったときの金額: 売上・立替・消費税・値引・合計。未入力の金額は Nothing です。
''' </summary>
Public NotInheritable Class ChargeEventArgs
    Inherits EventArgs

    ''' <summary>売上</summary>
    Public Property Sales As Decimal?

    ''' <summary>立替</summary>
    Public Property Advance As Decimal?

    ''' <summary>消費税</summary>
    Public Property Tax As Decimal?

    ''' <summary>値引</summary>
    Public Property Discount As Decimal?

    ''' <summary>合計</summary>
    Public Property Total As Decimal?

End Class
