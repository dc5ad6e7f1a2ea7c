' The rest of AreaPrices that AreaPrices.AutoProperties.vb adds (Clear); that file is left out, as it repeats all 276 pair properties of AreaPrices.vb, AreaPrices.LastWards.vb, AreaPrices.MiddleWards.vb and AreaPrices.FirstWards.vb.
Partial Public NotInheritable Class AreaPrices

    ''' <summary>
    ''' 区間料金の各区間 (276 件) の料金を 0 にします。区間のオブジェクトはそのまま使います。
    ''' </summary>
    Public Sub Clear()
        For Each pair In PairProperties
            DirectCast(pair.GetValue(Me, Nothing), AreaPrice).Price = Decimal.Zero
        Next
    End Sub

    ''' <summary>
    ''' 区間 (AreaPrice 型) のプロパティ。
    ''' </summary>
    Private Shared ReadOnly PairProperties As Reflection.PropertyInfo() =
        GetType(AreaPrices).GetProperties().Where(Function(p) p.PropertyType Is GetType(AreaPrice)).ToArray()

End Class
