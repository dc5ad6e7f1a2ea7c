Partial Public Class BillSubmitTemplate

End Class
