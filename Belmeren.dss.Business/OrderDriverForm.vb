Imports Belmeren.dss.Forms2

''' <summary>
''' 伝票の集配参加者: 伝票 (Order) の集配参加者 (Order.Drivers) を配分順位ごとに一行の DriverControl で直します。
''' 参加者のいる順位のあとに空の順位を一つ置き、そこで参加者を加えます。集配員を空にした順位は除かれます。
''' 確定 (OK) で各順位を Order.Drivers に書いて閉じます。
''' </summary>
Public NotInheritable Class OrderDriverForm
    Inherits BaseForm

    ''' <summary>
    ''' Top-down with no wrapping and with auto scroll gives one DriverControl per line, with
    ''' scrolling when the ranks do not fit.
    ''' </summary>
    Private ReadOnly _pnlDrivers As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True, .Name = "pnlDrivers"}
    Private ReadOnly _btnFix As New Button With {.Text = "確定(F11)", .Name = "btnFix", .AutoSize = True}
    Private ReadOnly _btnClose As New Button With {.Text = "閉じる(F12)", .Name = "btnClose", .AutoSize = True}
    Private ReadOnly _driverControls As New List(Of DriverControl)

    Public Sub New()
        Text = "集配参加者"
        Name = "OrderDriverForm"
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(700, 320)
        KeyPreview = True
        Dim footer As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
        ' RightToLeft puts the close button at the right edge and the fix button to its left.
        footer.Controls.AddRange({_btnClose, _btnFix})
        Controls.AddRange({_pnlDrivers, footer})
        ' Clicks go through the same handlers as F11 and F12.
        AddHandler _btnFix.Click, Sub() KeyF11()
        AddHandler _btnClose.Click, Sub() KeyF12()
    End Sub

    ''' <summary>集配参加者を直す伝票</summary>
    Public Property Order As Order

    ''' <summary>配分順位ごとの集配参加者の欄 (1 から)</summary>
    Public ReadOnly Property DriverControls As IList(Of DriverControl)
        Get
            Return _driverControls
        End Get
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        CloseCancel = False
        ' Drivers are read only when the Order has none yet. They stay on the Order, so reopening
        ' the form shows earlier accepted edits instead of rereading.
        If Order.Drivers Is Nothing Then
            Order.Drivers = OrderDrivers.Create(Order.OrderId)
        End If
        ' One more rank than there are drivers: with 2 drivers, controls 1 to 3 are made, and rank
        ' 3 starts empty for a new driver.
        For orderNo = 1 To Order.Drivers.Count + 1
            Dim control As New DriverControl With {.Name = "driver" & orderNo, .OperatorInfo = OperatorInfo, .Order = Order, .OrderNo = orderNo, .VisibleEditButton = False}
            _pnlDrivers.Controls.Add(control)
            control.SetDrivers()
            control.Driver = Order.Drivers.GetDriver(orderNo)
            control.SetEditState(EditState.Edit)
            _driverControls.Add(control)
        Next
    End Sub

    ''' <summary>F11: 各順位の集配参加者を伝票に書いて閉じます。</summary>
    Protected Overrides Sub KeyF11()
        ' Every rank, the empty last one included, is accepted into the Order in rank order before
        ' the dialog closes with OK.
        For Each control In _driverControls
            control.Accept()
        Next
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>F12: 直さずに閉じます。</summary>
    Protected Overrides Sub KeyF12()
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
