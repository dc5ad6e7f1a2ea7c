' Declares the child controls of a WinForms user control that edits charge amounts, and the public
' properties other code uses to read and set its state. Most value properties pass straight
' through to the private `_charge` object. Nullable charge values come back as 0 when they have no
' value. The constructor creates `_charge` after `InitializeComponent`, so every forwarding
' property can rely on it being present. Setting `Account` or `IsCancelMode` runs a follow-up
' routine on every assignment. Only `IsReadOnly`, `IsSalesReadOnly` and `UseHomeDelivery` raise
' `PropertyChanged`.
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Map

Partial Public NotInheritable Class ChargeControl
    Inherits System.Windows.Forms.UserControl
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Designer-created child controls. `WithEvents` lets `Handles` clauses in other parts of this
    ''' partial class attach event handlers to them.
    ''' </summary>
    Private WithEvents numPriceRegularOnce As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents pnlHeader As System.Windows.Forms.Panel
    Private WithEvents cboPattern As ColorBoxComboBox
    Private WithEvents lblStopAt As System.Windows.Forms.Label
    Private WithEvents lblUnitStopat As System.Windows.Forms.Label
    Private WithEvents lblYenStopat As System.Windows.Forms.Label
    Private WithEvents lblExtra1 As System.Windows.Forms.Label
    Private WithEvents lblUnitExtra As System.Windows.Forms.Label
    Private WithEvents lblYenExtra As System.Windows.Forms.Label
    Private WithEvents lblWait As System.Windows.Forms.Label
    Private WithEvents lblUnitWait As System.Windows.Forms.Label
    Private WithEvents lblYenWait As System.Windows.Forms.Label
    Private WithEvents lblAgent As System.Windows.Forms.Label
    Private WithEvents lblUnitAgent As System.Windows.Forms.Label
    Private WithEvents lblYenAgent As System.Windows.Forms.Label
    Private WithEvents lblHand As System.Windows.Forms.Label
    Private WithEvents lblUnitHand As System.Windows.Forms.Label
    Private WithEvents lblYenHand As System.Windows.Forms.Label
    Private WithEvents lblStorage As System.Windows.Forms.Label
    Private WithEvents lblUnitStorage As System.Windows.Forms.Label
    Private WithEvents lblYenStorage As System.Windows.Forms.Label
    Private WithEvents lblAssist As System.Windows.Forms.Label
    Private WithEvents lblUnitAssist As System.Windows.Forms.Label
    Private WithEvents lblYenAssist As System.Windows.Forms.Label
    Private WithEvents lblBasic As System.Windows.Forms.Label
    Private WithEvents lblYenBasic As System.Windows.Forms.Label
    Private WithEvents lblYenOther As System.Windows.Forms.Label
    Private WithEvents lblYenCustmerDiscount As System.Windows.Forms.Label
    Private WithEvents Label57 As System.Windows.Forms.Label
    Private WithEvents lblOther As System.Windows.Forms.Label
    ''' <summary>
    ''' A single `ToolTip` component can supply hover text for any number of the controls declared
    ''' here.
    ''' </summary>
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents lblExtra2 As System.Windows.Forms.Label
    Private WithEvents lblYenOutside As System.Windows.Forms.Label
    Private WithEvents numPriceOutside As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents numOutside As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents lblUnitOutside As System.Windows.Forms.Label
    Private WithEvents lblCustomerDiscount As System.Windows.Forms.Label
    Private WithEvents buttonTollway As Button
    Private WithEvents Label3 As Label
    Private WithEvents numPriceSalesTollway As Belmeren.Tools.Controls2.ExGcNumber
    Private WithEvents lblSalesTollway As System.Windows.Forms.Label

#Region "Class property"
    ''' <summary>基本料金テーブル</summary>
    Private WithEvents _charge As Charge

    ''' <summary>料金計算タイプ</summary>
    Private m_calcType As CalculateType = CalculateType.None

    ''' <summary>入力モード</summary>
    Private m_editState As EditState = EditState.Started

    ''' <summary>入力されている中断からの距離</summary>
    Private m_stopAtCount As Decimal = 0D
