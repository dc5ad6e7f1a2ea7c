' Shows a charge model (_charge) as an editable set of quantity, unit-price and fee editors, and
' keeps the model and the editors in step. Each editor's ValueChanged handler writes its value
' into the model and then calls SetCharge to recalculate and refresh the display. The model's own
' ValueChanged is passed on to the host as ChargeChanged, with a snapshot of the main totals. Two
' shared flags govern every handler: _IsCopyLock blocks writes to the model entirely, while
' _IsLockEvent still lets the write happen but skips the recalculation. OnLoad adds the ReadOnly
' bindings and the runtime captions, and OnHandleDestroyed removes the handlers and bindings once
' the handle is gone for good.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports GrapeCity.Win.Editors
Imports Belmeren.Tools.Controls2

Partial Public NotInheritable Class ChargeControl
    Inherits UserControl
    Implements INotifyPropertyChanged

#Region "独自プロパティ"
    ''' <summary>
    ''' The getter returns 0 when the model holds no sales price, so callers cannot tell an empty
    ''' price from a zero one. Hidden serialization and Browsable(False) keep the designer from
    ''' writing or showing the value, which comes from the model.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      Browsable(False)>
    Public Property PriceSales As Decimal
        Get
            Return Me._charge.PriceSales.GetValueOrDefault
        End Get
        Set(value As Decimal)
            Me._charge.PriceSales = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the collection the model exposes, with no copy made here, so changes a caller makes
    ''' to it reach the model directly.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      Browsable(False)>
    Public ReadOnly Property PriceOptions As ObservableCollection(Of PriceOption)
        Get
            Return Me._charge.PriceOptions
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the model's tollway sales price; a missing value reads as 0.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      Browsable(False)>
    Public Property PriceSalesTollway As Decimal
        Get
            Return Me._charge.PriceSalesTollway.GetValueOrDefault
        End Get
        Set(value As Decimal)
            Me._charge.PriceSalesTollway = value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      Browsable(False)>
    Public Property PriceStopAt As Decimal
        Get
            Return Me._charge.PriceStopAt.GetValueOrDefault
        End Get
        Set(value As Decimal)
            Me._charge.PriceStopAt = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here; the tax changes through the numPriceTax editor or through the model's own
    ''' calculation. A missing value reads as 0.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      Browsable(False)>
    Public ReadOnly Property PriceTax As Decimal
        Get
            Return Me._charge.PriceTax.GetValueOrDefault
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      Browsable(False)>
    Public Property PriceTollway As Decimal
        Get
            Return Me._charge.PriceTollWay.GetValueOrDefault
        End Get
        Set(value As Decimal)
            Me._charge.PriceTollWay = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, because the total is whatever the model last calculated. A missing value reads as
    ''' 0.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      Browsable(False)>
    Public ReadOnly Property PriceTotal As Decimal
        Get
            Return Me._charge.PriceTotal.GetValueOrDefault
        End Get
    End Property

    ''' <summary>
    ''' Only stores the flag; nothing in this file reads m_reviseMode.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      Browsable(False)>
    Public Property ReviseMode As Boolean
        Get
            Return Me.m_reviseMode
        End Get
        Set(value As Boolean)
            Me.m_reviseMode = value
        End Set
    End Property

    ''' <summary>
    ''' The setter writes both m_stopAtCount and the model, but the getter reads only the field. The
    ''' numStopAt editor updates the model alone.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      Browsable(False)>
    Public Property StopAtCount As Decimal
        Get
            Return Me.m_stopAtCount
        End Get
        Set(value As Decimal)
            Me.m_stopAtCount = value
            Me._charge.StopAtCount = value
        End Set
    End Property

    ''' <summary>
    ''' The setter does nothing when no model is attached. Otherwise it stores the rate and
    ''' recalculates at once, unless the control is filling values under _IsLockEvent.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      Browsable(False)>
    Public Property TaxRate As Decimal?
        Get
            Return Me._charge.TaxRate
        End Get
        Set(value As Decimal?)
            If Me._charge IsNot Nothing Then
                Me._charge.TaxRate = value
                If Not Me._IsLockEvent Then Me.SetCharge()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the current caption of the basic-unit label, whatever text it was last given.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
       Browsable(False)>
    Public ReadOnly Property Unit As String
        Get
            Return Me.lblUnitBasic.Text
        End Get
    End Property

    ''' <summary>
    ''' AddDataBindings runs before the design-mode return, so the ReadOnly bindings exist in the
    ''' designer too. Captions, the pattern list and the extra-charge layout are set only at
    ''' runtime.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Me.AddDataBindings()
        If DesignerInfo.IsDesignMode Then Return
        ' With home delivery enabled, both "other" captions are replaced. The editors under them
        ' also follow UseHomeDelivery for their ReadOnly state (see AddDataBindings).
        If Forms2.SystemInfo.UseHomeDelivery Then
            Me.lblOther.Text = "宅配料金"
            Me.lblAdvanceOther.Text = "宅配料金"
        End If
        PatternInfos.SetComboBox(Me.cboPattern, Me.OperatorInfo, False)

        ' ChargeNamer supplies the captions for the seven configurable charge rows, so they are
        ' not fixed in the designer.
        Dim nm As New ChargeNamer
        Me.lblAgent.Text = nm.Agent
        Me.lblExtra1.Text = nm.Extra1
        Me.lblExtra2.Text = nm.Extra2
        Me.lblHand.Text = nm.Hand
        Me.lblStopAt.Text = nm.StopAt
        Me.lblStorage.Text = nm.Storage
        Me.lblWait.Text = nm.Wait

        ' The storage unit caption becomes "件" only when the configured caption is exactly "注文番号";
        ' any other caption keeps the designer text.
        If Forms2.SystemInfo.CarNumber2Caption = "注文番号" Then
            Me.lblUnitStorage.Text = "件"
        End If

        Me.tblBasic.TabIndex = 1      '無くすとタブインデックス逆順になる
        Me.tblRegular.TabIndex = 1

        ' Only the setting value "2" selects SetControlsExtraAll. A missing or empty setting, or
        ' any other value, falls back to SetControlsExtraDefault.
        Dim pe As String = Forms2.SystemInfo.Value("PriceExtraSalesAll")
        If Not String.IsNullOrEmpty(pe) AndAlso pe = "2" Then
            SetControlsExtraAll()
        Else
            SetControlsExtraDefault()
        End If

    End Sub

    ''' <summary>
    ''' Handlers and bindings are released before the base call, while the child controls still
    ''' exist, once the handle is gone for good (not while the handle is being recreated).
    ''' </summary>
    Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
        ' Nothing in this file attaches these handlers or adds the bindings again, so after this
        ' runs the editors no longer update the model.
        If Not Me.RecreatingHandle Then
            Me.RemoveHandlers()
            Me.ClearDataBindings()
        End If
        MyBase.OnHandleDestroyed(e)
    End Sub
#End Region

#Region "イベントハンドラ"
    ''' <summary>
    ''' Opening the options form is left to ShowOptionForm; the click itself checks no state.
    ''' </summary>
    Private Sub OnOptionClick(sender As Object, e As EventArgs) _
       Handles btnOption.Click
        Me.ShowOptionForm()
    End Sub

    ''' <summary>
    ''' Raised by the model after its values change. SetCharge runs first so the editors already
    ''' show the new figures when the host handles ChargeChanged.
    ''' </summary>
    Private Sub OnValueChanged(sender As Object, e As EventArgs) _
       Handles _charge.ValueChanged
        Me.SetCharge()
        ' The five amounts are passed as the model holds them, with no GetValueOrDefault, so a
        ' handler may receive empty values where the properties above would give 0.
        Dim ev As New ChargeEventArgs With {
            .Sales = Me._charge.PriceSales,
            .Advance = Me._charge.PriceAdvance,
            .Tax = Me._charge.PriceTax,
            .Discount = Me._charge.PriceDiscount,
            .Total = Me._charge.PriceTotal
        }
        RaiseEvent ChargeChanged(Me, ev)
    End Sub

    ''' <summary>
    ''' 料金パターンを選び直したとき: 選んだパターンの計算タイプと単位を取り、料金の単価表をそのパターンにして、SelectedChanged で知らせます。
    ''' 画面が値を入れている間 (_IsLockEvent) は何もしません。
    ''' </summary>
    Private Sub OnSelecting(sender As Object, e As EventArgs) _
        Handles cboPattern.SelectedIndexChanged
        If _IsLockEvent OrElse cboPattern.SelectedItem Is Nothing Then
            Return
        End If
        Me.SetPatternInfo()
        ' The null-conditional call skips the rate-table switch when no model is attached, but
        ' SelectedChanged is still raised.
        Me._charge?.SetRateManager(Me.m_patternId)
        RaiseEvent SelectedChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub OnTaxClick(sender As Object, e As EventArgs) _
        Handles btnTax.Click
        ' The tax window opens only in the Started or Edit state; in every other state the click
        ' does nothing.
        If Me.m_editState = Forms2.EditState.Started OrElse Me.m_editState = Forms2.EditState.Edit Then
            Me.ShowTaxWindow()
        End If
    End Sub
