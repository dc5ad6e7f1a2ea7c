''' <summary>
''' A report window whose code-behind only loads its markup.
''' </summary>
Public Class DriverSalesReportWindow

    Sub New()
        InitializeComponent()
    End Sub

End Class
