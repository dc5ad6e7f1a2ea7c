''' <summary>
''' 車番連絡書の画面: 受注一覧が CarNumberContactViewModel を渡して開きます (DataContext)。
''' </summary>
Public NotInheritable Class CarNumberContactWindow
    Inherits Belmeren.Mivetia.Windows.BaseWindow

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
