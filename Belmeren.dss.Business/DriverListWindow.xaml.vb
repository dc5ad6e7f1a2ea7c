Imports Belmeren.Mivetia.Windows

''' <summary>
''' ドライバー一覧の画面 (メニュー 5050/19040)。オペレータ情報は BaseWindow がビューモデルに渡します。
''' </summary>
Public NotInheritable Class DriverListWindow
    Inherits BaseWindow

End Class
