Imports GrapeCity.Win.MultiRow

''' <summary>
''' 料金明細書　宅配便料金
''' </summary>
Partial Public Class BillHomeDeliveryTemplate
    Inherits Template

End Class
