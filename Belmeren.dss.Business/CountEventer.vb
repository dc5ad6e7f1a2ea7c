' A toolbar entry whose caption is the form's CurrentIndexString, read once at construction;
' executing it does nothing.
Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' 現在のページカウンタ
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CountEventer
    Inherits Eventer

    Public Sub New(orderForm As BaseOrderForm)
        MyBase.New(orderForm, orderForm.CurrentIndexString)
        ToolTip = "現在のページ数を表示します。"
    End Sub

    Public Overrides Sub Execute()
    End Sub
End Class