#End Region

#Region "イベントハンドラ(数量)"
    ''' <summary>
    ''' Pattern shared by every quantity and unit-price handler below. It does nothing without a
    ''' model or under _IsCopyLock. Otherwise it stores the editor value, with an empty editor
    ''' stored as 0, and recalculates unless _IsLockEvent is set. For example, clearing numBase sets
    ''' BaseCount to 0 and then SetCharge recomputes.
    ''' </summary>
    Private Sub numBase_ValueChanged(sender As Object, e As EventArgs) _
        Handles numBase.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.BaseCount = numBase.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub numStopAt_ValueChanged(sender As Object, e As EventArgs) _
        Handles numStopAt.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            ' This writes only the model's StopAtCount, not m_stopAtCount, so the StopAtCount
            ' property getter does not reflect this edit.
            Me._charge.StopAtCount = numStopAt.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub numOutside_ValueChanged(sender As Object, e As EventArgs) _
       Handles numOutside.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.OutsidePercent = numOutside.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub numExtra_ValueChanged(sender As Object, e As EventArgs) _
       Handles numExtra.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.ExtraPercent = numExtra.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub numWait_ValueChanged(sender As Object, e As EventArgs) _
        Handles numWait.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            ' WaitMinutes goes to the model as entered; any conversion to a charge happens in the
            ' model's calculation.
            Me._charge.WaitMinutes = Me.numWait.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub numAgent_ValueChanged(sender As Object, e As EventArgs) _
      Handles numAgent.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.AgentCount = numAgent.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub numHand_ValueChanged(sender As Object, e As EventArgs) _
       Handles numHand.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.HandCount = numHand.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub numStorage_ValueChanged(sender As Object, e As EventArgs) _
      Handles numStorage.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.StorageCount = Me.numStorage.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub numAssist_ValueChanged(sender As Object, e As EventArgs) _
       Handles numAssist.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.AssistCount = Me.numAssist.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub
