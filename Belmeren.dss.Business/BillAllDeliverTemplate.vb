''' <summary>
''' Builds the layout, then relabels the delivery-type header as vehicle number and driver when the
''' system setting is on.
''' </summary>
Public Class BillAllDeliverTemplate

    Public Sub New()
        Me.InitializeComponent()

        If Belmeren.dss.Forms2.SystemInfo.IsVisibleDriverNameOnBillDetail Then
            CType(Me.chcDeliverType, GrapeCity.Win.MultiRow.HeaderCell).Value = "車番／ドライバー"
        End If
    End Sub
End Class
