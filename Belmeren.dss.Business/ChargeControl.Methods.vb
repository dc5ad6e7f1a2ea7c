' Keeps a charge-entry user control and its charge object in step. It copies the charge's counts
' and prices into the numeric inputs, sets the customer-discount row from the account rules, and
' lays out the extra-charge rows in one of two orders. It also swaps the basic and regular-once
' panels, shows or hides the cancel panel, and applies edit-state rules. SetData assigns the order
' id, sets the tax rate and loads the charge, then SetCharge fills the inputs and calls SetAccount
' part way through. While inputs are being written, _IsLockEvent is raised and then lowered in a
' Finally block.
Option Explicit On

Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class ChargeControl
    Inherits System.Windows.Forms.UserControl
    Implements System.ComponentModel.INotifyPropertyChanged

    '------------------------------------------------------
    ' 基本データを再構築する
    '------------------------------------------------------

    Private Sub SetAccount()

        ' In cancel mode the discount shows zero and none of the account rules
        ' below apply. Leaving cancel mode applies them again.
        If _IsCancelMode = True Then
            ' Only the value is zeroed here, so the label keeps whatever text an earlier call left
            ' on it.
            numPriceCustomerDiscount.Value = 0
        Else
            '請求先値引
            lblCustomerDiscount.Text = "請求先値引"

            '請求先関連がない場合
            If m_account Is Nothing Then
                ' With no account the stored discount is shown as it is, the label stays plain,
                ' and no recalculation happens.
                numPriceCustomerDiscount.Value = _charge.CustomerDiscount
                Exit Sub
            End If

            ' Ratio wins over Price when both are nonzero. A ratio of 12.5 gives the label
            ' "請求先値引(12.5%)" and a ratio of 10 gives "(10%)", because "##0.##" drops trailing
            ' zeros. When both are zero the label stays plain.
            If m_account.Ratio <> 0 Then
                '掛率の場合
                lblCustomerDiscount.Text = String.Format("請求先値引({0:##0.##}%)", m_account.Ratio)
            ElseIf m_account.Price <> 0 Then
                '固定額の場合
                lblCustomerDiscount.Text = "請求先値引(固定額)"
            End If

            ' A manually selected discount is shown as stored and is never recalculated.
            If IsSelected Then
                '手動選択した場合
                numPriceCustomerDiscount.Value = _charge.CustomerDiscount
            Else
                ' The expected discount comes from the charge's ratio calculation, or else from
                ' the account's fixed Price. When both Ratio and Price are zero it is 0.
                Dim customerDiscountCalc As Decimal
                If m_account.Ratio <> 0 Then
                    customerDiscountCalc = _charge.GetAccountDiscount(Account.Ratio)
                Else
                    customerDiscountCalc = m_account.Price
                End If

                '再計算(基本料金等が変わった場合)
                If _charge.CustomerDiscount <> 0 _
                 AndAlso _charge.CustomerDiscount <> customerDiscountCalc _
                 AndAlso _charge.PriceRegularOnce <> 0 _
                 AndAlso m_reviseMode = True Then
                    '修正画面の場合は指定額を保持
                    lblCustomerDiscount.Text = "定期便値引(指定額)"
                    ' In revise mode the stored amount is kept when it is nonzero, differs from
                    ' the computed one, and a regular-once price exists. It is made positive, so
                    ' -500 with a computed 300 keeps 500, and a null becomes 0. In every other
                    ' case the computed value overwrites the stored one.
                    _charge.CustomerDiscount = Math.Abs(_charge.CustomerDiscount.GetValueOrDefault())
                Else
                    _charge.CustomerDiscount = customerDiscountCalc
                End If
                numPriceCustomerDiscount.Value = _charge.CustomerDiscount
                ' Calculate runs only when a sales price exists. The lock flag raised here is not
                ' lowered in this method; when the call comes from SetCharge, that method's
                ' Finally lowers it.
                If _charge.PriceSales <> 0 Then
                    '料金変動がある場合は再計算して表示
                    _IsLockEvent = True
                    _charge.Calculate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns at once when the basic panel is already showing. In that case IsRegular is not
    ''' touched either.
    ''' </summary>
    Public Sub SetBase()
        If tblBasic.Visible = True Then
            Exit Sub
        End If
        _charge.IsRegular = False
        tblRegular.Visible = False
        ' Both panels are removed before the basic one is put back in cell (2,3) spanning 6
        ' columns, so only one of them occupies that cell. numBase is moved back here because
        ' SetRegularOnce moves it into the regular panel.
        tblBase.Controls.Remove(tblBasic)
        tblBase.Controls.Remove(tblRegular)
        tblBase.Controls.Add(tblBasic, 2, 3)
        tblBase.SetColumnSpan(tblBasic, 6)
        If tblBasic.Controls.Contains(numBase) = False Then
            tblBasic.Controls.Add(numBase, 1, 0)
        End If
        tblBasic.Show()
    End Sub

    ''' <summary>
    ''' キャンセル料金全体設定
    ''' </summary>
    Private Sub SetCancelControl()

        ' Layout is suspended for the whole switch and resumed in Finally, even when an exception
        ' escapes.
        Try
            Me.SuspendLayout()
            If _IsCancelMode = True Then
                tblTotal.Visible = False

                '再生成
                If m_cancelControl Is Nothing Then
                    ' The cancel panel is built only on the first entry into cancel mode. It is
                    ' bound to the current charge and placed at row 16 of tblRight, spanning 6
                    ' columns and 2 rows. Later calls only show or hide it.
                    m_cancelControl = New CancelControl With {.Margin = New Padding(0), .Dock = DockStyle.Fill, .Charge = _charge}
                    tblRight.Controls.Add(m_cancelControl, 0, 16)
                    tblRight.SetColumnSpan(m_cancelControl, 6)
                    tblRight.SetRowSpan(m_cancelControl, 2)
                End If
                m_cancelControl.Show()
            Else
                If m_cancelControl IsNot Nothing Then
                    m_cancelControl.Visible = False
                End If

                tblTotal.Show()
            End If

            ' The option and tax buttons are usable only when the control is neither in cancel
            ' mode nor read-only.
            btnOption.Enabled = _IsCancelMode = False AndAlso IsReadOnly = False
            btnTax.Enabled = _IsCancelMode = False AndAlso IsReadOnly = False

        Finally
            Me.ResumeLayout()
        End Try

    End Sub

    ''' <summary>
    ''' 料金設定
    ''' </summary>
    Private Sub SetCharge()
        ' The lock flag stays raised while every input is written and is lowered in Finally,
        ' whatever the outcome.
        _IsLockEvent = True

        Try
            Me.SuspendLayout()

            numBase.Value = _charge.BaseCount
            numStopAt.Value = _charge.StopAtCount
            numOutside.Value = _charge.OutsidePercent
            numExtra.Value = _charge.ExtraPercent
            numWait.Value = _charge.WaitMinutes

            numAgent.Value = _charge.AgentCount
            numHand.Value = _charge.HandCount
            numStorage.Value = _charge.StorageCount
            numAssist.Value = _charge.AssistCount

            numPriceBase.Value = _charge.PriceBase
            numPriceStopAt.Value = _charge.PriceStopAt
            numPriceOutside.Value = _charge.PriceOutside
            numPriceExtra.Value = _charge.PriceExtra
            numPriceWait.Value = _charge.PriceWait

            numPriceAgent.Value = _charge.PriceAgent
            numPriceHand.Value = _charge.PriceHand
            numPriceStorage.Value = _charge.PriceStorage
            numPriceAssist.Value = _charge.PriceAssist

            numPriceOption.Value = _charge.PriceSalesOption
            numPriceSalesTollway.Value = _charge.PriceSalesTollway
            numPriceOther.Value = _charge.PriceOther
            numPriceRegularOnce.Value = _charge.PriceRegularOnce
            ' SetAccount runs before the sales, tax and total fields are read, so any
            ' recalculation it triggers shows up in the values assigned below.
            SetAccount()

            'その他
            numPriceSend.Value = _charge.PriceSend
            numPriceLocal.Value = _charge.PriceLocal
            numPriceTollway.Value = _charge.PriceTollWay
            numPriceTransport.Value = _charge.PriceTransport
            numPriceAdvanceSupplement.Value = _charge.PriceAdvanceOption
            numPriceAdvanceOther.Value = _charge.PriceAdvanceOther
            numPriceDiscount.Value = _charge.PriceDiscount

            numPriceSales.Value = _charge.PriceSales
            numPriceTax.Value = _charge.PriceTax
            numAdvanceTemp.Value = _charge.PriceAdvance
            numPriceTotal.Value = _charge.PriceTotal

            ' The cancel panel gets the cancel price as well as the totals. SetTotalFromCharge
            ' leaves the cancel price unchanged.
            If m_cancelControl IsNot Nothing Then
                m_cancelControl.Cancel = _charge.PriceCancel
                m_cancelControl.Tax = _charge.PriceTax
                m_cancelControl.Advance = _charge.PriceAdvance
                m_cancelControl.Total = _charge.PriceTotal
            End If

        Catch ex As OverflowException
            ' A topmost owner form keeps the overflow message in front. Clear then resets the
            ' inputs, and any other exception is rethrown to the caller.
            Using owner As New Form With {.TopMost = True}
                MessageBox.Show(owner,
                    String.Format(Belmeren.Tools.Utilities.Message.MessageText.ErrorOverflow, ex.Message),
                    "belmeren.dss.Business.ChargeControl.GetCharge",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error)
            End Using
            Clear()
        Catch ex As Exception
            Throw
        Finally
            Me.ResumeLayout()
            _IsLockEvent = False
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes only the discount, sales, tax, advance and total fields from the charge. It uses
    ''' the same locking and overflow handling as SetCharge.
    ''' </summary>
    Private Sub SetTotalFromCharge()
        _IsLockEvent = True

        Try
            Me.SuspendLayout()

            numPriceDiscount.Value = _charge.PriceDiscount
            numPriceSales.Value = _charge.PriceSales
            numPriceTax.Value = _charge.PriceTax
            numAdvanceTemp.Value = _charge.PriceAdvance
            numPriceTotal.Value = _charge.PriceTotal

            If m_cancelControl IsNot Nothing Then
                m_cancelControl.Tax = _charge.PriceTax
                m_cancelControl.Advance = _charge.PriceAdvance
                m_cancelControl.Total = _charge.PriceTotal
            End If

        Catch ex As OverflowException
            Using owner As New Form With {.TopMost = True}
                MessageBox.Show(owner,
                    String.Format(Belmeren.Tools.Utilities.Message.MessageText.ErrorOverflow, ex.Message),
                    "belmeren.dss.Business.ChargeControl.GetCharge",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error)
            End Using
            Clear()
        Catch ex As Exception
            Throw
        Finally
            Me.ResumeLayout()
            _IsLockEvent = False
        End Try

    End Sub

    ''' <summary>
    ''' Places the rows in steps of 2 from row 5: stop-at 5, wait 7, agent 9, hand 11, storage 13,
    ''' assist 15, option 17, tax/tollway 19. Then come outside 21 when enabled, long-time 23, and
    ''' discount 25. With outside disabled its controls are hidden rather than placed, so long-time
    ''' moves to 21 and discount to 23.
    ''' </summary>
    Private Sub SetControlsExtraAll()
        Me.SuspendLayout()

        'セットすると行が生成される
        Dim rowIndex As Integer = 5
        '停車      行5
        ' +----+-------------+--+----------
        ' |停車|             |  |
        ' +----+-+-----------+--+----------
        SetTableLayoutPanel(rowIndex, lblStopAt, numStopAt, lblUnitStopat, numPriceStopAt, lblYenStopat)

        '待機        行7
        ' +----+-+-----------+--+----------
        ' |待機| |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblWait, numWait, lblUnitWait, numPriceWait, lblYenWait)

        '代理        行9
        ' +----+-+-----------+--+----------
        ' |代理| |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblAgent, numAgent, lblUnitAgent, numPriceAgent, lblYenAgent)

        '手積        行11
        ' +----+-+-----------+--+----------
        ' |手積| |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblHand, numHand, lblUnitHand, numPriceHand, lblYenHand)

        '保管        行13
        ' +----+-+-----------+--+----------
        ' |保管| |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblStorage, numStorage, lblUnitStorage, numPriceStorage, lblYenStorage)

        '補助        行15
        ' +----+-+-----------+--+----------
        ' |補助| |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblAssist, numAssist, lblUnitAssist, numPriceAssist, lblYenAssist)

        'オプション料金        行17
        ' +----+-+-----------+--+----------
        ' | ?  | |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblOption, numPriceOption, lblOther, numPriceOther, lblYenOption)

        rowIndex += 2
        ' The tax button sits in the title column (2) and the tollway label in the unit column
        ' (3), filling that cell with no margin.
        SetTableLayoutPanel(rowIndex, btnTax, lblSalesTollway, Nothing, numPriceSalesTollway, lblYenOther)
        lblSalesTollway.Dock = DockStyle.Fill
        lblSalesTollway.Margin = New Padding(0)

        If SystemInfo.IsUsePriceOutside = True Then
            '遠距離        行21
            ' +----+-+-----------+--+----------
            ' |   | |           |
            ' +----+-+-----------+--+----------
            rowIndex += 2
            SetTableLayoutPanel(rowIndex, lblExtra2, numOutside, lblUnitOutside, numPriceOutside, lblYenOutside)
        Else
            lblExtra2.Visible = False
            lblUnitOutside.Visible = False
            numOutside.Visible = False
            numPriceOutside.Visible = False
            lblYenOutside.Visible = False
        End If

        '長時間
        ' +----+-+-----------+--+----------
        ' | ?  | |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblExtra1, numExtra, lblUnitExtra, numPriceExtra, lblYenExtra)

        rowIndex += 2
        ' There is no unit number and a span of 3, so the discount label goes to column 2 and
        ' spans 3 columns.
        SetTableLayoutPanel(rowIndex, lblCustomerDiscount, Nothing, Nothing, numPriceCustomerDiscount, lblYenCustmerDiscount, 3, 2)

        ' Tab indices 2 to 21 follow this layout's row order. SetControlsExtraDefault assigns the
        ' same range in its own order.
        Me.numStopAt.TabIndex = 2
        Me.numPriceStopAt.TabIndex = 3
        Me.numWait.TabIndex = 4
        Me.numPriceWait.TabIndex = 5
        Me.numAgent.TabIndex = 6
        Me.numPriceAgent.TabIndex = 7
        Me.numHand.TabIndex = 8
        Me.numPriceHand.TabIndex = 9
        Me.numStorage.TabIndex = 10
        Me.numPriceStorage.TabIndex = 11
        Me.numAssist.TabIndex = 12
        Me.numPriceAssist.TabIndex = 13

        Me.numPriceOption.TabIndex = 14
        Me.numPriceSalesTollway.TabIndex = 15
        Me.numPriceOther.TabIndex = 16

        Me.numOutside.TabIndex = 17
        Me.numPriceOutside.TabIndex = 18
        Me.numExtra.TabIndex = 19
        Me.numPriceExtra.TabIndex = 20

        Me.numPriceCustomerDiscount.TabIndex = 21

        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' The same rows are placed in a different order. Outside comes first at row 5 when enabled,
    ''' then long-time at 7, stop-at 9, wait 11, agent 13, hand 15, storage 17, assist 19, option
    ''' 21, tax/tollway 23 and discount 25. Without outside, every row after it starts 2 rows
    ''' higher, ending with the discount at 23.
    ''' </summary>
    Private Sub SetControlsExtraDefault()
        Me.SuspendLayout()

        Dim rowIndex As Integer = 5
        If SystemInfo.IsUsePriceOutside = True Then
            '遠距離        行5
            ' +----+-+-----------+--+----------
            ' |  遠|距|           |
            ' +----+-+-----------+--+----------
            SetTableLayoutPanel(rowIndex, lblExtra2, numOutside, lblUnitOutside, numPriceOutside, lblYenOutside)
            rowIndex += 2
        Else
            lblExtra2.Visible = False
            lblUnitOutside.Visible = False
            numOutside.Visible = False
            numPriceOutside.Visible = False
            lblYenOutside.Visible = False
        End If

        '長時間
        ' +----+-+-----------+--+----------
        ' |  長| |           |
        ' +----+-+-----------+--+----------
        SetTableLayoutPanel(rowIndex, lblExtra1, numExtra, lblUnitExtra, numPriceExtra, lblYenExtra)

        '停車
        ' +----+-+-----------+--+----------
        ' |停車| |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblStopAt, numStopAt, lblUnitStopat, numPriceStopAt, lblYenStopat)

        '待機
        ' +----+-+-----------+--+----------
        ' |  待| |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblWait, numWait, lblUnitWait, numPriceWait, lblYenWait)

        '代理
        ' +----+-+-----------+--+----------
        ' |  代| |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblAgent, numAgent, lblUnitAgent, numPriceAgent, lblYenAgent)

        '手積
        ' +----+-+-----------+--+----------
        ' |  手| |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblHand, numHand, lblUnitHand, numPriceHand, lblYenHand)

        '保管
        ' +----+-+-----------+--+----------
        ' |  保| |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblStorage, numStorage, lblUnitStorage, numPriceStorage, lblYenStorage)

        '補助
        ' +----+-+-----------+--+----------
        ' |  補| |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblAssist, numAssist, lblUnitAssist, numPriceAssist, lblYenAssist)

        'オプション料金
        ' +----+-+-----------+--+----------
        ' |オプ| |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblOption, numPriceOption, lblOther, numPriceOther, lblYenOption)

        rowIndex += 2
        SetTableLayoutPanel(rowIndex, btnTax, lblSalesTollway, Nothing, numPriceSalesTollway, lblYenOther)
        lblSalesTollway.Dock = DockStyle.Fill
        lblSalesTollway.Margin = New Padding(0)

        '値引
        ' +----+-+-----------+--+----------
        ' |値引| |           |
        ' +----+-+-----------+--+----------
        rowIndex += 2
        SetTableLayoutPanel(rowIndex, lblCustomerDiscount, Nothing, Nothing, numPriceCustomerDiscount, lblYenCustmerDiscount, 3, 2)

        Me.numOutside.TabIndex = 2
        Me.numPriceOutside.TabIndex = 3
        Me.numExtra.TabIndex = 4
        Me.numPriceExtra.TabIndex = 5
        Me.numStopAt.TabIndex = 6
        Me.numPriceStopAt.TabIndex = 7
        Me.numWait.TabIndex = 8
        Me.numPriceWait.TabIndex = 9
        Me.numAgent.TabIndex = 10
        Me.numPriceAgent.TabIndex = 11
        Me.numHand.TabIndex = 12
        Me.numPriceHand.TabIndex = 13
        Me.numStorage.TabIndex = 14
        Me.numPriceStorage.TabIndex = 15
        Me.numAssist.TabIndex = 16
        Me.numPriceAssist.TabIndex = 17

        Me.numPriceOption.TabIndex = 18
        Me.numPriceSalesTollway.TabIndex = 19
        Me.numPriceOther.TabIndex = 20

        Me.numPriceCustomerDiscount.TabIndex = 21

        Me.ResumeLayout()
    End Sub

    Public Sub SetEditState(state As EditState)

        Try
            Me.SuspendLayout()
            m_editState = state
            ' Both the Started and Reference states make the control read-only.
            IsReadOnly = (m_editState = EditState.Started OrElse m_editState = EditState.Reference)
            If m_editState = EditState.Started Then
                ' The previous lock value is saved and restored instead of forced to False, so a
                ' lock already held by a caller survives the pattern reset. This step needs the
                ' combo to hold at least one item.
                Dim lockEvent As Boolean = _IsLockEvent
                _IsLockEvent = True
                Try
                    cboPattern.SelectedIndex = 0
                Finally
                    _IsLockEvent = lockEvent
                End Try
            End If
            ' Sales stay read-only in cancel mode even when editing is otherwise allowed.
            IsSalesReadOnly = IsReadOnly OrElse IsCancelMode

            ' When the system setting is on, home delivery is always used. Otherwise it follows
            ' read-only or cancel mode.
            If SystemInfo.UseHomeDelivery = True Then
                UseHomeDelivery = True
            Else
                UseHomeDelivery = IsReadOnly OrElse IsCancelMode
            End If

            buttonTollway.Enabled = Not IsReadOnly

            ' In revise mode the buttons follow the same rule as SetCancelControl. Outside revise
            ' mode they are disabled only in Started and hidden only in Reference.
            If m_reviseMode = True Then
                btnOption.Enabled = (IsCancelMode = False) AndAlso (IsReadOnly = False)
                btnOption.BackColor = Color.WhiteSmoke
            Else
                btnOption.Enabled = (m_editState <> EditState.Started)
                btnOption.Visible = (m_editState <> EditState.Reference)
            End If

            If m_reviseMode = True Then
                btnTax.Enabled = (IsCancelMode = False AndAlso IsReadOnly = False)
                btnTax.BackColor = Color.WhiteSmoke
            Else
                btnTax.Enabled = (m_editState <> EditState.Started)
                btnTax.Visible = (m_editState <> EditState.Reference)
            End If

            If m_cancelControl IsNot Nothing Then
                m_cancelControl.IsEditable = (IsCancelMode AndAlso IsReadOnly = False)
            End If

            ' The control and its parent both drop out of tab navigation while the control is
            ' read-only.
            Me.TabStop = Not IsReadOnly
            If Parent IsNot Nothing Then
                Me.Parent.TabStop = Not IsReadOnly
            End If

            ' The Started state also clears all inputs, after the pattern combo has been reset
            ' above.
            If m_editState = EditState.Started Then
                Clear()
            End If

        Finally
            Me.ResumeLayout()
        End Try

    End Sub

    Public Sub SetData(orderId As Integer)
        ' An order id of 0 or a missing charge leaves everything unchanged.
        If orderId = 0 OrElse _charge Is Nothing Then
            Exit Sub
        End If

        ' The order id is assigned first. The tax rate is then set before the charge loads its
        ' data, and only after that are the inputs filled.
        _charge.OrderId = orderId

        '----- 消費税率取得 --------------------------------
        _charge.SetTaxRate()
        '---------------------------------------------------

        _charge.SetData()

        ' _IsCopyLock is held only while SetCharge fills the inputs. It is cleared in Finally even
        ' when SetCharge rethrows.
        _IsCopyLock = True
        Try

            SetCharge()

        Finally
            _IsCopyLock = False
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors SetBase for the regular-once panel and returns early when that panel is already
    ''' visible. Adding numBase here moves it out of the basic panel, since a WinForms control has
    ''' only one parent.
    ''' </summary>
    Public Sub SetRegularOnce()
        If tblRegular.Visible = True Then
            Exit Sub
        End If
        _charge.IsRegular = True
        tblBasic.Visible = False
        tblBase.Controls.Remove(tblBasic)
        tblBase.Controls.Remove(tblRegular)
        tblRegular.Dock = DockStyle.Fill
        tblBase.Controls.Add(tblRegular, 2, 3)
        tblBase.SetColumnSpan(tblRegular, 6)
        tblRegular.Controls.Add(numBase, 1, 0)
        tblRegular.Show()
    End Sub

    ''' <summary>
    ''' Uses fixed columns: title 2, unit number 3, unit label 4, price 6 and yen 7, leaving column
    ''' 5 empty. Controls that are Nothing or disposed are skipped. The title moves to `column` only
    ''' when there is no unit number and a span is given. Any nonzero span is applied to the title.
    ''' </summary>
    Private Sub SetTableLayoutPanel(rowIndex As Integer,
                                    Optional titleLabel As Control = Nothing, Optional unitNumber As Control = Nothing,
                                    Optional unitLabel As Control = Nothing, Optional priceNumber As Control = Nothing, Optional yenLabel As Control = Nothing,
                                    Optional columnspan As Integer = 0, Optional column As Integer = 3)

        If titleLabel IsNot Nothing AndAlso titleLabel.IsDisposed = False Then
            If unitNumber Is Nothing AndAlso columnspan <> 0 Then
                tblBase.Controls.Add(titleLabel, column, rowIndex)
            Else
                tblBase.Controls.Add(titleLabel, 2, rowIndex)
            End If
        End If

        If unitNumber IsNot Nothing AndAlso unitNumber.IsDisposed = False Then
            tblBase.Controls.Add(unitNumber, 3, rowIndex)
        End If
        If unitLabel IsNot Nothing AndAlso unitLabel.IsDisposed = False Then
            tblBase.Controls.Add(unitLabel, 4, rowIndex)
        End If
        If priceNumber IsNot Nothing AndAlso priceNumber.IsDisposed = False Then
            tblBase.Controls.Add(priceNumber, 6, rowIndex)
        End If
        If yenLabel IsNot Nothing AndAlso yenLabel.IsDisposed = False Then
            tblBase.Controls.Add(yenLabel, 7, rowIndex)
        End If
        If columnspan <> 0 Then
            tblBase.SetColumnSpan(titleLabel, columnspan)
        End If
    End Sub

    Public Sub SetPattern(patternId As Integer)
        ' Selects the pattern without raising the selection handler.
        SetPattern(patternId, ValidEvent.Invalid)
    End Sub

    ''' <summary>
    ''' In Invalid mode the handler is detached while the index changes and reattached in Finally.
    ''' Pattern info and the rate manager are then updated directly. Otherwise the handler is
    ''' removed and added once, so it is never subscribed twice.
    ''' </summary>
    Public Sub SetPattern(patternId As Integer, validEvent As ValidEvent)
        If validEvent = ValidEvent.Invalid Then
            RemoveHandler cboPattern.SelectedIndexChanged, AddressOf OnSelecting
        Else
            RemoveHandler cboPattern.SelectedIndexChanged, AddressOf OnSelecting
            AddHandler cboPattern.SelectedIndexChanged, AddressOf OnSelecting
        End If

        Try
            m_patternId = patternId
            ' Id 0 selects the first item. An id that matches no item leaves the current selection
            ' unchanged.
            If m_patternId = 0 Then
                cboPattern.SelectedIndex = 0
            Else
                For i As Integer = 0 To cboPattern.Items.Count - 1
                    If DirectCast(cboPattern.Items(i), PatternInfo).Id = patternId Then
                        cboPattern.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If

            If validEvent = ValidEvent.Invalid Then
                ' SetPatternInfo replaces m_patternId with the selected item's id. So an unmatched
                ' id of 7 passes the previously selected pattern's id to the rate manager, not 7.
                SetPatternInfo()
                _charge?.SetRateManager(m_patternId)
            Else
                ' Called directly so the selection logic runs even when the index did not change
                ' and no event fired.
                OnSelecting(Me, EventArgs.Empty)
            End If
        Finally
            If validEvent = ValidEvent.Invalid Then
                AddHandler cboPattern.SelectedIndexChanged, AddressOf OnSelecting
            End If
        End Try
    End Sub

    Private Sub SetPatternInfo()
        Dim info As PatternInfo
        ' An item must be selected, since a missing selection leaves info as Nothing and the next
        ' line then fails.
        info = DirectCast(cboPattern.SelectedItem, PatternInfo)
        m_calcType = info.CalculateType
        m_patternId = info.Id

        ' The basic-unit label follows the calculation type of the selected pattern.
        lblUnitBasic.Text = Charge.GetUnit(m_calcType)
    End Sub

    '------------------------------------------------------
    'オプション料金設定表示
    '------------------------------------------------------
    Private Sub ShowOptionForm()
        Dim cursor1 As Cursor = Me.Cursor
        ' The previous cursor is restored in Finally, even when the dialog fails.
        Me.Cursor = Cursors.WaitCursor
        Try
            Using fm As New OptionChargeForm(_charge)
                Try
                    ' The dialog edits the same charge object and takes on this control's edit
                    ' state.
                    fm.SetEditState(m_editState)
                    fm.ShowDialog(Me)

                    ' These fields are copied back however the dialog was closed, because the
                    ' dialog works on the shared charge.
                    numPriceOption.Value = _charge.PriceSalesOption
                    numPriceAdvanceSupplement.Value = _charge.PriceAdvanceOption
                Catch ex As Exception
                    Using owner As New Form With {.TopMost = True}
                        ' Any error from the dialog is shown as a failure to save to the database
                        ' and is not rethrown.
                        MessageBox.Show(owner,
                            $"データベースの登録に失敗しました。{vbCrLf}{ex.Message}",
                            "付加料金登録",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
                    End Using
                End Try
            End Using
        Finally
            Me.Cursor = cursor1
        End Try
    End Sub

    Private Sub ShowTaxWindow()
        ' The tax window opens modally. Only an OK result copies its Sales value into the tollway
        ' field.
        Using window As New Belmeren.Mivetia.Common.TaxWindow
            window.ShowDialog()
            If window.WindowResult = System.Windows.MessageBoxResult.OK Then
                numPriceSalesTollway.Value = window.Sales
            End If
        End Using
    End Sub

    Public Function ValidatePrice() As Boolean

        If _charge.PriceSubSales = 0 Then
            Return True
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Event handler signatures for charge changes, carrying ChargeEventArgs, and for selection
    ''' changes.
    ''' </summary>
    Public Delegate Sub ChargeChangedEventHandler(sender As Object, e As ChargeEventArgs)
    Public Delegate Sub SelectedChangedEventHandler(sender As Object, e As EventArgs)

End Class
