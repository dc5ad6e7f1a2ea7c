Imports Infragistics.Win.UltraWinToolbars

''' <summary>
''' 何もしないイベント。
''' 主に初期値として使用します。
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class NullEventer
    Inherits Eventer

    ''' <summary>
    ''' イベントをを生成します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(orderForm As BaseOrderForm)
        ' Delegates with an empty caption.
        Me.New(orderForm, "")
    End Sub

    ''' <summary>
    ''' イベントをを生成します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(orderForm As BaseOrderForm, caption As String)
        MyBase.New(orderForm, caption)
    End Sub

    ''' <summary>
    ''' Intentionally does nothing, so pressing an item backed by this eventer has no effect.
    ''' </summary>
    Public Overrides Sub Execute()
    End Sub
End Class