#End Region

#Region "イベントハンドラ(料金単価)"
    ''' <summary>
    ''' Unit-price handlers follow the same guard, store and recalculate order as the quantity
    ''' handlers, again storing 0 for an empty editor.
    ''' </summary>
    Private Sub priceBase_ValueChanged(sender As Object, e As EventArgs) _
        Handles numPriceBase.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceBase = numPriceBase.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub priceStopAt_ValueChanged(sender As Object, e As EventArgs) _
       Handles numPriceStopAt.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceStopAt = Me.numPriceStopAt.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub priceOutside_ValueChanged(sender As Object, e As EventArgs) _
      Handles numPriceOutside.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceOutside = Me.numPriceOutside.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub priceSurcharge_ValueChanged(sender As Object, e As EventArgs) _
        Handles numPriceExtra.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceExtra = numPriceExtra.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
            ' Called even under _IsLockEvent, but it acts only while numPriceExtra has focus, that
            ' is, while the user is typing the amount.
            Me.CheckIsKeyboardInputToNumericExtra()
        End If
    End Sub

    Private Sub priceWait_ValueChanged(sender As Object, e As EventArgs) _
     Handles numPriceWait.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceWait = Me.numPriceWait.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub priceAgent_ValueChanged(sender As Object, e As EventArgs) _
       Handles numPriceAgent.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceAgent = Me.numPriceAgent.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub priceHand_ValueChanged(sender As Object, e As EventArgs) _
      Handles numPriceHand.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceHand = Me.numPriceHand.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub priceStorage_ValueChanged(sender As Object, e As EventArgs) _
      Handles numPriceStorage.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceStorage = Me.numPriceStorage.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub priceAssist_ValueChanged(sender As Object, e As EventArgs) _
      Handles numPriceAssist.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceAssist = Me.numPriceAssist.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub priceSalesTollway_ValueChanged(sender As Object, e As EventArgs) _
        Handles numPriceSalesTollway.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            ' Writes the same model value as the PriceSalesTollway property, so a setting made
            ' from code and an edit made here replace each other.
            Me._charge.PriceSalesTollway = Me.numPriceSalesTollway.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub priceOther_ValueChanged(sender As Object, e As EventArgs) _
       Handles numPriceOther.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceOther = Me.numPriceOther.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub priceRegularOnce_ValueChanged(sender As Object, e As EventArgs) _
       Handles numPriceRegularOnce.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceRegularOnce = Me.numPriceRegularOnce.Value.GetValueOrDefault
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

