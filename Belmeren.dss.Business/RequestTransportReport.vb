Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' 依頼送り状 (配車指示書) の帳票です。ヘッダーに表題・発行日・番号・差出人・ドライバー・車両と荷物、
''' 明細に積地の欄 (DataSource の Detail)、レポートフッターに納入場所の欄 (Delivers) と伝票備考を印刷します。
''' </summary>
Public NotInheritable Class RequestTransportReport
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' The sections get fixed heights here and are added to the report in the constructor. The page
    ''' header's 2.6 leaves room for the 積地 heading placed at 2.35.
    ''' </summary>
    Private ReadOnly _pageHeader As New PageHeader With {.Name = "PageHeader", .Height = 2.6F}
    Private ReadOnly _detail As New GrapeCity.ActiveReports.SectionReportModel.Detail With {.Name = "Detail", .Height = 0.25F}
    Private ReadOnly _reportFooter As New ReportFooter With {.Name = "ReportFooter", .Height = 0.5F}

    ''' <summary>
    ''' The header and footer text boxes are fields so that the write-only properties below can set
    ''' their Text. Their positions lie within the 7.5 print width.
    ''' </summary>
    Private ReadOnly txtReportTitle As New TextBox With {.Name = "txtReportTitle", .Left = 2.5F, .Top = 0F, .Width = 2.5F, .Height = 0.4F, .Style = "font-size: 16pt; font-weight: bold; text-align: center"}
    Private ReadOnly txtIssueDate As New TextBox With {.Name = "txtIssueDate", .Left = 5.5F, .Top = 0F, .Width = 2F, .Height = 0.2F}
    Private ReadOnly txtNumber As New TextBox With {.Name = "txtNumber", .Left = 5.5F, .Top = 0.2F, .Width = 2F, .Height = 0.2F}
    Private ReadOnly txtSenderInfo As New TextBox With {.Name = "txtSenderInfo", .Left = 4.5F, .Top = 0.5F, .Width = 3F, .Height = 0.6F}
    Private ReadOnly txtDriverInfo As New TextBox With {.Name = "txtDriverInfo", .Left = 0F, .Top = 0.5F, .Width = 3F, .Height = 0.6F}
    Private ReadOnly txtCarNumber As New TextBox With {.Name = "txtCarNumber", .Left = 1.2F, .Top = 1.2F, .Width = 6.3F, .Height = 0.2F}
    Private ReadOnly txtVehicleText As New TextBox With {.Name = "txtVehicleText", .Left = 1.2F, .Top = 1.4F, .Width = 2.5F, .Height = 0.2F}
    Private ReadOnly txtVehicleCountText As New TextBox With {.Name = "txtVehicleCountText", .Left = 5F, .Top = 1.4F, .Width = 2.5F, .Height = 0.2F}
    Private ReadOnly txtMaterialText As New TextBox With {.Name = "txtMaterialText", .Left = 1.2F, .Top = 1.6F, .Width = 6.3F, .Height = 0.2F}
    Private ReadOnly txtCargoText As New TextBox With {.Name = "txtCargoText", .Left = 1.2F, .Top = 1.8F, .Width = 6.3F, .Height = 0.2F}
    Private ReadOnly txtPackingText As New TextBox With {.Name = "txtPackingText", .Left = 1.2F, .Top = 2F, .Width = 2.5F, .Height = 0.2F}
    Private ReadOnly txtSizeText As New TextBox With {.Name = "txtSizeText", .Left = 5F, .Top = 2F, .Width = 2.5F, .Height = 0.2F}
    Private ReadOnly txtDelivers As New TextBox With {.Name = "txtDelivers", .Left = 0F, .Top = 0F, .Width = 7.5F, .Height = 0.25F}
    Private ReadOnly txtOrderNote As New TextBox With {.Name = "txtOrderNote", .Left = 1.2F, .Top = 0.25F, .Width = 6.3F, .Height = 0.25F}

    Public Sub New()
        MyBase.New()
        PrintWidth = 7.5F
        ' Each caption label sits at Left 0 with width 1.2, and its value box starts at Left 1.2
        ' on the same Top, so caption and value share a row.
        _pageHeader.Controls.AddRange(New ARControl() {
            txtReportTitle, txtIssueDate, txtNumber, txtSenderInfo, txtDriverInfo,
            Caption("lblCarNumber", "車番", 1.2F), txtCarNumber,
            Caption("lblVehicle", "車種", 1.4F), txtVehicleText,
            Caption("lblMaterial", "資材", 1.6F), txtMaterialText,
            Caption("lblCargo", "貨物", 1.8F), txtCargoText,
            Caption("lblPacking", "荷姿", 2F), txtPackingText,
            Caption("lblSections", "積地", 2.35F)})
        ' These boxes are bound by DataField, so each DataSource item must expose Caption and
        ' Value, as the Detail objects from CreateDetails do. The section type is written in full
        ' because Detail here names that row type.
        _detail.Controls.AddRange(New ARControl() {
            New TextBox With {.Name = "txtCaption", .DataField = "Caption", .Left = 0F, .Top = 0F, .Width = 1.5F, .Height = 0.25F},
            New TextBox With {.Name = "txtValue", .DataField = "Value", .Left = 1.5F, .Top = 0F, .Width = 6F, .Height = 0.25F}})
        _reportFooter.Controls.AddRange(New ARControl() {txtDelivers, Caption("lblOrderNote", "備考", 0.25F), txtOrderNote})
        ' Sections print in the order added: the page header, one detail per data row, then the
        ' report footer after the last row.
        Sections.Add(_pageHeader)
        Sections.Add(_detail)
        Sections.Add(_reportFooter)
    End Sub

    Private Shared Function Caption(name As String, text As String, top As Single) As Label
        Return New Label With {.Name = name, .Text = text, .Left = 0F, .Top = top, .Width = 1.2F, .Height = 0.2F, .Style = "font-weight: bold"}
    End Function

    ''' <summary>
    ''' 積地・納入場所の欄を作ります。場所が一つなら見出しに番号を付けず、二つ以上なら 1, 2, … を付けて
    ''' 場所の間に区切り行を入れます。最後に日付・指定時間・備考の行が付きます。
    ''' </summary>
    Public Shared Function CreateDetails(customers As IEnumerable(Of LightweightCustomer), nameCaption As String, addressCaption As String,
                                         dateCaption As String, [date] As DateTime, appoint As String, note As String) As List(Of Detail)
        Dim details As New List(Of Detail)
        ' Count() and the For Each each walk the sequence, so customers must yield the same items
        ' on both passes for the numbering to match.
        Dim count = customers.Count()
        Dim index = 1
        For Each c In customers
            ' With one customer the suffix is empty, so a nameCaption of "積地" stays "積地". With
            ' three customers the captions become "積地 1", "積地 2" and "積地 3".
            Dim suffix = If(count = 1, "", String.Format(" {0}", index))
            ' A separator row of 74 hyphens, with an empty Value and IsLine set, comes before
            ' every place except the first.
            If index > 1 Then details.Add(New Detail With {.Caption = New String("-"c, 74), .Value = "", .IsLine = True})
            details.Add(New Detail With {.Caption = nameCaption & suffix, .Value = c.Name})
            details.Add(New Detail With {.Caption = addressCaption & suffix, .Value = c.Address})
            details.Add(New Detail With {.Caption = "ＴＥＬ" & suffix, .Value = c.Telephone})
            details.Add(New Detail With {.Caption = "担当者様" & suffix, .Value = c.Person})
            index += 1
        Next
        ' The date, time and note rows follow all the places once each, even when customers is
        ' empty. The (ddd) day name follows the current culture's abbreviations.
        details.Add(New Detail With {.Caption = dateCaption, .Value = [date].ToString("yyyy年M月d日(ddd)")})
        details.Add(New Detail With {.Caption = "指定時間", .Value = appoint})
        details.Add(New Detail With {.Caption = "備考", .Value = note})
        Return details
    End Function

