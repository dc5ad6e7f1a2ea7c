' Shows the agreed amount for an order and keeps its visibility and editability in step with the
' system settings, the slip status and the edit state. The constructor applies the system-wide
' visibility. Assigning Order loads the amount and then narrows visibility and enablement by slip
' status. SetEditState switches read-only coloring separately from that, and Clear and GetAgreed
' reset and read the amount, with an empty box read as zero.
Imports Belmeren.Mivetia.Common

Public NotInheritable Class AgreedControl

    Private _editStatus As Belmeren.dss.Forms2.EditState
    Private _isClear As Boolean
    Private _lockEvent As Boolean

    ''' <summary>運転者が変わった時に起こるイベントです。</summary>
    Public Event DriverChanged(sender As Object, e As EventArgs)

    ''' <summary>オペレーター情報を設定・取得します。</summary>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property OperatorInfo() As Forms2.OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(value As Forms2.OperatorInfo)
            If value Is Nothing Then
                Throw New ArgumentNullException("value", "パラメーターにヌルの参照が渡されました。")
            End If
            ' Only a different object replaces the stored one, and Nothing is rejected above, so
            ' this setter never leaves OperatorInfo as Nothing.
            If Not Object.Equals(_OperatorInfo, value) Then
                _OperatorInfo = value
            End If
        End Set
    End Property
    Private _OperatorInfo As Belmeren.dss.Forms2.OperatorInfo

    ''' <summary>受注データを設定・取得します。</summary>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Order() As Business.Order
        Get
            Return _Order
        End Get
        Set(value As Order)
            ' Assigning an equal order does nothing, so the box is not reloaded and an amount the
            ' user has typed survives.
            If Not Object.Equals(_Order, value) Then
                _Order = value
                numAgreed.Value = _Order.AgreedValue
                ' The amount can be typed only while the slip is Waiting; every other status
                ' disables the box.
                numAgreed.Enabled = _Order.Status = SlipStatus.Waiting
                ' When the system does not enable agreed amounts on orders, the label and box
                ' appear only for an InLoad slip; otherwise the visibility set in the constructor
                ' stays.
                If Not Forms2.SystemInfo.IsEnabledAgreedOnOrder Then
                    lblHyokagaku.Visible = _Order.Status = SlipStatus.InLoad
                    numAgreed.Visible = _Order.Status = SlipStatus.InLoad
                End If
                ' The note follows the slip status whatever the system setting is, replacing what
                ' the constructor set.
                lblNote.Visible = _Order.Status = SlipStatus.InLoad
            End If
        End Set
    End Property
    Private _Order As Order


    '*****************************************************************************
    ' @(f)AgreedControl
    ' %work	コンストラクタ
    '*****************************************************************************
    Public Sub New()

        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' この呼び出しは変更できません。
        InitializeComponent()

        ' Without a SystemInfo instance, the visibilities from InitializeComponent are kept.
        If Forms2.SystemInfo.HasInstance Then
            numAgreed.Visible = Forms2.SystemInfo.IsEnabledAgreedOnOrder
            lblHyokagaku.Visible = Forms2.SystemInfo.IsEnabledAgreedOnOrder
            lblNote.Visible = Forms2.SystemInfo.IsEnabledAgreedOnOrder
        End If


    End Sub


    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()

        If Not Forms2.SystemInfo.HasInstance Then
        End If

    End Sub


    ''' <summary>
    ''' 下払額を初期状態に戻します。（DB のデフォルト値 0 を入れておく）
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        Try
            ' The flag is true only while the value is being reset; Finally lowers it even if the
            ' assignment throws.
            _isClear = True
            numAgreed.Value = 0
        Finally
            _isClear = False
        End Try
    End Sub


    ''' <summary>
    ''' 下払金の値を取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAgreed() As Decimal
        ' An empty box has no value and is returned as 0, the same value Clear writes.
        Return numAgreed.Value.GetValueOrDefault()
    End Function



    Public Sub SetEditState(state As Forms2.EditState)
        _editStatus = state
        SetReadOnlyControls()
    End Sub

    Private Sub SetReadOnlyControls()
        ' Only the EDITING state leaves the box editable on white; any other state makes it
        ' read-only on AliceBlue, as the designer locks it.
        Dim mode As Boolean = (_editStatus <> Forms2.EditState.Edit)
        numAgreed.ReadOnly = mode
        numAgreed.BackColor = If(mode, Color.AliceBlue, Color.White)
    End Sub


End Class