#End Region

    ''' <summary>
    ''' The paint styles are set before `InitializeComponent`. `DoubleBuffer` with `UserPaint` and
    ''' `AllPaintingInWmPaint` draws off-screen and skips the separate background erase, which
    ''' reduces flicker. The new empty `Charge` is assigned after `InitializeComponent`, so the
    ''' forwarding properties below have an object to read from as soon as construction ends.
    ''' </summary>
    Public Sub New()
        Me.SetStyle(System.Windows.Forms.ControlStyles.DoubleBuffer, True)
        Me.SetStyle(System.Windows.Forms.ControlStyles.UserPaint, True)
        Me.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, True)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.numPriceTax.AllowDrop = False
        '空の料金テーブルを作成
        _charge = New Charge
    End Sub

    ''' <summary>
    ''' Raised only by the setters that call `RaisePropertyChanged`. Changes to the other properties
    ''' in this file are not reported to bound listeners.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler _
        Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The name is passed as a literal string. It must match the property name exactly, or data
    ''' bindings listening for that name will not refresh.
    ''' </summary>
    Private Sub RaisePropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub


#Region "public property"

    Public Property IsReadOnly As Boolean
        Get
            Return _IsReadOnly
        End Get
        Set(value As Boolean)
            ' The comparison makes the event fire once per real change. Assigning the same value
            ' again raises nothing.
            If _IsReadOnly <> value Then
                _IsReadOnly = value
                RaisePropertyChanged("IsReadOnly")
            End If
        End Set
    End Property
    Public Property IsSalesReadOnly As Boolean
        Get
            Return _IsSalesReadOnly
        End Get
        Set(value As Boolean)
            If _IsSalesReadOnly <> value Then
                _IsSalesReadOnly = value
                RaisePropertyChanged("IsSalesReadOnly")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Follows the same change-only notification pattern as `IsReadOnly` and `IsSalesReadOnly`.
    ''' </summary>
    Public Property UseHomeDelivery As Boolean
        Get
            Return _UseHomeDelivery
        End Get
        Set(value As Boolean)
            If _UseHomeDelivery <> value Then
                _UseHomeDelivery = value
                RaisePropertyChanged("UseHomeDelivery")
            End If
        End Set
    End Property

    Public Property IsSelected As Boolean
        Get
            Return _IsSelected
        End Get
        Set(value As Boolean)
            ' Unlike the three properties above, this setter raises no `PropertyChanged`. The
            ' comparison only skips a redundant assignment.
            If _IsSelected <> value Then
                _IsSelected = value
            End If
        End Set
    End Property

    ''' <summary>会員レコード</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property Account As Business.Account
        Get
            Return m_account
        End Get
        Set(value As Business.Account)
            ' `SetCharge` runs on every assignment, including a repeat of the same account or
            ' `Nothing`.
            m_account = value
            SetCharge()
        End Set
    End Property

    ''' <summary>基本台数</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property BaseCount As Decimal
        Get
            ' `GetValueOrDefault` turns a missing value into 0, so callers cannot tell an unset
            ' base count from an explicit 0.
            Return _charge.BaseCount.GetValueOrDefault
        End Get
        Set(value As Decimal)
            ' The `Decimal` is widened to the nullable property, so after any set the value is
            ' present, even when it is 0.
            _charge.BaseCount = value
        End Set
    End Property

    ''' <summary>計算タイプ</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property CalcType As CalculateType
        Get
            Return m_calcType
        End Get
        Set(value As CalculateType)
            ' Only stored. Nothing here recalculates charges or notifies listeners when the type
            ' changes.
            m_calcType = value
        End Set
    End Property

    ''' <summary>基本料金テーブル</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property ChargeTable As DataTable
        Get
            ' Calls `GetTable` on every read. Callers that need the same table object across reads
            ' should keep their own reference.
            Return _charge.GetTable()
        End Get
    End Property

    ''' <summary>会員割引率</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property CustomerDiscount As Decimal
        Get
            ' Reads back as 0 when no discount has been set.
            Return _charge.CustomerDiscount.GetValueOrDefault
        End Get
        Set(value As Decimal)
            _charge.CustomerDiscount = value
        End Set
    End Property

    ''' <summary>中断キャンセルモード中フラグ TRUE:している間/FALSE:していない間</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property IsCancelMode As Boolean
        Get
            Return _IsCancelMode
        End Get
        Set(value As Boolean)
            ' The flag is stored before `SetCancelControl` runs, so that routine can read the new
            ' value. `SetCancelControl` runs on each assignment, even if the value is unchanged.
            _IsCancelMode = value
            SetCancelControl()
        End Set
    End Property

    ''' <summary>Transaction作成中のため更新イベントは無効にする</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property IsLockEvent As Boolean
        Get
            Return _IsLockEvent
        End Get
        Set(value As Boolean)
            ' Only stores the flag. Any suppression of update events depends on other code
            ' checking `IsLockEvent`.
            _IsLockEvent = value
        End Set
    End Property

    ''' <summary>受注部内部キー</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property OrderId As Integer
        Get
            ' Forwarded directly without a nullable default, unlike the `Decimal` values.
            Return _charge.OrderId
        End Get
        Set(value As Integer)
            _charge.OrderId = value
        End Set
    End Property

    Public Property OperatorInfo As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(value As OperatorInfo)
            ' `Object.Equals` handles `Nothing` on either side, so clearing or first setting the
            ' operator works. No change notification is raised.
            If Object.Equals(_OperatorInfo, value) = False Then
                _OperatorInfo = value
            End If
        End Set
    End Property

    ''' <summary>選択中のパターンID</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property PatternId As Integer
        Get
            ' There is no setter, so the value is whatever `m_patternId` holds, 0 if it has never
            ' been assigned.
            Return m_patternId
        End Get
    End Property

    ''' <summary>基本料金</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property PriceBase As Decimal
        Get
            ' Returns 0 when the base price has no value. For example, a fresh `Charge` from the
            ' constructor reads back as 0 here.
            Return _charge.PriceBase.GetValueOrDefault
        End Get
        Set(value As Decimal)
            ' Always stores a value, so a later read returns exactly what was set, including 0.
            _charge.PriceBase = value
        End Set
    End Property

    ''' <summary>総額(延長前)</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property PriceExtra As Decimal
        Get
            ' Read-only. It reflects the charge object's own extra amount, or 0 when that amount
            ' has no value.
            Return _charge.PriceExtra.GetValueOrDefault
        End Get
    End Property


#End Region

End Class
