' The driver's telephone, fax and agreed amount on the delivery instruction sheet (DelivererReport).
Imports GrapeCity.ActiveReports.SectionReportModel

Partial Public Class DelivererReport

    ''' <summary>
    ''' Heading for the agreed amount; VisibleAgreed shows and hides it together with txtAgreed.
    ''' </summary>
    Private ReadOnly lblAgreed As New Label With {.Name = "lblAgreed", .Text = "評価額"}
    Private ReadOnly txtAgreed As New TextBox With {.Name = "txtAgreed"}
    Private ReadOnly txtDriverTelephone As New TextBox With {.Name = "txtDriverTelephone"}
    Private ReadOnly txtDriverFax As New TextBox With {.Name = "txtDriverFax"}

    ''' <summary>
    ''' ドライバーの電話・FAX と評価額の欄をページヘッダーに加えます。
    ''' </summary>
    Private Sub AddDriverControls()
        ' The four fields are only drawn on the report once they are added to the page header; the
        ' property setters below only change their text and visibility.
        Me.PageHeader.Controls.AddRange(New ARControl() {Me.lblAgreed, Me.txtAgreed, Me.txtDriverTelephone, Me.txtDriverFax})
    End Sub

    ''' <summary>
    ''' ドライバーとの評価額 (円)
    ''' </summary>
    Public WriteOnly Property Agreed As Decimal
        Set(value As Decimal)
            ' The "#,##0" format gives whole yen with thousands separators, so 1234567.4 becomes
            ' "1,234,567 円".
            Me.txtAgreed.Text = value.ToString("#,##0") & " 円"
        End Set
    End Property

    Public WriteOnly Property DriverFax As String
        Set(value As String)
            ' Nothing or an empty string clears the box, so a bare "FAX " prefix never appears
            ' with no number after it.
            Me.txtDriverFax.Text = If(String.IsNullOrEmpty(value), "", "FAX " & value)
        End Set
    End Property

    Public WriteOnly Property DriverTelephone As String
        Set(value As String)
            Me.txtDriverTelephone.Text = If(String.IsNullOrEmpty(value), "", "TEL " & value)
        End Set
    End Property

    ''' <summary>
    ''' 評価額の見出しと値を表示するか
    ''' </summary>
    Public WriteOnly Property VisibleAgreed As Boolean
        Set(value As Boolean)
            ' The label and the value are switched together, so the heading never shows without
            ' its amount.
            Me.lblAgreed.Visible = value
            Me.txtAgreed.Visible = value
        End Set
    End Property

End Class