#End Region

#Region "イベントハンドラ(高速料金)"
    Private Sub buttonTollway_Click(sender As Object, e As EventArgs) _
       Handles buttonTollway.Click
        ' Doubling is refused when the result would pass the editor's MaxValue, and the amount
        ' then stays as it was. An empty value makes the comparison Nothing, which If treats as
        ' False. The button is kept disabled while the amount is empty or zero, though.
        If (Me.numPriceTollway.Value * 2) > Me.numPriceTollway.MaxValue Then
            ' A hidden TopMost form, used only as the owner, keeps the message box in front. Using
            ' disposes the form once the box closes.
            Using owner As New Form() With {.TopMost = True}
                MessageBox.Show(owner,
                "高速料金の上限値 10,000,000 円を超えるため、往復料金の設定はできません。", "高速料金")
            End Using
        Else
            ' Setting Value fires priceTollway_ValueChanged, which stores the doubled amount in
            ' the model and recalculates. For example, 3,000 becomes 6,000.
            Me.numPriceTollway.Value = Me.numPriceTollway.Value * 2
        End If

    End Sub

#End Region

#Region "イベントハンドラ(料金)"
    ''' <summary>
    ''' Unlike the quantity and unit-price handlers, the fee handlers store the editor's nullable
    ''' value as it is, so clearing the editor stores an empty value rather than 0.
    ''' </summary>
    Private Sub priceSend_ValueChanged(sender As Object, e As EventArgs) _
      Handles numPriceSend.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceSend = Me.numPriceSend.Value
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub priceLocal_ValueChanged(sender As Object, e As EventArgs) _
       Handles numPriceLocal.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceLocal = Me.numPriceLocal.Value
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub priceTollway_ValueChanged(sender As Object, e As EventArgs) _
        Handles numPriceTollway.ValueChanged
        ' The button state is worked out before the copy-lock guard, so it follows the editor even
        ' while values are being copied. Outside the None state it is enabled only when a model is
        ' attached and the amount is non-zero, with empty counting as zero.
        If Me.m_editState = Forms2.EditState.None OrElse Me.m_editState = Forms2.EditState.None Then
            Me.buttonTollway.Enabled = False
        Else
            Me.buttonTollway.Enabled = Me._charge IsNot Nothing AndAlso Me.numPriceTollway.Value.GetValueOrDefault <> 0
        End If
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceTollWay = Me.numPriceTollway.Value
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    Private Sub priceTransport_ValueChanged(sender As Object, e As EventArgs) _
        Handles numPriceTransport.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceTransport = Me.numPriceTransport.Value
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub


    Private Sub priceAdvanceOther_ValueChanged(sender As Object, e As EventArgs) _
       Handles numPriceAdvanceOther.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceAdvanceOther = Me.numPriceAdvanceOther.Value
            If Not Me._IsLockEvent Then Me.SetCharge()
        End If
    End Sub

    ''' <summary>
    ''' The discount and tax handlers call SetTotalFromCharge instead of SetCharge, unlike every
    ''' other editor in this control.
    ''' </summary>
    Private Sub priceDiscount_ValueChanged(sender As Object, e As EventArgs) _
       Handles numPriceDiscount.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceDiscount = Me.numPriceDiscount.Value
            If Not Me._IsLockEvent Then Me.SetTotalFromCharge()
        End If
    End Sub

    Private Sub priceTax_ValueChanged(sender As Object, e As EventArgs) _
       Handles numPriceTax.ValueChanged
        If Me._charge IsNot Nothing AndAlso Not Me._IsCopyLock Then
            Me._charge.PriceTax = Me.numPriceTax.Value
            If Not Me._IsLockEvent Then Me.SetTotalFromCharge()
        End If
    End Sub
#End Region

