' Shows a customer's past orders in a grid and lets the user pick one whose data the host then
' reads. A host first calls SetGridData with a customer id and a role. The role radio buttons and
' the re-search button repeat that search for the stored id, from the start date in dateBegin up
' to the server's current time. Choosing a row by double-click or by either enter button goes
' through OnFixed, which stores the row in _row and raises Fixed. After that the host reads the
' order's ids, names, phones and charges through the read-only properties, and IsDeliverOnly tells
' a Fixed handler which enter button was used.
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Linq
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities
Imports GrapeCity.Win.Editors.Fields

Public NotInheritable Class HistoryControl
    Inherits UserControl

    ''' <summary>
    ''' Customer id from the last SetGridData call; the role buttons and the re-search button search
    ''' again with it.
    ''' </summary>
    Private _customerId As Integer
    ''' <summary>
    ''' Checked by every search handler; the parameterless constructor sets it, and no shown code
    ''' clears it.
    ''' </summary>
    Private _isLocked As Boolean
    ''' <summary>
    ''' True only while btnEnterDeliver is raising Fixed.
    ''' </summary>
    Private _isDeliverOnly As Boolean
    ''' <summary>
    ''' Order row chosen by the last OnFixed; every order property reads it, so they throw
    ''' NullReferenceException if read before the first Fixed.
    ''' </summary>
    Private _row As OrderRow
    Private _slipTypes As SlipTypes()

    Public Sub New()
        InitializeComponent()
        ' Only the designer's columns appear, including the "立寄件数" column that CellFormatting
        ' looks up by name.
        grdHistory.AutoGenerateColumns = False
        ' Environment.NewLine splits the button caption over two lines.
        btnEnterDeliver.Text = String.Format("荷届先のみ{0}コピー", Environment.NewLine)
        ' The control starts hidden; OnVisibleChanged moves focus to the grid once the host shows
        ' it.
        Hide()
        ' Double-buffered, fully user-painted drawing cuts flicker while the grid redraws.
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ' Without this flag, the role buttons and the re-search button would not search.
        Me._isLocked = True
    End Sub

    Public Sub New(ByVal slipTypes As SlipTypes(), ByVal historySearchBeginDate As Nullable(Of Date))

        Me.New()

        ' The default start is the server's current day at midnight, less OrderHistoryTerm months;
        ' with a term of 6 it lies six months back.
        Dim serverNow As Date = ServerDate.Now()
        serverNow = serverNow.AddMonths(SystemInfo.OrderHistoryTerm * -1)
        Dim sysHistoryDate = serverNow.Date

        ' A caller's date wins only when it is later than that default; Nothing or an earlier date
        ' gives the default, so the initial start never reaches further back than the term.
        If historySearchBeginDate IsNot Nothing _
            AndAlso historySearchBeginDate > sysHistoryDate Then

            dateBegin.Value = historySearchBeginDate
        Else
            dateBegin.Value = sysHistoryDate
        End If

        Me._slipTypes = slipTypes
    End Sub

    Public Event Closed(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Fixed(ByVal sender As Object, ByVal e As EventArgs)

    Public ReadOnly Property AccountId() As Integer
        <System.Diagnostics.DebuggerNonUserCode()> _
        Get
            Return Me._row.請求先ID
        End Get
    End Property

    Public ReadOnly Property AccountPerson() As String
        <System.Diagnostics.DebuggerNonUserCode()> _
        Get
            Return Me._row.請求先担当者名
        End Get
    End Property

    Public ReadOnly Property AccountTelephone() As String
        <System.Diagnostics.DebuggerNonUserCode()> _
        Get
            Return Me._row.請求先電話番号
        End Get
    End Property

    Public ReadOnly Property ClientId() As Integer
        Get
            Return Me._row.依頼主ID
        End Get
    End Property

    Public ReadOnly Property ClientPerson() As String
        Get
            Return Me._row.依頼主担当者名
        End Get
    End Property

    Public ReadOnly Property ClientTelephone() As String
        Get
            Return Me._row.依頼主電話番号
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property DeliverId() As Integer
        Get
            Return Me._row.荷届先ID
        End Get
    End Property

    Public ReadOnly Property DeliverPerson() As String
        Get
            Return Me._row.荷届先担当者名
        End Get
    End Property

    Public ReadOnly Property DeliverTelephone() As String
        Get
            Return Me._row.荷届先電話番号
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property HistoryId() As Integer
        Get
            Return Me._row.伝票ID
        End Get
    End Property

    Public ReadOnly Property IsDeliverOnly() As Boolean
        Get
            ' Reads False except inside a Fixed handler called from btnEnterDeliver.
            Return Me._isDeliverOnly
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property ReceiptId() As Integer
        Get
            Return Me._row.荷受先ID
        End Get
    End Property

    Public ReadOnly Property ReceiptPerson() As String
        Get
            Return Me._row.荷受先担当者名
        End Get
    End Property

    Public ReadOnly Property ReceiptTelephone() As String
        Get
            Return Me._row.荷受先電話番号
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property PatternId() As Integer
        Get
            Return Me._row.配送種別ID
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Price() As Decimal
        Get
            Return Me._row.基本料金
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property StopAt() As Decimal
        Get
            Return Me._row.立寄料金
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property Tollway() As Decimal
        Get
            Return Me._row.高速料金_立替
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.[Hidden])> _
    Public ReadOnly Property UnitSize() As Decimal
        Get
            Return CType(Me._row.距離, Decimal)
        End Get
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        ' Replaces the editor's field layout with year, month and day separated by "/" each time
        ' the control loads.
        With dateBegin.Fields
            .Clear()
            .AddRange(New DateField() _
                 {New DateYearField(), _
                  New DateLiteralField("/"), _
                  New DateMonthField(), _
                  New DateLiteralField("/"), _
                  New DateDayField()})
        End With
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        RaiseEvent Closed(Me, e)
    End Sub

    Private Sub btnClient_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles btnClient.CheckedChanged
        ' Switching radio buttons also raises CheckedChanged on the button losing its check;
        ' testing Checked makes only the newly checked button search, so one switch runs one
        ' query.
        If Me._isLocked AndAlso Me.btnClient.Checked Then
            Me.SetGridData(Me._customerId, CustomerType.Client)
        End If
    End Sub

    Private Sub btnDeliver_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeliver.CheckedChanged
        If Me._isLocked AndAlso Me.btnDeliver.Checked Then
            Me.SetGridData(Me._customerId, CustomerType.Deliver)
        End If
    End Sub

    Private Sub btnEnter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEnter.Click
        Me._isDeliverOnly = False
        ' False marks a whole-order selection for Fixed handlers.
        Me.OnFixed(e)
    End Sub

    Private Sub btnEnterDeliver_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEnterDeliver.Click
        Try
            ' Try/Finally resets the flag even if a Fixed handler throws, so IsDeliverOnly is True
            ' only during this one event.
            Me._isDeliverOnly = True
            Me.OnFixed(e)
        Finally
            Me._isDeliverOnly = False
        End Try
    End Sub

    Private Sub btnReceipt_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles btnReceipt.CheckedChanged
        If Me._isLocked AndAlso Me.btnReceipt.Checked Then
            Me.SetGridData(Me._customerId, CustomerType.Receipt)
        End If
    End Sub

    Private Sub btnReserch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReserch.Click
        ' Re-runs the query for the checked role with the stored customer id, picking up a changed
        ' start date; with no role checked nothing happens.
        If Me._isLocked Then
            If Me.btnClient.Checked Then
                Me.SetGridData(Me._customerId, CustomerType.Client)
            ElseIf Me.btnReceipt.Checked Then
                Me.SetGridData(Me._customerId, CustomerType.Receipt)
            ElseIf Me.btnDeliver.Checked Then
                Me.SetGridData(Me._customerId, CustomerType.Deliver)
            ElseIf Me.btnStopAt.Checked Then
                Me.SetGridData(Me._customerId, CustomerType.StopAt)
            End If
        End If
    End Sub

    Private Sub btnStopAt_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles btnStopAt.CheckedChanged
        If Me._isLocked AndAlso Me.btnStopAt.Checked Then
            Me.SetGridData(Me._customerId, CustomerType.StopAt)
        End If
    End Sub

    ''' <summary>
    ''' A double-click on a data row copies the selected row as a whole order. A double-click on a
    ''' header does nothing.
    ''' </summary>
    Private Sub grid_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdHistory.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        ' The cell event's arguments are passed on as the Fixed event's EventArgs.
        Me.OnFixed(e)
    End Sub

    Private Sub grdHistory_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles grdHistory.CellFormatting
        ' Each grid row is bound to an OrderRow through the BindingSource set in SetGridData.
        Dim _row As OrderRow = DirectCast(grdHistory.Rows(e.RowIndex).DataBoundItem, OrderRow)
        ' With no stop-overs the tooltip is cleared; otherwise it lists up to ten stop-over
        ' addresses, one per line, skipping empty ones.
        If _row.立寄件数 = 0 Then
            grdHistory.Rows(e.RowIndex).Cells("立寄件数").ToolTipText = Nothing
        Else
            Dim Str As String = ""
            If Not String.IsNullOrEmpty(_row.立寄先01住所) Then Str &= _row.立寄先01住所 & Environment.NewLine
            If Not String.IsNullOrEmpty(_row.立寄先02住所) Then Str &= _row.立寄先02住所 & Environment.NewLine
            If Not String.IsNullOrEmpty(_row.立寄先03住所) Then Str &= _row.立寄先03住所 & Environment.NewLine
            If Not String.IsNullOrEmpty(_row.立寄先04住所) Then Str &= _row.立寄先04住所 & Environment.NewLine
            If Not String.IsNullOrEmpty(_row.立寄先05住所) Then Str &= _row.立寄先05住所 & Environment.NewLine
            If Not String.IsNullOrEmpty(_row.立寄先06住所) Then Str &= _row.立寄先06住所 & Environment.NewLine
            If Not String.IsNullOrEmpty(_row.立寄先07住所) Then Str &= _row.立寄先07住所 & Environment.NewLine
            If Not String.IsNullOrEmpty(_row.立寄先08住所) Then Str &= _row.立寄先08住所 & Environment.NewLine
            If Not String.IsNullOrEmpty(_row.立寄先09住所) Then Str &= _row.立寄先09住所 & Environment.NewLine
            If Not String.IsNullOrEmpty(_row.立寄先10住所) Then Str &= _row.立寄先10住所 & Environment.NewLine
            ' Trim drops the newline after the last address, so addresses "A" and "B" give "A", a
            ' newline, then "B"; a nonzero count with all ten addresses empty leaves an empty
            ' tooltip.
            If Not String.IsNullOrEmpty(Str) Then Str = Str.Trim()
            grdHistory.Rows(e.RowIndex).Cells("立寄件数").ToolTipText = Str
        End If
    End Sub

    Private Sub OnFixed(ByVal e As EventArgs)

        ' With an empty grid no row is stored and Fixed is not raised.
        If grdHistory.RowCount = 0 Then Exit Sub

        If grdHistory.RowCount > 0 Then
            If grdHistory.SelectedRows.Count = 0 Then
                ' With nothing selected the last grid row is chosen, so the enter buttons still
                ' produce a row.
                grdHistory.Rows(grdHistory.RowCount - 1).Selected = True
            End If
        End If
        Dim row As OrderRow = DirectCast(grdHistory.SelectedRows(0).DataBoundItem, OrderRow)
        ' If the selected row has no bound OrderRow, _row keeps its previous row and Fixed is
        ' still raised.
        If row IsNot Nothing Then
            Me._row = row
        End If
        RaiseEvent Fixed(Me, e)
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Me.Visible Then
            grdHistory.Focus()
        End If
    End Sub

    Public Sub SetGridData(ByVal clientId As Integer, ByVal customerType As Integer)
        ' The id is stored before searching, even when it is 0, so later role switches and
        ' re-searches reuse it.
        Me._customerId = clientId

        Dim list As ObservableCollection(Of OrderRow)
        ' For an Integer, Nothing is 0, so customer id 0 skips the query and empties the grid.
        If clientId = Nothing Then
            list = New ObservableCollection(Of OrderRow)
        Else
            Dim searcher As New OrderSearcher()

            Dim serverNow As Date = ServerDate.Now()
            Dim sysHistoryDate = serverNow.AddMonths(SystemInfo.OrderHistoryTerm * -1).Date

            With searcher
                .ClientId = clientId
                ' The searcher takes the roles as bits (client 1, receipt 2, deliver 4, stop-at 8); this control
                ' names one role by its CustomerType (1 to 4).
                .SelectionCustomerType = 1 << (customerType - 1)
                .IsArrenge = True
                .IsCharter = False
                .IsDeliver = True
                .IsFinish = True
                .IsFixed = True
                .IsNotYet = True
                .IsReceipt = True
                .IsRegistDate = True
                .IsReserve = True
                .IsSeekingCar = True
                .IsSpotAndRegular = True
                ' An empty date editor falls back to the term limit; a date the user typed is used
                ' as is, even if it is earlier than that limit.
                .FromDate = dateBegin.Value.GetValueOrDefault(sysHistoryDate)
                .ToDate = DateTimeExtension.DateEnd(serverNow)
            End With
            list = searcher.GetHistoryCollection1()
        End If

        ' The result is copied into a SortableBindingList behind a BindingSource, so each row's
        ' DataBoundItem is an OrderRow that CellFormatting and OnFixed cast back.
        Dim src As New SortableBindingList(Of OrderRow)(list.ToList())
        Dim gridSource As New BindingSource() With {.DataSource = src}
        grdHistory.DataSource = gridSource

        ' The enter buttons are enabled only when the query found rows.
        Me.btnEnter.Enabled = list.Any()
        Me.btnEnterDeliver.Enabled = list.Any()
    End Sub

End Class
