Imports Belmeren.Mivetia.Windows

''' <summary>
''' 顧客コード検索の画面 (WPF)。CustomerCodeSearchViewModel を DataContext に開かれ、選んだ顧客はビューモデルが返します。
''' </summary>
Public NotInheritable Class CustomerCodeSearchDialog
    Inherits BaseWindow

End Class
