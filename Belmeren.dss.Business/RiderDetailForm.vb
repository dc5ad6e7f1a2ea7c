Imports System.Drawing
Imports System.Windows.Forms
Imports Belmeren.dss.Forms2

''' <summary>
''' ドライバーの詳細画面です。配車画面の配送者一覧から開き、ドライバー (DriverId) の連絡先・車両・グループと
''' 出勤の状態を表示します。出勤・退勤を変えて更新すると勤怠を登録し、IsUpdate が True になります
''' (開いた画面はそれを見て一覧を読み直します)。
''' </summary>
Public NotInheritable Class RiderDetailForm
    Inherits Form

    ''' <summary>
    ''' Captions go in the first column and values in the second. AddValue fills the two columns
    ''' pair by pair, which gives one row per field.
    ''' </summary>
    Private ReadOnly _values As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8)}
    Private ReadOnly _chkAttend As New CheckBox() With {.Name = "chkAttend", .Text = "出勤中", .AutoSize = True}
    Private ReadOnly _btnUpdate As New Button() With {.Name = "btnUpdate", .Text = "更新", .Width = 80}
    ''' <summary>
    ''' Through its DialogResult, this button closes a modal form with Cancel without needing a
    ''' handler.
    ''' </summary>
    Private ReadOnly _btnClose As New Button() With {.Name = "btnClose", .Text = "閉じる", .Width = 80, .DialogResult = DialogResult.Cancel}
    Private _driver As Driver

    Public Sub New()
        Text = "ドライバー詳細"
        ClientSize = New Size(420, 360)
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ' The caption column is fixed at 110 pixels, and the value column takes all the remaining
        ' width.
        _values.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110.0F))
        _values.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        ' With right-to-left flow the first control sits at the right edge: close comes first,
        ' then update, with the attendance check box leftmost.
        buttons.Controls.AddRange({_btnClose, _btnUpdate, _chkAttend})
        ' The fill panel is added before the bottom strip, so the strip is docked first and the
        ' panel fills what is left.
        Controls.Add(_values)
        Controls.Add(buttons)
        CancelButton = _btnClose
        AddHandler _btnUpdate.Click, AddressOf btnUpdate_Click
    End Sub

    ''' <summary>表示するドライバーの ID</summary>
    Public Property DriverId As Integer

    ''' <summary>操作者情報</summary>
    Public Property OperatorInfo As OperatorInfo

    ''' <summary>勤怠を更新したか</summary>
    Public ReadOnly Property IsUpdate As Boolean

    ''' <summary>表示しているドライバー</summary>
    Public ReadOnly Property Driver As Driver
        Get
            Return _driver
        End Get
    End Property

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        If DesignMode Then Return
        ' DriverId must be set before the form is shown, because the driver is read here on load.
        _driver = Driver.Create(DriverId)
        ' Clearing first means a second load does not append another set of rows.
        _values.Controls.Clear()
        AddValue("コード", _driver.DriverCode)
        AddValue("氏名", _driver.Name)
        AddValue("フリガナ", _driver.Kana)
        AddValue("電話", _driver.Telephone)
        AddValue("携帯電話", _driver.CellularTel)
        AddValue("FAX", _driver.Fax)
        AddValue("携帯メール", _driver.CellularMail)
        AddValue("グループ", _driver.DeliverGroup)
        AddValue("待機場所", _driver.StandbyPlace)
        ' Name and number are joined with a space and then trimmed. A missing part leaves no stray
        ' space, and when both are missing the value is empty.
        AddValue("車両", Trim(_driver.VehicleName & " " & _driver.VehicleNo))
        AddValue("車両2", Trim(_driver.VehicleName2 & " " & _driver.VehicleNo2))
        AddValue("備考", _driver.Note)
        _chkAttend.Checked = _driver.IsAttend
    End Sub

    Private Sub AddValue(caption As String, value As String)
        _values.Controls.Add(New Label() With {.Text = caption, .AutoSize = True})
        ' A Nothing value is shown as an empty label.
        _values.Controls.Add(New Label() With {.Text = If(value, ""), .AutoSize = True})
    End Sub

    ''' <summary>
    ''' 出勤の状態が変わっていれば勤怠を登録し、登録できたら画面を閉じます。
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs)
        ' When nothing changed or no driver is loaded, the form just closes: IsUpdate stays False
        ' and nothing is written.
        If _driver Is Nothing OrElse _driver.IsAttend = _chkAttend.Checked Then
            Close()
            Return
        End If
        _driver.IsAttend = _chkAttend.Checked
        If _driver.UpdateAttend() Then
            ' IsUpdate is read-only from outside, so it is set through its backing field. The
            ' caller reads it together with DialogResult OK.
            _IsUpdate = True
            DialogResult = DialogResult.OK
            Close()
        Else
            ' After a failed save the form stays open, and the check box is reset from the
            ' driver's IsAttend.
            _chkAttend.Checked = _driver.IsAttend
        End If
    End Sub

End Class
