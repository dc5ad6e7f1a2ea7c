''' <summary>
''' Code-behind for OrderSpotStateWindow.xaml, where layout and bindings are declared.
''' </summary>
Public Class OrderSpotStateWindow

    Public Sub New()

        ' この呼び出しは、InitializeComponent() メソッドのコールに必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で、初期化を追加します。

    End Sub

End Class
