' Toolbar entry that calls the form's PrintBill directly; unlike its sibling entries, it leaves
' the cursor unchanged during the call.
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' 請求書を印刷します。（主に単発分）伝票の状態は変わりません。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class PrintBillEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
        ToolTip = "伝票の単発請求書（都度請求）を印刷します。この請求は印刷のみで発行はされません。"
    End Sub

    Public Overrides Sub Execute()
        m_orderForm.PrintBill()
    End Sub
End Class
