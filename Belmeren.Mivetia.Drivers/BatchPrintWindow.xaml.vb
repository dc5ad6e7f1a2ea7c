' Keeps the window's BacthPrintViewModel, taken from the DataContext that InitializeComponent sets
' up.
Imports Belmeren.Mivetia.Windows

Public Class BatchPrintWindow
    Inherits BaseWindow

    Dim _viewModel As BacthPrintViewModel

    Public Sub New()
        Me.InitializeComponent()

        Me._viewModel = Me.DataContext
    End Sub
End Class