#Region "Property"

    ''' <summary>
    ''' Each write-only property copies its value straight into one header or footer text box, so it
    ''' must be set before the report runs to appear in the output.
    ''' </summary>
    Public WriteOnly Property CargoText As String
        Set(value As String)
            txtCargoText.Text = value
        End Set
    End Property

    Public WriteOnly Property CarNumber As String
        Set(value As String)
            txtCarNumber.Text = value
        End Set
    End Property

    ''' <summary>
    ''' 納入場所の欄。レポートフッターに 1 行ずつ「見出し　値」で印刷します。
    ''' </summary>
    Public WriteOnly Property Delivers As IEnumerable(Of Detail)
        Set(value As IEnumerable(Of Detail))
            ' A Nothing value prints as empty text. Separator lines and rows with an empty Value
            ' print the caption alone, and other rows print the caption, a full-width space and
            ' the value. All rows are joined with CRLF into one text box.
            Dim lines = If(value, Enumerable.Empty(Of Detail)()).Select(Function(d) If(d.IsLine OrElse String.IsNullOrEmpty(d.Value), d.Caption, d.Caption & "　" & d.Value))
            txtDelivers.Text = String.Join(vbCrLf, lines)
        End Set
    End Property

    ''' <summary>
    ''' The driver block at the left and the sender block at Left 4.5 share Top 0.5 and height 0.6,
    ''' so they print side by side.
    ''' </summary>
    Public WriteOnly Property DriverInfo As String
        Set(value As String)
            txtDriverInfo.Text = value
        End Set
    End Property

    Public WriteOnly Property IssueDate As String
        Set(value As String)
            txtIssueDate.Text = value
        End Set
    End Property

    Public WriteOnly Property MaterialText As String
        Set(value As String)
            txtMaterialText.Text = value
        End Set
    End Property

    Public WriteOnly Property Number As String
        Set(value As String)
            txtNumber.Text = value
        End Set
    End Property

    Public WriteOnly Property OrderNote As String
        Set(value As String)
            txtOrderNote.Text = value
        End Set
    End Property

    Public WriteOnly Property PackingText As String
        Set(value As String)
            txtPackingText.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The title prints bold, centred and at 16pt in the 2.5-wide box at the top of every page
    ''' header.
    ''' </summary>
    Public WriteOnly Property ReportTitle As String
        Set(value As String)
            txtReportTitle.Text = value
        End Set
    End Property

    Public WriteOnly Property SenderInfo As String
        Set(value As String)
            txtSenderInfo.Text = value
        End Set
    End Property

    Public WriteOnly Property SizeText As String
        Set(value As String)
            txtSizeText.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Vehicle count and size sit at Left 5 on the same rows as the vehicle and packing text, so
    ''' each pair prints side by side.
    ''' </summary>
    Public WriteOnly Property VehicleCountText As String
        Set(value As String)
            txtVehicleCountText.Text = value
        End Set
    End Property

    Public WriteOnly Property VehicleText As String
        Set(value As String)
            txtVehicleText.Text = value
        End Set
    End Property

#End Region

End Class