#Region "バインド"
    ''' <summary>
    ''' Binds each editor's ReadOnly to a property of this control by name, so raising
    ''' PropertyChanged for IsReadOnly, IsSalesReadOnly or UseHomeDelivery updates the editors. The
    ''' names are plain strings, so renaming a property breaks its binding only at runtime. Adding a
    ''' second binding to the same ReadOnly property throws, so this must run once per control, and
    ''' each binding added here is matched in ClearDataBindings.
    ''' </summary>
    Private Sub AddDataBindings()
        Me.cboPattern.DataBindings.Add("ReadOnly", Me, "IsReadOnly")
        Me.numBase.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numPriceBase.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numStopAt.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numPriceStopAt.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numOutside.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numPriceOutside.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numExtra.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numPriceExtra.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numWait.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numPriceWait.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numAgent.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numPriceAgent.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numHand.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numPriceHand.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numStorage.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numPriceStorage.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numAssist.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numPriceAssist.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        Me.numPriceSalesTollway.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")
        ' These two editors are read-only whenever UseHomeDelivery is True, independent of
        ' IsReadOnly and IsSalesReadOnly.
        Me.numPriceOther.DataBindings.Add("ReadOnly", Me, "UseHomeDelivery")
        Me.numPriceRegularOnce.DataBindings.Add("ReadOnly", Me, "IsSalesReadOnly")

        ' The fee and discount editors follow IsReadOnly, while the quantity and unit-price
        ' editors above follow IsSalesReadOnly.
        Me.numPriceSend.DataBindings.Add("ReadOnly", Me, "IsReadOnly")
        Me.numPriceLocal.DataBindings.Add("ReadOnly", Me, "IsReadOnly")
        Me.numPriceTollway.DataBindings.Add("ReadOnly", Me, "IsReadOnly")
        Me.numPriceTransport.DataBindings.Add("ReadOnly", Me, "IsReadOnly")
        Me.numPriceAdvanceOther.DataBindings.Add("ReadOnly", Me, "UseHomeDelivery")
        Me.numPriceDiscount.DataBindings.Add("ReadOnly", Me, "IsReadOnly")
    End Sub

    ''' <summary>
    ''' Runs only while the extra amount editor has focus. A typed extra amount then clears the
    ''' extra percentage, so the amount is not derived from a percentage again.
    ''' </summary>
    Private Sub CheckIsKeyboardInputToNumericExtra()
        If Not Me.numPriceExtra.Focused Then Return
        'GcNumeric.ValueChanged イベントが発生しないようにイベントハンドラが動作していることをロックする
        Dim locked As Boolean = Me._IsLockEvent
        Try
            Me._IsLockEvent = True
            ' IsLockExtraCalculate keeps the model from recalculating the extra amount while
            ' ExtraPercent is zeroed. Setting numExtra then fires numExtra_ValueChanged, which
            ' writes 0 again but skips SetCharge because _IsLockEvent is set.
            Me._charge.IsLockExtraCalculate = True
            Me._charge.ExtraPercent = 0
            Me.numExtra.Value = 0
        Finally
            ' Finally clears both locks even if a step throws, so the editors and the model do not
            ' stay locked.
            Me._charge.IsLockExtraCalculate = False
            Me._IsLockEvent = locked
        End Try
    End Sub
#End Region

#Region "メソッド"
    ''' <summary>
    ''' Assumes a model is attached. The model clears its prices, then SetCharge redraws the editors
    ''' from the cleared values.
    ''' </summary>
    Public Sub Clear()
        Me._charge.ClearPrice()
        Me.SetCharge()
    End Sub

    ''' <summary>
    ''' Clears the same editors AddDataBindings bound, so an editor bound there but left out here
    ''' would keep its binding to this control.
    ''' </summary>
    Private Sub ClearDataBindings()
        Me.cboPattern.DataBindings.Clear()
        Me.numBase.DataBindings.Clear()
        Me.numPriceBase.DataBindings.Clear()
        Me.numStopAt.DataBindings.Clear()
        Me.numPriceStopAt.DataBindings.Clear()
        Me.numOutside.DataBindings.Clear()
        Me.numPriceOutside.DataBindings.Clear()
        Me.numExtra.DataBindings.Clear()
        Me.numPriceExtra.DataBindings.Clear()
        Me.numWait.DataBindings.Clear()
        Me.numPriceWait.DataBindings.Clear()
        Me.numAgent.DataBindings.Clear()
        Me.numPriceAgent.DataBindings.Clear()
        Me.numHand.DataBindings.Clear()
        Me.numPriceHand.DataBindings.Clear()
        Me.numStorage.DataBindings.Clear()
        Me.numPriceStorage.DataBindings.Clear()
        Me.numAssist.DataBindings.Clear()
        Me.numPriceAssist.DataBindings.Clear()
        Me.numPriceSalesTollway.DataBindings.Clear()
        Me.numPriceOther.DataBindings.Clear()
        Me.numPriceRegularOnce.DataBindings.Clear()

        Me.numPriceSend.DataBindings.Clear()
        Me.numPriceLocal.DataBindings.Clear()
        Me.numPriceTollway.DataBindings.Clear()
        Me.numPriceTransport.DataBindings.Clear()
        Me.numPriceAdvanceOther.DataBindings.Clear()
        Me.numPriceDiscount.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' Detaches the handlers wired through Handles, the model's ValueChanged included, which
    ''' assumes _charge is still set when this runs. OnHandleDestroyed calls it only when the handle
    ''' is not being recreated.
    ''' </summary>
    Private Sub RemoveHandlers()
        RemoveHandler Me.btnOption.Click, AddressOf Me.OnOptionClick
        RemoveHandler Me.btnTax.Click, AddressOf Me.OnTaxClick
        RemoveHandler Me.cboPattern.SelectedIndexChanged, AddressOf Me.OnSelecting
        RemoveHandler Me._charge.ValueChanged, AddressOf Me.OnValueChanged
        RemoveHandler Me.numBase.ValueChanged, AddressOf Me.numBase_ValueChanged
        RemoveHandler Me.numStopAt.ValueChanged, AddressOf Me.numStopAt_ValueChanged
        RemoveHandler Me.numOutside.ValueChanged, AddressOf Me.numOutside_ValueChanged
        RemoveHandler Me.numExtra.ValueChanged, AddressOf Me.numExtra_ValueChanged
        RemoveHandler Me.numWait.ValueChanged, AddressOf Me.numWait_ValueChanged
        RemoveHandler Me.numAgent.ValueChanged, AddressOf Me.numAgent_ValueChanged
        RemoveHandler Me.numHand.ValueChanged, AddressOf Me.numHand_ValueChanged
        RemoveHandler Me.numStorage.ValueChanged, AddressOf Me.numStorage_ValueChanged
        RemoveHandler Me.numAssist.ValueChanged, AddressOf Me.numAssist_ValueChanged
        RemoveHandler Me.numPriceBase.ValueChanged, AddressOf Me.priceBase_ValueChanged
        RemoveHandler Me.numPriceStopAt.ValueChanged, AddressOf Me.priceStopAt_ValueChanged
        RemoveHandler Me.numPriceOutside.ValueChanged, AddressOf Me.priceOutside_ValueChanged
        RemoveHandler Me.numPriceExtra.ValueChanged, AddressOf Me.priceSurcharge_ValueChanged
        RemoveHandler Me.numPriceWait.ValueChanged, AddressOf Me.priceWait_ValueChanged
        RemoveHandler Me.numPriceAgent.ValueChanged, AddressOf Me.priceAgent_ValueChanged
        RemoveHandler Me.numPriceHand.ValueChanged, AddressOf Me.priceHand_ValueChanged
        RemoveHandler Me.numPriceStorage.ValueChanged, AddressOf Me.priceStorage_ValueChanged
        RemoveHandler Me.numPriceAssist.ValueChanged, AddressOf Me.priceAssist_ValueChanged
        RemoveHandler Me.numPriceSalesTollway.ValueChanged, AddressOf Me.priceAssist_ValueChanged
        RemoveHandler Me.numPriceOther.ValueChanged, AddressOf Me.priceOther_ValueChanged
        RemoveHandler Me.numPriceRegularOnce.ValueChanged, AddressOf Me.priceRegularOnce_ValueChanged

        ' The fee editors' handlers are detached along with the rest, so once this runs no editor
        ' change reaches the model.
        RemoveHandler Me.numPriceSend.ValueChanged, AddressOf Me.priceSend_ValueChanged
        RemoveHandler Me.numPriceLocal.ValueChanged, AddressOf Me.priceLocal_ValueChanged
        RemoveHandler Me.numPriceTollway.ValueChanged, AddressOf Me.priceTollway_ValueChanged
        RemoveHandler Me.numPriceTransport.ValueChanged, AddressOf Me.priceTransport_ValueChanged
        RemoveHandler Me.numPriceAdvanceOther.ValueChanged, AddressOf Me.priceAdvanceOther_ValueChanged
        RemoveHandler Me.numPriceDiscount.ValueChanged, AddressOf Me.priceDiscount_ValueChanged
    End Sub
#End Region

End Class
