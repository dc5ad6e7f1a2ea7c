Imports Belmeren.Mivetia.Windows

''' <summary>
''' 依頼送り状 (配車指示書) の画面 (WPF)。RequestTransportViewModel を DataContext に、伝票の依頼送り状を
''' 編集して印刷・保存します。
''' </summary>
Public NotInheritable Class RequestTransportWindow
    Inherits BaseWindow

End Class
