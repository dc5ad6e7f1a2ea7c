/*
 * Runs the Windows Forms screen for creating, updating and deleting a regular delivery contract
 * held in the shared _regular object. OnLoad registers the party, payment and stop controls with
 * the base form and mediator, builds the map and fills the pattern combo. It then either loads a
 * stored contract through SetDataToControl or applies new-contract defaults through SetToAccept,
 * with RegularId 0 marking a contract not yet stored throughout. The party controls unlock one
 * another through their Changed and Fixed events, in the order client, pickup, drop-off. On save,
 * IsValidate and SetRegular check the inputs and copy them into _regular, in an order that differs
 * between new and stored contracts, and CreateRegister builds the RegularRegister that writes
 * them. Function keys F1, F2, F9, F10, F11 and F12 run the matching command buttons.
 */
using System;
using System.Windows.Forms;
using Belmeren.Mivetia.Order;
using System.Linq;
using Belmeren.Mivetia.Common;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Controls2.Common;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Utilities.Message;
using CustomerControl = Belmeren.dss.Business.CustomerControl;
using PaymentControl = Belmeren.dss.Business.PaymentControl;

namespace Belmeren.Mivetia.Master
{
    public sealed partial class RegularForm : BaseOrderForm
    {
        /// <summary>
        /// Billing party id of the stored contract as it was loaded. It is set at the end of
        /// SetDataToControl and compared with _regular.AccountId in IsValidate. It stays 0 for a
        /// new contract, where that comparison is never reached.
        /// </summary>
        private int _originAccountId;
        /// <summary>
        /// Pattern id counterpart of _originAccountId. It is captured and compared the same way,
        /// for the delivery-pattern change warning.
        /// </summary>
        private int _originPatternId;

        /// <summary>
        /// Creates a new contract. The loaded-contract constructor below chains here first, so
        /// every path shares the same control setup.
        /// </summary>
        public RegularForm()
        {
            // Designer setup must run first, because every following line reads or changes
            // controls that InitializeComponent creates.
            this.InitializeComponent();

            // The designer leaves this control's CustomerType as None, so the client role is
            // assigned here.
            this.cstClient.CustomerType = CustomerType.Client;
            // The designer creates all four party controls with IsVisible false. They are switched
            // on here.
            this.cstClient.IsVisible = true;
            this.cstReceipt.IsVisible = true;
            this.cstDeliver.IsVisible = true;
            this.cstAccount.IsVisible = true;
            // Matches the designer default, where the monthly radio starts checked, so only the
            // monthly price box is enabled at first.
            this.numSingly.Enabled = false;

            // The calendar button, its hint text and the per-trip rider price are shown only when
            // the system settings exist and turn them on.
            if (SystemInfo.HasInstance)
            {
                this.btnCalender.Visible = SystemInfo.IsShowCalenderButton;
                // The label and the box are driven by one setting, so the rider price is always
                // shown or hidden as a pair.
                this.labelAgreed.Visible = SystemInfo.IsEnabledAgreedOnOrder;
                this.numAgreed.Visible = SystemInfo.IsEnabledAgreedOnOrder;

                // Weekday selection and calendar dates exclude each other. The header and tooltip
                // tell the user that clearing every weekday is what unlocks the calendar.
                if (SystemInfo.IsShowCalenderButton)
                {
                    this.week.Header = "曜日 (カレンダー登録済の場合、曜日選択は無効になります)";
                    this.week.Tooltip = "曜日が選択されていたら、カレンダー登録は使えません。\r\n" +
                                        "曜日選択をすべてオフにすると、カレンダー登録は有効になります。";
                }
            }
        }

        /// <summary>
        /// Opens an existing contract. RegularId tells OnLoad whether to load stored data
        /// (non-zero) or prepare a blank entry (zero).
        /// </summary>
        public RegularForm(Regular regular)
            : this()
        {
            // The form keeps this instance for its whole life. SetRegular, the calendar window and
            // the register built in CreateRegister all work on it rather than on copies made here.
            this._regular = regular;
            this._searchStyle = CustomerSearchStyle.Info;
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            // Button2 (No) is the default, so pressing Enter leaves the inputs untouched.
            if (MessageBox.Show(this, "この内容をすべてクリアします。よろしいですか?"
                                , "クリア確認"
                                , MessageBoxButtons.YesNo, MessageBoxIcon.None
                                , MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                // Clear also empties _regular, not only the controls.
                this.Clear();
            }
        }

        private void btnCalender_Click(object sender, EventArgs e)
        {
            // The calendar needs a saved contract id, so it does nothing for a contract that has
            // not been registered yet.
            if (this._regular.RegularId == 0)
            {
                return;
            }

            // Calendar dates and weekdays exclude each other, so the calendar stays closed while
            // any weekday is ticked.
            if (this.week.IsSelected)
            {
                return;
            }

            // Copies the current inputs into _regular so the calendar window works on what is on
            // screen, not on the last saved state.
            this.SetRegular();

            // The window is disposed as soon as ShowDialog returns. Its view model receives the
            // same _regular instance that SetRegular has just refreshed.
            using (var window = new RegularCalendarWindow { OperatorInfo = this.OperatorInfo })
            {
                window.OperatorInfo = this.OperatorInfo;
                window.ViewModel.Regular = this._regular;
                // An empty rider price box is passed as 0.
                window.ViewModel.Agreed = this.numAgreed.Value ?? 0m;
                window.ShowDialog();
            }

            // Marked as updated whatever happened in the dialog, because the calendar window may
            // have written dates on its own.
            this.IsUpdated = true;
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void btnDelete_Click(object sender, EventArgs e)
        {
            // Only a stored contract can be deleted.
            if (this._regular.RegularId == 0)
            {
                return;
            }
            // DeleteRegular asks for its own confirmation, so this handler only screens out
            // unsaved contracts.
            this.DeleteRegular();
        }

        private void btnMap_Click(object sender, EventArgs e)
        {
            // F2 toggles between the map and the billing-party panel. The caption always names the
            // panel the next press will show.
            if (this._mapControl.Visible)
            {
                // While the map is showing, the billing panel comes back and the caption switches
                // to naming the map.
                this.SetAccountControl("地 図(F2)");
                return;
            }
            this.SetMapControl("請求先(F2)");
        }

        private void btnRegist_Click(object sender, EventArgs e)
        {
            // A null or unsaved contract is registered as new. Anything else is updated in place.
            if (this._regular == null || this._regular.RegularId == 0)
            {
                this.Regist();
            }
            else
            {
                this.UpdateData();
            }
        }

        private void btnRoute_Click(object sender, EventArgs e)
        {
            // Unlike cstDeliver_Fixed, this sets start and goal together from the current
            // addresses, so the route can be searched again after either address changes. The
            // search runs only when the goal is accepted.
            this._mapControl.SetStartPoint(this.cstReceipt.FullAddress);
            if (this._mapControl.SetGoalPoint(this.cstDeliver.FullAddress))
            {
                this._mapControl.Search();
            }
        }

        private void cboPattern_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Hard cast: the combo holds the PatternInfo items that PatternInfos.SetComboBox put
            // there.
            var patternInfo = (PatternInfo)cboPattern.SelectedItem;

            // The payment control is refreshed before the map check, so it follows the pattern
            // even when no map control exists yet.
            this.payment.SetAccont(this.cstAccount.CustomerId, patternInfo.Id); // 編集時は初期化必要

            // Without a map control, only the payment refresh above applies.
            if (this._mapControl == null)
            {
                return;
            }

            // 距離用
            this._mapControl.PatternId = patternInfo.Id;
            // The map needs the pattern id and calculation type so the route distance is computed
            // the way this pattern charges.
            this._mapControl.SetCalculateType(patternInfo.CalculateType, ((PatternInfo)cboPattern.SelectedItem).Tallway);

            // The route is searched again only when both pickup and drop-off are settled.
            // Otherwise there is no complete start and goal.
            if (cstReceipt.EditState == EditState.Fixed && cstDeliver.EditState == EditState.Fixed)
            {
                // The mediator runs the search. The containers and map button it works with were
                // registered in SetControls.
                this._mediator.SearchRoute();
            }
        }

        private void cstAccount_Changed(object sender, CustomerEventArgs e)
        {
            // Same hard cast as in cboPattern_SelectedIndexChanged. A pattern must be selected
            // before the billing party changes.
            var patternInfo = (PatternInfo)cboPattern.SelectedItem;

            // The payment options depend on both the billing party and the delivery pattern, so a
            // billing change reloads them.
            this.payment.SetAccont(this.cstAccount.CustomerId, patternInfo.Id); // 編集時は初期化必要
        }

        private void cstClient_Changed(object sender, CustomerEventArgs e)
        {
            // Editing the client reopens it and locks pickup and drop-off until the client is
            // settled again.
            try
            {
                // Layout is resumed in finally, so the form is not left suspended if a
                // SetEditState call throws.
                this.SuspendLayout();

                this.cstClient.SetEditState(EditState.Edit);
                this.cstReceipt.SetEditState(EditState.Fixed);
                this.cstDeliver.SetEditState(EditState.Fixed);
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        private void cstClient_Fixed(object sender, CustomerEventArgs e)
        {
            try
            {
                this.SuspendLayout();

                this.cstClient.SetEditState(EditState.Fixed);

                // A client with id 0 has no stored record to copy from, so pickup is opened for
                // free entry. A known client leaves pickup in its initial state.
                if (this.cstClient.CustomerId == 0)
                {
                    this.cstReceipt.SetEditState(EditState.Edit);
                }
                else
                {
                    this.cstReceipt.SetEditState(EditState.Selected);
                }

                // Once the client is settled, both time entries, the drop-off party and the
                // billing party are opened for editing together.
                this.schReceipt.SetEditState(EditState.Edit);
                this.cstDeliver.SetEditState(EditState.Edit);
                this.schDeliver.SetEditState(EditState.Edit);
                this.cstAccount.SetEditState(EditState.Edit);

                // The notes stay read-only until a client is settled.
                this.txtNoteOrder.ReadOnly = false;
                this.txtNoteAccount.ReadOnly = false;
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        private void cstDeliver_Changed(object sender, CustomerEventArgs e)
        {
            try
            {
                this.SuspendLayout();

                // Only drop-off is reopened. Client, pickup and map keep their states, and the
                // route goal is set again when drop-off is settled.
                this.cstDeliver.SetEditState(EditState.Edit);
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        private void cstDeliver_Fixed(object sender, CustomerEventArgs e)
        {
            try
            {
                this.SuspendLayout();

                this.cstDeliver.SetEditState(EditState.Fixed);

                // The route is searched only when the drop-off address is accepted as the goal.
                // The start was set when pickup was settled.
                if (this._mapControl.SetGoalPoint(this.cstDeliver.FullAddress))
                {
                    this._mapControl.Search();
                }
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        private void cstReceipt_Changed(object sender, CustomerEventArgs e)
        {
            try
            {
                this.SuspendLayout();

                // Only pickup is reopened. The route start is refreshed when pickup is settled
                // again in cstReceipt_Fixed.
                this.cstReceipt.SetEditState(EditState.Edit);
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        private void cstReceipt_Fixed(object sender, CustomerEventArgs e)
        {
            try
            {
                this.SuspendLayout();

                // Settling pickup opens the next steps: drop-off, its times, the stop list and the
                // map. The pickup address becomes the route start.
                this.cstReceipt.SetEditState(EditState.Fixed);
                this.cstDeliver.SetEditState(EditState.Edit);
                this.schDeliver.SetEditState(EditState.Edit);
                this.stpInform.SetEditState(EditState.Edit);
                this._mapControl.SetEditState(EditState.Edit);
                this._mapControl.SetStartPoint(this.cstReceipt.FullAddress);
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        protected override void EventFormKeyDown(object sender, KeyEventArgs e)
        {
            // Keys without a case are ignored. The click handlers receive the KeyEventArgs as
            // plain EventArgs and do not read it.
            switch (e.KeyCode)
            {
                case Keys.F1:
                    this.btnDelete_Click(sender, e);
                    break;
                case Keys.F2:
                    this.btnMap_Click(sender, e);
                    break;
                case Keys.F9:
                    this.btnClear_Click(sender, e);
                    break;
                case Keys.F10:
                    // The F10 key is checked against the same setting as the button's visibility.
                    // A hidden button does not block its shortcut on its own.
                    if (SystemInfo.IsShowCalenderButton)
                    {
                        this.btnCalender_Click(sender, e);
                    }
                    break;
                case Keys.F11:
                    this.btnRegist_Click(sender, e);
                    break;
                case Keys.F12:
                    this.btnClose_Click(sender, e);
                    break;
            }
        }

        protected override void OnLoad(EventArgs e)
        {
            // Base loading runs before this form's setup, and the overrides called below build on
            // it.
            base.OnLoad(e);

            // Registers the shared party, payment and stop controls with the base form and
            // mediator. This must happen before any of them is filled below.
            this.SetControls(this.cstAccount, this.cstClient, this.cstDeliver,
                             this.payment, this.cstReceipt, this.stpInform );

            this.CloseCancel = false;

            try
            {
                this.SuspendLayout();

                // Each party control gets the operator before SetDataToControl below loads any
                // record into it.
                this.cstClient.OperatorInfo = this.OperatorInfo;
                this.cstReceipt.OperatorInfo = this.OperatorInfo;
                this.cstDeliver.OperatorInfo = this.OperatorInfo;
                this.cstAccount.OperatorInfo = this.OperatorInfo;

                // Payment starts read-only. For a stored contract, SetDataToControl later moves it
                // to the Started edit state.
                this.payment.ReadOnly = true;

                // The map control is created here, before the pattern combo is filled, so the
                // selection-change handler finds a map to configure.
                this.SetMapControl("請求先(F2)");
                // Route search results come back through m_mapControl_EndSearch, which is
                // subscribed once, here.
                this._mapControl.EndSearch += m_mapControl_EndSearch;
                this._mapControl.TabIndex = 5;
                // The map starts in Started. cstReceipt_Fixed moves it to Edit once pickup is
                // settled.
                this._mapControl.SetEditState(EditState.Started);

                // Filling the combo can raise cboPattern_SelectedIndexChanged. That handler casts
                // SelectedItem to PatternInfo.
                PatternInfos.SetComboBox(this.cboPattern, this.OperatorInfo, false);

                // Entry in both contract dates uses the "yyyy/M/d" field pattern. The display
                // format is set separately in the designer.
                this.dateFrom.Fields.Clear();
                this.dateFrom.Fields.AddRange("yyyy/M/d");
                this.dateTo.Fields.Clear();
                this.dateTo.Fields.AddRange("yyyy/M/d");

                // Id 0 means a new contract with defaults. Otherwise the stored contract is loaded
                // and the button is relabelled as update.
                if (this._regular.RegularId == 0)
                {
                    // SetToAccept applies the new-contract defaults: whole-month period, default
                    // reserves, and delete and calendar disabled.
                    this.SetToAccept();
                }
                else
                {
                    // Runs after the combo is filled, so the SelectedItem cast in SetDataToControl
                    // finds an item before the stored pattern is selected.
                    this.SetDataToControl();
                    // Only the caption changes. btnRegist_Click chooses between register and
                    // update by RegularId, not by this text.
                    this.btnRegist.Text = "更 新(F11)";
                }
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        private void rdoMonthly_CheckedChanged(object sender, EventArgs e)
        {
            // The radio pair drives which price box is enabled. SetRegular reads
            // numMonthly.Enabled, not the radio, to choose the slip type and price.
            this.numMonthly.Enabled = this.rdoMonthly.Checked;
            this.numSingly.Enabled = this.rdoSingly.Checked;
        }

        private void week_ValueChanged(object sender, WeekEventArgs e)
        {
            // Keeps the calendar button in step with the weekday exclusivity rule whenever the
            // weekdays change.
            this.btnCalender.Enabled = !e.IsSelected;
        }

        public override void Clear()
        {
            // Resets the form to a blank new contract. The stop-at control is disposed and dropped
            // so a fresh one is built later.
            this._regular.Clear();
            // A stop-at control may not exist yet, so it is disposed only when present.
            if (this._stopAtControl != null)
            {
                this._stopAtControl.Dispose();
                this._stopAtControl = null;
            }
            // Brings back the drop-off side and price panel, in case they were hidden.
            this.SetControlsVisibled(true);
            // Returns the F2 toggle to the map view, with the caption naming the billing panel as
            // the next press.
            this.SetMapControl("請求先(F2)");
            this.cstClient.Clear();
            this.cstReceipt.Clear();
            this.cstDeliver.Clear();
            this.cstAccount.Clear();

            // Pickup, drop-off and billing go back to Started and wait for the client to be
            // settled again.
            this.cstClient.SetEditState(EditState.Selected);
            this.cstReceipt.SetEditState(EditState.Started);
            this.cstDeliver.SetEditState(EditState.Started);
            this.cstAccount.SetEditState(EditState.Started);

            this.schReceipt.Clear();
            this.schDeliver.Clear();
            this.stpInform.Clear();

            this._mapControl.Clear();

            this.txtTitle.Clear();
            this.numRef.Clear();

            this.numDistance.Clear();

            this.dateFrom.Clear();
            this.dateTo.Clear();
            // The contract period defaults to the whole current month on the server's clock. For
            // example, a server date of 2024/02/15 gives 2024/02/01 to 2024/02/29.
            var serverToday = ServerDate.Now().Date;
            this.dateFrom.Value = new DateTime(serverToday.Year, serverToday.Month, 1);
            this.dateTo.Value = new DateTime(serverToday.Year, serverToday.Month, DateTime.DaysInMonth(serverToday.Year, serverToday.Month));

            this.week.Clear();

            // Amounts are reset to 0 rather than left empty.
            this.numMonthly.Value = 0;
            this.numSingly.Value = 0;
            this.numDiscount.Value = 0;

            // New contracts default to sending the driver notice.
            this.chkTuuchi.Checked = true;

            this.txtNoteOrder.Clear();
            this.txtNoteAccount.Clear();

            // Audit fields are blanked. They are read-only displays filled only from a stored
            // contract in SetDataToControl.
            this.dateRegist.Value = null;
            this.dateUpdate.Value = null;
            this.txtRegister.Clear();
            this.txtUpdater.Clear();
        }

        private void DeleteRegular()
        {
            // The No button is the default, so pressing Enter does not delete.
            if (MessageBox.Show(this, "削除します。よろしいですか? "
                                , "削除確認"
                                , MessageBoxButtons.YesNo, MessageBoxIcon.None
                                , MessageBoxDefaultButton.Button2) != DialogResult.Yes)
            {
                return;
            }

            // SetRegular clears _regular before refilling it. The Deleted status must therefore be
            // set after it, or it would be wiped.
            this.SetRegular();
            this._regular.Status = SlipStatus.Cancel;

            // The form is cleared and closed only when the delete succeeds. On failure the inputs
            // stay as they were.
            if (RegularManager.Delete(this._regular, this.OperatorInfo))
            {
                MessageBox.Show(this, "定期便情報を削除しました。", "削除完了");
                this.Clear();
                // IsUpdated is set before Close here, while Regist and UpdateData set it after
                // Close.
                this.IsUpdated = true;
                this.Close();
            }
        }

        protected override OrderRegister CreateRegister()
        {
            // The register receives _regular by reference, so the contract it writes is the same
            // instance this form holds.
            var register = new RegularRegister(ref this._regular);

            // The register receives the Customer objects of all four parties and both schedulers.
            // The start and end time strings are added by Regist or UpdateData after this returns.
            register.SetAccount(this.cstAccount.Customer);
            register.SetClient(this.cstClient.Customer);
            register.SetDeliver(this.cstDeliver.Customer);
            register.SetReceipt(this.cstReceipt.Customer);
            register.ReceiptScheduler = this.schReceipt.Scheduler;
            register.DeliverScheduler = this.schDeliver.Scheduler;
            return register;
        }

        /// <summary>
        /// A contract title is required. On an empty title the cursor is sent back to it.
        /// </summary>
        private bool IsTitleValidate()
        {
            // Only a null or empty title is rejected. A title made only of spaces passes.
            if (String.IsNullOrEmpty(this.txtTitle.Text))
            {
                MessageBox.Show(
                    this, MessageText.WarnInputNotData, "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.txtTitle.Focus();
                return false;
            }
            return true;
        }

        /// <summary>
        /// Validation stops at the first failing check, and each check shows its own message. For
        /// stored contracts it compares _regular against the billing party and pattern captured at
        /// load time, so _regular must already hold the current inputs.
        /// </summary>
        protected override bool IsValidate()
        {
            // isNew chooses between the party-settled check for new contracts and the
            // order-dependent change warnings for stored ones.
            var isNew = this._regular.RegularId == 0;

            if (isNew)
            {
                // 取引先必須入力チェック
                if (!ValidateCustomerFixed())
                {
                    return false;
                }
            }
            else
            {
                // The change warnings below apply only once orders exist for this contract.
                if (base.ValidateOrderExists(this._regular.RegularId)) // 発注済みのチェック
                {
                    // The baseline comes from _originAccountId. Declining the warning stops the
                    // save with the inputs unchanged.
                    if (this._regular.AccountId != this._originAccountId)
                    {
                        if (MessageBox.Show(
                            this, "請求先が変更されています。このまま登録してよろしいですか?\n"
                                                + "なお変更は翌日発行の伝票ではなく、翌々日発行の伝票から反映されます。"
                                                , "定期便登録"
                                                , MessageBoxButtons.YesNo
                                                , MessageBoxIcon.Warning) != DialogResult.Yes)
                        {
                            return false;
                        }
                    }
                    if (this._regular.PatternId != this._originPatternId)
                    {
                        if (MessageBox.Show(
                            this, "配送種別が変更されています。このまま登録してよろしいですか?\n"
                                                + "なお変更は翌日発行の伝票ではなく、翌々日発行の伝票から反映されます。"
                                                , "定期便登録"
                                                , MessageBoxButtons.YesNo
                                                , MessageBoxIcon.Warning) != DialogResult.Yes)
                        {
                            return false;
                        }
                    }

                    // When calendar-made orders exist from the day after tomorrow on, weekdays
                    // must be cleared. The two scheduling modes cannot both be in effect.
                    if (ValidateCalenderOrder() && this._regular.Week != 0)
                    {
                        MessageBox.Show(
                            this, "カレンダーで伝票が作成されているため、曜日選択できません。\n曜日の選択をすべて外してください。"
                                                , "定期便登録"
                                                , MessageBoxButtons.OK
                                                , MessageBoxIcon.Warning);
                        this.week.Focus();
                        return false;
                    }
                }
            }

            // From here on, the checks apply to new and stored contracts alike and run in this
            // fixed order. The first failure returns false.
            if (!base.ValidateControl())
            {
                return false;
            }

            if (!ValidateCustomer())
            {
                return false;
            }

            if (!ValidateMonthAccount(this.cstAccount.CustomerId))
            {
                return false;
            }

            if (!ValidateDateTime())
            {
                return false;
            }

            // The final argument tells the contract-period check whether this is an update of a
            // stored contract.
            if (!ValidateContract(this.dateFrom, this.dateTo, !isNew))
            {
                return false;
            }

            if (!IsTitleValidate())
            {
                return false;
            }

            // An empty weekday selection is allowed, but only after an explicit Yes. No is the
            // default.
            if ( !this.week.IsSelected
                 && MessageBox.Show(this, "曜日が設定されていません。よろしいですか?"
                                    , "定期便登録"
                                    , MessageBoxButtons.YesNo, MessageBoxIcon.None
                                    , MessageBoxDefaultButton.Button2) != DialogResult.Yes)
            {
                return false;
            }

            // ValidatePrice runs last, after weekdays are selected or their absence has been
            // confirmed with Yes.
            if (!ValidatePrice())
            {
                return false;
            }

            return true;
        }

        public override void Regist()
        {
            if (!this.IsValidate())
                return;
            // For a new contract, the inputs are copied into _regular only after validation has
            // passed.
            this.SetRegular();

            if (MessageBox.Show(this, "この内容で登録します。よろしいですか? "
                                , "登録確認"
                                , MessageBoxButtons.YesNo, MessageBoxIcon.None
                                , MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                // CreateRegister here always returns a RegularRegister, which carries StartTime,
                // EndTime and Regist.
                var regisiter = (RegularRegister)this.CreateRegister();

                // Times are passed as the scheduler strings. ValidateDateTime has already ensured
                // pickup comes before drop-off.
                regisiter.StartTime = this.schReceipt.GetTimeString();
                regisiter.EndTime = this.schDeliver.GetTimeString();

                // On a false result, this method shows no message and the form stays open with its
                // inputs.
                if (regisiter.Regist(this.OperatorInfo.OperatorId))
                {
                    MessageBox.Show(this, "定期便を登録しました。", "定期便登録", MessageBoxButtons.OK);
                    // The form is closed first, and IsUpdated is still set afterwards so the
                    // caller sees the change.
                    this.Close();
                    this.IsUpdated = true;
                }
            }
        }

        protected override void SetControls(CustomerControl account, CustomerControl client, CustomerControl deliver,
            PaymentControl payment, CustomerControl receipt, StopAtInformControl stopat)
        {
            // The base registration runs first, then this form adds its own layout, map button and
            // stop list to the mediator.
            base.SetControls(account, client, deliver, payment, receipt, stopat);

            // Hands the layout, map button and stop list to the mediator, which runs route
            // searches and map switching for this form.
            this._mediator.AddContainer(this.tlpMain);
            this._mediator.AddMapButton(this.btnMap);
            this._mediator.AddStopAt(this.stpInform);

        }

        /// <summary>
        /// Hides or shows the drop-off side and the price panel together.
        /// </summary>
        protected override void SetControlsVisibled(bool visible)
        {
            try
            {
                this.SuspendLayout();

                // Clear calls this with true. The four items here are the only ones it toggles.
                this.stpInform.Visible = visible;
                this.cstDeliver.Visible = visible;
                this.schDeliver.Visible = visible;
                this.pnlManey.Visible = visible;
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        protected override void SetDataToControl()
        {
            // One connection is shared by every party, payment and stop lookup while the form is
            // filled.
            using (var con = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                // Client data is loaded by id, and the stored contact person then overrides
                // whatever the load put in Person.
                this.cstClient.SetData(this._regular.ClientId, con);
                this.cstClient.Person = this._regular.ClientPerson;
                // A stored contract's client cannot be changed here.
                this.cstClient.SetEditState(EditState.Selected); // 入力はできなくしなければならない
                this.cstClient.EditType = EditType.Modify;
                
                this.cstReceipt.SetDataOfRegular(this._regular.ReceiptId, this._regular.RegularId, 0, con);
                this.cstReceipt.SetEditState(EditState.Selected);
                this.cstReceipt.EditType = EditType.Modify;
                
                this.schReceipt.SetReserve(this._regular.ReceiptReserve);
                // ScheduleTime is read from the pickup control after SetDataOfRegular has loaded
                // it, so this line must follow that load. The drop-off pair below follows the same
                // order.
                this.schReceipt.SetTimeString(this.cstReceipt.ScheduleTime);
                
                this.cstDeliver.SetDataOfRegular(this._regular.DeliverId, this._regular.RegularId, 19, con);
                this.cstDeliver.SetEditState(EditState.Selected);
                this.cstDeliver.EditType = EditType.Modify;
                
                this.schDeliver.SetReserve(this._regular.DeliverReserve);
                this.schDeliver.SetTimeString(this.cstDeliver.ScheduleTime);
                
                this.cstAccount.SetData(this._regular.AccountId, con);
                this.cstAccount.Person = this._regular.AccountPerson;
                this.cstAccount.SetEditState(EditState.Selected);
                
                var patternInfo = (PatternInfo)this.cboPattern.SelectedItem;
                // The overload that takes con reuses the open connection instead of opening
                // another.
                this.payment.SetAccont(this.cstAccount.CustomerId, patternInfo.Id, con);
                this.payment.SetEditState(EditState.Started);
                
                // EventLock is set around the table load so that filling the stop list does not
                // fire its change handling.
                this.stpInform.EventLock = true;
                this.stpInform.SetEditState(EditState.Edit);
                // The stop table is loaded per RegularId, and SetRegular later copies it back into
                // StopAtTable unchanged.
                this.stpInform.Table = DataTableFactory.CreateRegulerStopatList(con, this._regular.RegularId);
                this.stpInform.EventLock = false;
            }

            // A null title is shown as an empty box.
            this.txtTitle.Text = this._regular.Title ?? "";
            this.dateFrom.Value = this._regular.BeginDate;
            this.dateTo.Value = this._regular.EndDate ;
            
            // The weekday bits must be restored before the next line, which reads IsSelected to
            // enable or disable the calendar.
            this.week.SetBitCode(this._regular.Week);
            // The calendar button follows the stored weekdays, the same rule week_ValueChanged
            // applies.
            this.btnCalender.Enabled = !this.week.IsSelected;

            // One stored Price is shown in the per-trip or monthly box, depending on the slip
            // type.
            if (this._regular.SlipType == SlipTypes.Regular)
            {
                // Checking a radio raises rdoMonthly_CheckedChanged, which enables the matching
                // box. SetRegular then reads the same slip type back.
                this.rdoSingly.Checked = true;
                this.numSingly.Value = this._regular.Price;
            }
            else
            {
                this.rdoMonthly.Checked = true;
                this.numMonthly.Value = this._regular.Price;
            }
            // The rider price is filled even when SystemInfo hides its box.
            this.numAgreed.Value = this._regular.RiderPrice;

            this.numDiscount.Value = this._regular.Discount;
            this.numDistance.Value = this._regular.Distance;
            
            // Selecting the stored pattern may raise cboPattern_SelectedIndexChanged, which
            // refreshes payment and can start a route search.
            this.SetComboPatternSelectedItem(this.cboPattern, this._regular.PatternId);
            this.chkTuuchi.Checked = this._regular.DriverNoticeFlag;
            this.txtNoteOrder.Text = this._regular.OrderNote;
            this.txtNoteAccount.Text = this._regular.AccountNote;

            this.numDistance.Value = this._regular.Distance;
            
            this.dateRegist.Value = this._regular.RegistDate;
            this.txtRegister.Text = this._regular.RegisterName;
            this.dateUpdate.Value = this._regular.UpdateDate;
            this.txtUpdater.Text = this._regular.UpdaterName;
            
            // These ids are captured last and serve as the baseline for the change warnings in
            // IsValidate.
            this._originAccountId = this._regular.AccountId;
            this._originPatternId = this._regular.PatternId;
        }

        protected override void SetRegular()
        {
            // Clear also resets RegularId. The id is kept here and restored at the end, so an
            // existing contract is not treated as new.
            var regularId = this._regular.RegularId;
       
            this._regular.Clear();

            // Only client and billing ids and persons are copied here. Pickup and drop-off reach
            // the register through SetReceipt and SetDeliver in CreateRegister.
            this._regular.ClientId = this.cstClient.CustomerId;
            this._regular.ClientPerson = this.cstClient.Person;
            this._regular.AccountId = this.cstAccount.CustomerId;
            this._regular.AccountPerson = this.cstAccount.Person;
            // The stop control's table is handed over as is.
            this._regular.StopAtTable = this.stpInform.Table;
            this._regular.PaymentWay = this.payment.PaymentWay;
            
            var patternInfo = (PatternInfo)this.cboPattern.SelectedItem;
            // Hard cast as elsewhere, so a pattern must be selected before saving.
            this._regular.PatternId = patternInfo.Id;
            // The slip type is taken from which price box is enabled. That state is kept in step
            // with the radio buttons by rdoMonthly_CheckedChanged.
            if (this.numMonthly.Enabled)
            {
                this._regular.SlipType = SlipTypes.RegularMonthly;
            }
            else
            {
                this._regular.SlipType = SlipTypes.Regular;
            }

            // Every save writes the contract as not deleted.
            this._regular.IsDeleted = false;
            this._regular.DriverNoticeFlag = this.chkTuuchi.Checked;
            this._regular.OrderNote = this.txtNoteOrder.Text;
            this._regular.AccountNote = this.txtNoteAccount.Text;
        
            this._regular.Title = this.txtTitle.Text;
            this._regular.BeginDate = dateFrom.Value;
            this._regular.EndDate = dateTo.Value; 
            // All selected weekdays are packed into one code, and 0 means none. IsValidate relies
            // on this when it tests Week != 0.
            this._regular.Week = this.week.GetBitCode();
            // The distance field allows no decimal digits, so this cast to int drops nothing. An
            // empty field becomes 0.
            this._regular.Distance = (int)this.numDistance.Value.GetValueOrDefault();
            
            
            // Only the enabled box's amount is stored as Price. An empty box gives 0.
            if (this.numMonthly.Enabled)
            {
                this._regular.Price = this.numMonthly.Value.GetValueOrDefault();
            }
            else
            {
                this._regular.Price = this.numSingly.Value.GetValueOrDefault();
            }
            // Rider price and discount are stored whatever the slip type. An empty box gives 0.
            this._regular.RiderPrice = this.numAgreed.Value.GetValueOrDefault();
            this._regular.Discount = this.numDiscount.Value.GetValueOrDefault();

            this._regular.RegularId = regularId;
        }

        private void SetToAccept()
        {
            // A new contract opens with the client in Edit, while the other parties wait in
            // Started until the client is settled.
            this.cstClient.SetEditState(EditState.Edit);
            this.cstReceipt.SetEditState(EditState.Started);
            this.cstDeliver.SetEditState(EditState.Started);
            this.cstAccount.SetEditState(EditState.Started);

            this.dateRegist.Value = null;
            this.dateUpdate.Value = null;

            // Uses the same whole-month default period as Clear, for example 2024/02/01 to
            // 2024/02/29.
            var serverToday = ServerDate.Now().Date;
            this.dateFrom.Value = new DateTime(serverToday.Year, serverToday.Month, 1);
            this.dateTo.Value = new DateTime(serverToday.Year, serverToday.Month, DateTime.DaysInMonth(serverToday.Year, serverToday.Month));

            // Default reserves for both time entries come from the system settings.
            this.schReceipt.SetReserve(SystemInfo.DefaultReceiptReserve);
            this.schDeliver.SetReserve(SystemInfo.DefaultDeliverReserve);

            // The side button on each audit date box is disabled, since a new contract has no
            // audit dates.
            this.dateRegist.SideButtons[0].Enabled = false;
            this.dateUpdate.SideButtons[0].Enabled = false;

            // Delete and calendar need a stored id, so both stay disabled until the contract is
            // saved.
            this.btnDelete.Enabled = false;
            this.btnCalender.Enabled = false;

            // Route re-search is hidden for new contracts, where start and goal are set as each
            // party is settled.
            this.btnRoute.Visible = false;
        }

        public override void UpdateData(bool isFix = true)
        {
            // SetRegular runs before validation here, because IsValidate compares _regular against
            // the values loaded from the database.
            this.SetRegular();

            // 取引先/発着時間/契約期間のチェック
            if (!this.IsValidate())
                return;

            if (MessageBox.Show(this, "この内容で登録します。よろしいですか? "
                                , "登録確認"
                                , MessageBoxButtons.YesNo, MessageBoxIcon.None
                                , MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                var register = (RegularRegister)this.CreateRegister();

                // The time strings are passed the same way as in Regist.
                register.StartTime = this.schReceipt.GetTimeString();
                register.EndTime = this.schDeliver.GetTimeString();

                // On a false result, the form stays open and no message is shown here.
                if (register.Update(this.OperatorInfo.OperatorId))
                {
                    MessageBox.Show(this, "定期便を更新しました。", "定期便更新", MessageBoxButtons.OK);
                    this.Close();
                    // As in Regist, IsUpdated is set after Close.
                    this.IsUpdated = true;
                }
            }
        }

        /// <summary>
        /// Returns true only when the calendar feature is on and orders exist from today plus two
        /// days. The warnings note that changes apply from slips issued on that day: today the 10th
        /// gives the 12th.
        /// </summary>
        private bool ValidateCalenderOrder()
        {
            // With the calendar feature off, no order lookup is made and the weekday check in
            // IsValidate cannot fail on this ground.
            if (SystemInfo.IsShowCalenderButton == false)
            {
                return false;
            }
            // The cut-off uses the local machine's date, while the default contract period uses
            // ServerDate.
            var items = RegularManager.GetRegularOrders(this._regular.RegularId, System.DateTime.Today.AddDays(2));
            // One matching order is enough to return true.
            return items.Any();
        }

        /// <summary>
        /// The parties are checked in order: client, pickup, drop-off, billing. Only the first
        /// failing one's message is shown.
        /// </summary>
        protected override bool ValidateCustomer()
        {
            // Each party control judges its own input and supplies its own message. No focus is
            // moved here.
            if (!cstClient.ValidateInput())
            {
                MessageBox.Show(this, cstClient.ErrorMessage
                                , "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            if (!cstReceipt.ValidateInput())
            {
                MessageBox.Show(this, cstReceipt.ErrorMessage
                                , "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            if (!cstDeliver.ValidateInput())
            {
                MessageBox.Show(this, cstDeliver.ErrorMessage
                                , "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            if (!cstAccount.ValidateInput())
            {
                MessageBox.Show(this, cstAccount.ErrorMessage
                                , "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            return true;
        }

        protected override bool ValidateDateTime()
        {
            // Both strings come from the schedulers, which IsValidate reaches only after the party
            // checks pass.
            var receiptTimeString = this.schReceipt.GetTimeString();
            var deliverTimeString = this.schDeliver.GetTimeString();

           // "00:00" on both sides is taken to mean no time was entered.
           if (receiptTimeString == "00:00" && deliverTimeString == "00:00")
            {
                MessageBox.Show(this, BizMessageText.WarnNotSetTime
                                      , "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.schReceipt.Focus();
                return false;
            }

            // The times are compared as text, which keeps clock order only while both are
            // zero-padded "HH:mm", for example "09:30" before "10:00". Equal times are rejected as
            // well.
            if (String.Compare(receiptTimeString, deliverTimeString) >= 0)
            {
                MessageBox.Show(this, BizMessageText.WarnInvalidSchedule
                                , "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.schReceipt.Focus();
                return false;
            }
            return true;
        }

        protected override void Dispose(bool disposing)
        {
            // Only the designer's component container is disposed here. The rest is left to the
            // base form.
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout and wires events. Party Changed and Fixed events, the billing
        /// CustomerChanged, week ValueChanged, both radios' CheckedChanged, pattern
        /// SelectedIndexChanged and button clicks all route to the handlers above. Start-up state
        /// set here includes the monthly radio checked, the per-trip box disabled, the notice box
        /// checked, whole-number price and distance boxes, and a 38-element limit on the billing
        /// note.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.Label lblNoteDenpyo;
            System.Windows.Forms.Label lblNoteSeikyu;
            Belmeren.dss.Business.Scheduler deliverScheduler = new Belmeren.dss.Business.Scheduler();
            Belmeren.dss.Business.Scheduler receiptScheduler = new Belmeren.dss.Business.Scheduler();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RegularForm));
            GrapeCity.Win.Editors.Fields.NumberSignDisplayField numberSignDisplayField1 = new GrapeCity.Win.Editors.Fields.NumberSignDisplayField();
            GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField numberIntegerPartDisplayField1 = new GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField();
            GrapeCity.Win.Editors.Fields.NumberSignDisplayField numberSignDisplayField2 = new GrapeCity.Win.Editors.Fields.NumberSignDisplayField();
            GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField numberIntegerPartDisplayField2 = new GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField();
            GrapeCity.Win.Editors.Fields.NumberSignDisplayField numberSignDisplayField3 = new GrapeCity.Win.Editors.Fields.NumberSignDisplayField();
            GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField numberIntegerPartDisplayField3 = new GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField();
            GrapeCity.Win.Editors.Fields.NumberSignDisplayField numberSignDisplayField4 = new GrapeCity.Win.Editors.Fields.NumberSignDisplayField();
            GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField numberIntegerPartDisplayField4 = new GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField();
            GrapeCity.Win.Editors.Fields.NumberSignDisplayField numberSignDisplayField5 = new GrapeCity.Win.Editors.Fields.NumberSignDisplayField();
            GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField numberIntegerPartDisplayField5 = new GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField();
            GrapeCity.Win.Editors.Fields.DateYearDisplayField dateYearDisplayField1 = new GrapeCity.Win.Editors.Fields.DateYearDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField1 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateMonthDisplayField dateMonthDisplayField1 = new GrapeCity.Win.Editors.Fields.DateMonthDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField2 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateDayDisplayField dateDayDisplayField1 = new GrapeCity.Win.Editors.Fields.DateDayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField3 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField dateWeekdayDisplayField1 = new GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField4 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateYearDisplayField dateYearDisplayField2 = new GrapeCity.Win.Editors.Fields.DateYearDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField5 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateMonthDisplayField dateMonthDisplayField2 = new GrapeCity.Win.Editors.Fields.DateMonthDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField6 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateDayDisplayField dateDayDisplayField2 = new GrapeCity.Win.Editors.Fields.DateDayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField7 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField dateWeekdayDisplayField2 = new GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField8 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.NumberSignDisplayField numberSignDisplayField6 = new GrapeCity.Win.Editors.Fields.NumberSignDisplayField();
            GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField numberIntegerPartDisplayField6 = new GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField();
            GrapeCity.Win.Editors.Fields.DateYearDisplayField dateYearDisplayField3 = new GrapeCity.Win.Editors.Fields.DateYearDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField9 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateMonthDisplayField dateMonthDisplayField3 = new GrapeCity.Win.Editors.Fields.DateMonthDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField10 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateDayDisplayField dateDayDisplayField3 = new GrapeCity.Win.Editors.Fields.DateDayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField11 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField dateWeekdayDisplayField3 = new GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField12 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateHourDisplayField dateHourDisplayField1 = new GrapeCity.Win.Editors.Fields.DateHourDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField13 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateMinuteDisplayField dateMinuteDisplayField1 = new GrapeCity.Win.Editors.Fields.DateMinuteDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField14 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateSecondDisplayField dateSecondDisplayField1 = new GrapeCity.Win.Editors.Fields.DateSecondDisplayField();
            GrapeCity.Win.Editors.Fields.DateYearDisplayField dateYearDisplayField4 = new GrapeCity.Win.Editors.Fields.DateYearDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField15 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateMonthDisplayField dateMonthDisplayField4 = new GrapeCity.Win.Editors.Fields.DateMonthDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField16 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateDayDisplayField dateDayDisplayField4 = new GrapeCity.Win.Editors.Fields.DateDayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField17 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField dateWeekdayDisplayField4 = new GrapeCity.Win.Editors.Fields.DateWeekdayDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField18 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateHourDisplayField dateHourDisplayField2 = new GrapeCity.Win.Editors.Fields.DateHourDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField19 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateMinuteDisplayField dateMinuteDisplayField2 = new GrapeCity.Win.Editors.Fields.DateMinuteDisplayField();
            GrapeCity.Win.Editors.Fields.DateLiteralDisplayField dateLiteralDisplayField20 = new GrapeCity.Win.Editors.Fields.DateLiteralDisplayField();
            GrapeCity.Win.Editors.Fields.DateSecondDisplayField dateSecondDisplayField2 = new GrapeCity.Win.Editors.Fields.DateSecondDisplayField();
            this.cstClient = new Belmeren.dss.Business.CustomerControl();
            this.cstAccount = new Belmeren.dss.Business.CustomerControl();
            this.cstReceipt = new Belmeren.dss.Business.CustomerControl();
            this.cstDeliver = new Belmeren.dss.Business.CustomerControl();
            this.schDeliver = new Belmeren.dss.Business.ScheduleControl();
            this.schReceipt = new Belmeren.dss.Business.ScheduleControl();
            this.stpInform = new Belmeren.dss.Business.StopAtInformControl();
            this.payment = new Belmeren.dss.Business.PaymentControl();
            this.pnlManey = new System.Windows.Forms.Panel();
            this.btnCalender = new System.Windows.Forms.Button();
            this.pnlRegularTitle = new System.Windows.Forms.Panel();
            this.txtTitle = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.btnRoute = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.numRef = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.Label6 = new System.Windows.Forms.Label();
            this.week = new Belmeren.dss.Forms2.WeekControl();
            this.grpCharge = new System.Windows.Forms.GroupBox();
            this.numAgreed = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.labelAgreed = new System.Windows.Forms.Label();
            this.Label5 = new System.Windows.Forms.Label();
            this.numDiscount = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.rdoSingly = new System.Windows.Forms.RadioButton();
            this.numSingly = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.numMonthly = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.rdoMonthly = new System.Windows.Forms.RadioButton();
            this.ShapeContainer1 = new Microsoft.VisualBasic.PowerPacks.ShapeContainer();
            this.LineShape1 = new Microsoft.VisualBasic.PowerPacks.LineShape();
            this.grpLong = new System.Windows.Forms.GroupBox();
            this.dateTo = new Belmeren.Tools.Controls2.ExGcDate(this.components);
            this.Label7 = new System.Windows.Forms.Label();
            this.dateFrom = new Belmeren.Tools.Controls2.ExGcDate(this.components);
            this.grpPattern = new System.Windows.Forms.GroupBox();
            this.numDistance = new Belmeren.Tools.Controls2.ExGcNumber(this.components);
            this.label8 = new System.Windows.Forms.Label();
            this.cboPattern = new Belmeren.dss.Business.BizComboBox(this.components);
            this.tlpBottom = new System.Windows.Forms.TableLayoutPanel();
            this.tlpNote = new System.Windows.Forms.TableLayoutPanel();
            this.txtNoteOrder = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.txtNoteAccount = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.chkTuuchi = new System.Windows.Forms.CheckBox();
            this.pnlUpdate = new System.Windows.Forms.Panel();
            this.Label4 = new System.Windows.Forms.Label();
            this.Label3 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.txtUpdater = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.txtRegister = new Belmeren.Tools.Controls2.ExGcTextBox(this.components);
            this.dateUpdate = new Belmeren.Tools.Controls2.ExGcDate(this.components);
            this.dateRegist = new Belmeren.Tools.Controls2.ExGcDate(this.components);
            this.tlpCommands = new System.Windows.Forms.TableLayoutPanel();
            this.btnClose = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.btnRegist = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.btnClear = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.btnDelete = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.btnMap = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.btn03 = new Belmeren.dss.Business.FunctionButton();
            this.btn04 = new Belmeren.dss.Business.FunctionButton();
            this.btn05 = new Belmeren.dss.Business.FunctionButton();
            this.btn06 = new Belmeren.dss.Business.FunctionButton();
            this.btn07 = new Belmeren.dss.Business.FunctionButton();
            this.btn08 = new Belmeren.dss.Business.FunctionButton();
            this.btn10 = new Belmeren.Tools.Controls2.ExButton(this.components);
            this.dwnRegDate = new GrapeCity.Win.Editors.DropDownButton();
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
            this.pnlTitle = new System.Windows.Forms.Panel();
            this.tblBase = new System.Windows.Forms.TableLayoutPanel();
            this.GcShortcut1 = new GrapeCity.Win.Editors.GcShortcut(this.components);
            lblNoteDenpyo = new System.Windows.Forms.Label();
            lblNoteSeikyu = new System.Windows.Forms.Label();
            this.pnlManey.SuspendLayout();
            this.pnlRegularTitle.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtTitle)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numRef)).BeginInit();
            this.grpCharge.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numAgreed)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numDiscount)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numSingly)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numMonthly)).BeginInit();
            this.grpLong.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dateTo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateFrom)).BeginInit();
            this.grpPattern.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDistance)).BeginInit();
            this.tlpBottom.SuspendLayout();
            this.tlpNote.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtNoteOrder)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNoteAccount)).BeginInit();
            this.pnlUpdate.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtUpdater)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtRegister)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateUpdate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateRegist)).BeginInit();
            this.tlpCommands.SuspendLayout();
            this.tlpMain.SuspendLayout();
            this.tblBase.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblNoteDenpyo
            // 
            lblNoteDenpyo.AutoSize = true;
            lblNoteDenpyo.Dock = System.Windows.Forms.DockStyle.Fill;
            lblNoteDenpyo.Location = new System.Drawing.Point(8, 0);
            lblNoteDenpyo.Margin = new System.Windows.Forms.Padding(0);
            lblNoteDenpyo.Name = "lblNoteDenpyo";
            lblNoteDenpyo.Size = new System.Drawing.Size(60, 20);
            lblNoteDenpyo.TabIndex = 0;
            lblNoteDenpyo.Text = "伝票備考";
            lblNoteDenpyo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblNoteSeikyu
            // 
            lblNoteSeikyu.AutoSize = true;
            this.tlpNote.SetColumnSpan(lblNoteSeikyu, 2);
            lblNoteSeikyu.Dock = System.Windows.Forms.DockStyle.Fill;
            lblNoteSeikyu.Location = new System.Drawing.Point(400, 0);
            lblNoteSeikyu.Margin = new System.Windows.Forms.Padding(0);
            lblNoteSeikyu.Name = "lblNoteSeikyu";
            lblNoteSeikyu.Size = new System.Drawing.Size(209, 20);
            lblNoteSeikyu.TabIndex = 3;
            lblNoteSeikyu.Text = "請求備考（全角38文字まで）";
            lblNoteSeikyu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // cstClient
            // 
            this.cstClient.AccountControl = this.cstAccount;
            this.cstClient.BackColor = System.Drawing.Color.Transparent;
            this.cstClient.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Info;
            this.cstClient.CustomerType = Belmeren.dss.Business.CustomerType.None;
            this.cstClient.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cstClient.FixButtonCaption = null;
            this.cstClient.IsButtonAddressEnabled = false;
            this.cstClient.IsEditable = false;
            this.cstClient.IsOperation = false;
            this.cstClient.IsReadOnly = false;
            this.cstClient.IsRegular = false;
            this.cstClient.IsSelected = false;
            this.cstClient.IsVisible = false;
            this.cstClient.Location = new System.Drawing.Point(4, 0);
            this.cstClient.Margin = new System.Windows.Forms.Padding(0);
            this.cstClient.Name = "cstClient";
            this.cstClient.NextControl = this.cstReceipt;
            this.cstClient.Size = new System.Drawing.Size(608, 148);
            this.cstClient.TabIndex = 0;
            this.cstClient.Changed += new Belmeren.dss.Business.CustomerControl.ChangedEventHandler(this.cstClient_Changed);
            this.cstClient.Fixed += new Belmeren.dss.Business.CustomerControl.FixedEventHandler(this.cstClient_Fixed);
            // 
            // cstAccount
            // 
            this.cstAccount.BackColor = System.Drawing.Color.Transparent;
            this.cstAccount.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Info;
            this.cstAccount.CustomerType = Belmeren.dss.Business.CustomerType.Account;
            this.cstAccount.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cstAccount.FixButtonCaption = null;
            this.cstAccount.IsButtonAddressEnabled = false;
            this.cstAccount.IsCustomerSearchMonthly = true;
            this.cstAccount.IsEditable = false;
            this.cstAccount.IsOperation = false;
            this.cstAccount.IsReadOnly = false;
            this.cstAccount.IsRegular = false;
            this.cstAccount.IsSelected = false;
            this.cstAccount.IsVisible = false;
            this.cstAccount.Location = new System.Drawing.Point(620, 0);
            this.cstAccount.Margin = new System.Windows.Forms.Padding(0);
            this.cstAccount.Name = "cstAccount";
            this.cstAccount.Size = new System.Drawing.Size(608, 148);
            this.cstAccount.TabIndex = 7;
            this.cstAccount.CustomerChanged += new Belmeren.dss.Business.CustomerControl.CustomerChangedEventHandler(this.cstAccount_Changed);
            // 
            // cstReceipt
            // 
            this.cstReceipt.AccountControl = this.cstAccount;
            this.cstReceipt.BackColor = System.Drawing.Color.Transparent;
            this.cstReceipt.ClientControl = this.cstClient;
            this.cstReceipt.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Info;
            this.cstReceipt.CustomerType = Belmeren.dss.Business.CustomerType.Receipt;
            this.cstReceipt.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cstReceipt.FixButtonCaption = null;
            this.cstReceipt.IsButtonAddressEnabled = false;
            this.cstReceipt.IsEditable = false;
            this.cstReceipt.IsOperation = false;
            this.cstReceipt.IsReadOnly = false;
            this.cstReceipt.IsRegular = true;
            this.cstReceipt.IsSelected = false;
            this.cstReceipt.IsVisible = false;
            this.cstReceipt.Location = new System.Drawing.Point(4, 168);
            this.cstReceipt.Margin = new System.Windows.Forms.Padding(0);
            this.cstReceipt.Name = "cstReceipt";
            this.cstReceipt.Size = new System.Drawing.Size(608, 148);
            this.cstReceipt.TabIndex = 1;
            this.cstReceipt.Changed += new Belmeren.dss.Business.CustomerControl.ChangedEventHandler(this.cstReceipt_Changed);
            this.cstReceipt.Fixed += new Belmeren.dss.Business.CustomerControl.FixedEventHandler(this.cstReceipt_Fixed);
            // 
            // cstDeliver
            // 
            this.cstDeliver.AccountControl = this.cstAccount;
            this.cstDeliver.BackColor = System.Drawing.Color.Transparent;
            this.cstDeliver.ClientControl = this.cstClient;
            this.cstDeliver.CustomerSearchStyle = Belmeren.dss.Business.CustomerSearchStyle.Info;
            this.cstDeliver.CustomerType = Belmeren.dss.Business.CustomerType.Deliver;
            this.cstDeliver.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cstDeliver.FixButtonCaption = null;
            this.cstDeliver.IsButtonAddressEnabled = false;
            this.cstDeliver.IsEditable = false;
            this.cstDeliver.IsOperation = false;
            this.cstDeliver.IsReadOnly = false;
            this.cstDeliver.IsRegular = true;
            this.cstDeliver.IsSelected = false;
            this.cstDeliver.IsVisible = false;
            this.cstDeliver.Location = new System.Drawing.Point(4, 530);
            this.cstDeliver.Margin = new System.Windows.Forms.Padding(0);
            this.cstDeliver.Name = "cstDeliver";
            this.cstDeliver.Size = new System.Drawing.Size(608, 148);
            this.cstDeliver.TabIndex = 5;
            this.cstDeliver.Changed += new Belmeren.dss.Business.CustomerControl.ChangedEventHandler(this.cstDeliver_Changed);
            this.cstDeliver.Fixed += new Belmeren.dss.Business.CustomerControl.FixedEventHandler(this.cstDeliver_Fixed);
            // 
            // schDeliver
            // 
            this.schDeliver.BackColor = System.Drawing.Color.Transparent;
            this.schDeliver.DeliveryOrderNo = Belmeren.dss.Business.DeliveryOrderNo.Deliver;
            this.schDeliver.Dock = System.Windows.Forms.DockStyle.Fill;
            this.schDeliver.IsRegular = true;
            this.schDeliver.Location = new System.Drawing.Point(4, 678);
            this.schDeliver.Margin = new System.Windows.Forms.Padding(0);
            this.schDeliver.Name = "schDeliver";
            deliverScheduler.ArrivalDate = null;
            deliverScheduler.FinishDate = null;
            deliverScheduler.Receiver = "";
            deliverScheduler.Reserve = 0;
            deliverScheduler.ScheduledDate = null;
            deliverScheduler.Sex = Belmeren.dss.Business.ItemDef.Sex.Male;
            deliverScheduler.Sign = Belmeren.dss.Business.ItemDef.SignTypes.Sign;
            this.schDeliver.Scheduler = deliverScheduler;
            this.schDeliver.Size = new System.Drawing.Size(608, 58);
            this.schDeliver.TabIndex = 6;
            // 
            // schReceipt
            // 
            this.schReceipt.BackColor = System.Drawing.Color.Transparent;
            this.schReceipt.DeliveryOrderNo = Belmeren.dss.Business.DeliveryOrderNo.Receipt;
            this.schReceipt.Dock = System.Windows.Forms.DockStyle.Fill;
            this.schReceipt.IsRegular = true;
            this.schReceipt.Location = new System.Drawing.Point(4, 316);
            this.schReceipt.Margin = new System.Windows.Forms.Padding(0);
            this.schReceipt.Name = "schReceipt";
            receiptScheduler.ArrivalDate = null;
            receiptScheduler.FinishDate = null;
            receiptScheduler.Receiver = "";
            receiptScheduler.Reserve = 0;
            receiptScheduler.ScheduledDate = null;
            receiptScheduler.Sex = Belmeren.dss.Business.ItemDef.Sex.Male;
            receiptScheduler.Sign = Belmeren.dss.Business.ItemDef.SignTypes.Sign;
            this.schReceipt.Scheduler = receiptScheduler;
            this.schReceipt.Size = new System.Drawing.Size(608, 64);
            this.schReceipt.TabIndex = 2;
            // 
            // stpInform
            // 
            this.stpInform.BackColor = System.Drawing.Color.Transparent;
            this.stpInform.Dock = System.Windows.Forms.DockStyle.Fill;
            this.stpInform.IsRegular = true;
            this.stpInform.Location = new System.Drawing.Point(4, 380);
            this.stpInform.Margin = new System.Windows.Forms.Padding(0, 0, 0, 8);
            this.stpInform.Name = "stpInform";
            this.stpInform.Size = new System.Drawing.Size(608, 142);
            this.stpInform.TabIndex = 3;
            // 
            // payment
            // 
            this.payment.BackColor = System.Drawing.Color.Transparent;
            this.payment.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("payment.BackgroundImage")));
            this.payment.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.payment.Dock = System.Windows.Forms.DockStyle.Fill;
            this.payment.Location = new System.Drawing.Point(620, 148);
            this.payment.Margin = new System.Windows.Forms.Padding(0);
            this.payment.Name = "payment";
            this.tlpMain.SetRowSpan(this.payment, 2);
            this.payment.Size = new System.Drawing.Size(608, 168);
            this.payment.TabIndex = 8;
            // 
            // pnlManey
            // 
            this.pnlManey.Controls.Add(this.btnCalender);
            this.pnlManey.Controls.Add(this.pnlRegularTitle);
            this.pnlManey.Controls.Add(this.week);
            this.pnlManey.Controls.Add(this.grpCharge);
            this.pnlManey.Controls.Add(this.grpLong);
            this.pnlManey.Controls.Add(this.grpPattern);
            this.pnlManey.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlManey.Location = new System.Drawing.Point(620, 380);
            this.pnlManey.Margin = new System.Windows.Forms.Padding(0);
            this.pnlManey.Name = "pnlManey";
            this.tlpMain.SetRowSpan(this.pnlManey, 3);
            this.pnlManey.Size = new System.Drawing.Size(608, 356);
            this.pnlManey.TabIndex = 0;
            // 
            // btnCalender
            // 
            this.btnCalender.Location = new System.Drawing.Point(423, 185);
            this.btnCalender.Name = "btnCalender";
            this.btnCalender.Size = new System.Drawing.Size(152, 34);
            this.btnCalender.TabIndex = 4;
            this.btnCalender.Text = "カレンダーで登録する(F10)";
            this.ToolTip1.SetToolTip(this.btnCalender, "曜日が選択されている間は、カレンダー機能を使えません。\r\n曜日選択をすべてオフにすると、この機能は有効になります。");
            this.btnCalender.UseVisualStyleBackColor = false;
            this.btnCalender.Click += new System.EventHandler(this.btnCalender_Click);
            // 
            // pnlRegularTitle
            // 
            this.pnlRegularTitle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.pnlRegularTitle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.pnlRegularTitle.Controls.Add(this.txtTitle);
            this.pnlRegularTitle.Controls.Add(this.btnRoute);
            this.pnlRegularTitle.Controls.Add(this.numRef);
            this.pnlRegularTitle.Controls.Add(this.Label6);
            this.pnlRegularTitle.Location = new System.Drawing.Point(30, 1);
            this.pnlRegularTitle.Name = "pnlRegularTitle";
            this.pnlRegularTitle.Size = new System.Drawing.Size(551, 50);
            this.pnlRegularTitle.TabIndex = 0;
            // 
            // txtTitle
            // 
            this.txtTitle.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtTitle.DropDown.AllowDrop = false;
            this.txtTitle.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtTitle.EllipsisString = "...";
            this.txtTitle.FieldName = null;
            this.txtTitle.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtTitle.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtTitle.HighlightText = true;
            this.txtTitle.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtTitle.Location = new System.Drawing.Point(90, 10);
            this.txtTitle.Name = "txtTitle";
            this.txtTitle.Padding = new System.Windows.Forms.Padding(4, 3, 3, 3);
            this.txtTitle.Size = new System.Drawing.Size(233, 30);
            this.txtTitle.TabIndex = 0;
            // 
            // btnRoute
            // 
            this.btnRoute.BackColor = System.Drawing.Color.WhiteSmoke;
            this.btnRoute.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnRoute.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnRoute.Location = new System.Drawing.Point(469, 14);
            this.btnRoute.Name = "btnRoute";
            this.btnRoute.Size = new System.Drawing.Size(67, 25);
            this.btnRoute.TabIndex = 3;
            this.btnRoute.Text = "再検索";
            this.btnRoute.UseVisualStyleBackColor = true;
            this.btnRoute.Click += new System.EventHandler(this.btnRoute_Click);
            // 
            // numRef
            // 
            this.numRef.BackColor = System.Drawing.Color.AliceBlue;
            this.numRef.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            numberIntegerPartDisplayField1.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numRef.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.NumberDisplayField[] {
            numberSignDisplayField1,
            numberIntegerPartDisplayField1});
            this.numRef.ErrorString = null;
            this.numRef.FieldName = null;
            this.numRef.Fields.IntegerPart.MaxDigits = 12;
            this.numRef.Fields.IntegerPart.MinDigits = 1;
            this.numRef.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.numRef.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numRef.HighlightText = true;
            this.numRef.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numRef.Location = new System.Drawing.Point(393, 16);
            this.numRef.MaxValue = new decimal(new int[] {
            1410065407,
            2,
            0,
            0});
            this.numRef.MinValue = new decimal(new int[] {
            0,
            0,
            0,
            0});
            this.numRef.Name = "numRef";
            this.numRef.PopUpCalculator.AllowPopUp = false;
            this.numRef.ReadOnly = true;
            this.numRef.Size = new System.Drawing.Size(66, 20);
            this.numRef.TabIndex = 2;
            // 
            // Label6
            // 
            this.Label6.AutoSize = true;
            this.Label6.BackColor = System.Drawing.Color.Transparent;
            this.Label6.Location = new System.Drawing.Point(336, 20);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(53, 12);
            this.Label6.TabIndex = 1;
            this.Label6.Text = "通常料金";
            // 
            // week
            // 
            this.week.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.week.BackColor = System.Drawing.Color.Transparent;
            this.week.Header = "曜日";
            this.week.Location = new System.Drawing.Point(30, 174);
            this.week.Name = "week";
            this.week.Size = new System.Drawing.Size(551, 52);
            this.week.TabIndex = 3;
            this.week.Tooltip = null;
            this.week.ValueChanged += new Belmeren.dss.Forms2.WeekControl.ValueChangedEventHandler(this.week_ValueChanged);
            // 
            // grpCharge
            // 
            this.grpCharge.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grpCharge.Controls.Add(this.numAgreed);
            this.grpCharge.Controls.Add(this.labelAgreed);
            this.grpCharge.Controls.Add(this.Label5);
            this.grpCharge.Controls.Add(this.numDiscount);
            this.grpCharge.Controls.Add(this.rdoSingly);
            this.grpCharge.Controls.Add(this.numSingly);
            this.grpCharge.Controls.Add(this.numMonthly);
            this.grpCharge.Controls.Add(this.rdoMonthly);
            this.grpCharge.Controls.Add(this.ShapeContainer1);
            this.grpCharge.Location = new System.Drawing.Point(30, 240);
            this.grpCharge.Name = "grpCharge";
            this.grpCharge.Size = new System.Drawing.Size(551, 99);
            this.grpCharge.TabIndex = 5;
            this.grpCharge.TabStop = false;
            this.grpCharge.Text = "金額";
            // 
            // numAgreed
            // 
            this.numAgreed.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            numberIntegerPartDisplayField2.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numAgreed.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.NumberDisplayField[] {
            numberSignDisplayField2,
            numberIntegerPartDisplayField2});
            this.numAgreed.ErrorString = null;
            this.numAgreed.FieldName = null;
            this.numAgreed.Fields.DecimalPart.MaxDigits = 0;
            this.numAgreed.Fields.IntegerPart.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numAgreed.Fields.IntegerPart.MaxDigits = 9;
            this.numAgreed.Fields.IntegerPart.MinDigits = 1;
            this.numAgreed.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.numAgreed.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numAgreed.HighlightText = true;
            this.numAgreed.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numAgreed.Location = new System.Drawing.Point(116, 58);
            this.numAgreed.MaxValue = new decimal(new int[] {
            999999999,
            0,
            0,
            0});
            this.numAgreed.MinValue = new decimal(new int[] {
            999999999,
            0,
            0,
            -2147483648});
            this.numAgreed.Name = "numAgreed";
            this.numAgreed.PopUpCalculator.AllowPopUp = false;
            this.numAgreed.Size = new System.Drawing.Size(76, 20);
            this.numAgreed.TabIndex = 8;
            // 
            // labelAgreed
            // 
            this.labelAgreed.AutoSize = true;
            this.labelAgreed.Location = new System.Drawing.Point(25, 62);
            this.labelAgreed.Name = "labelAgreed";
            this.labelAgreed.Size = new System.Drawing.Size(85, 12);
            this.labelAgreed.TabIndex = 7;
            this.labelAgreed.Text = "下払金額(一便)";
            this.labelAgreed.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label5
            // 
            this.Label5.AutoSize = true;
            this.Label5.Location = new System.Drawing.Point(377, 20);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(53, 12);
            this.Label5.TabIndex = 5;
            this.Label5.Text = "顧客値引";
            this.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // numDiscount
            // 
            this.numDiscount.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            numberIntegerPartDisplayField3.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numDiscount.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.NumberDisplayField[] {
            numberSignDisplayField3,
            numberIntegerPartDisplayField3});
            this.numDiscount.ErrorString = null;
            this.numDiscount.FieldName = null;
            this.numDiscount.Fields.DecimalPart.MaxDigits = 0;
            this.numDiscount.Fields.IntegerPart.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numDiscount.Fields.IntegerPart.MaxDigits = 9;
            this.numDiscount.Fields.IntegerPart.MinDigits = 1;
            this.numDiscount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.numDiscount.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numDiscount.HighlightText = true;
            this.numDiscount.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numDiscount.Location = new System.Drawing.Point(436, 16);
            this.numDiscount.MaxValue = new decimal(new int[] {
            999999999,
            0,
            0,
            0});
            this.numDiscount.MinValue = new decimal(new int[] {
            999999999,
            0,
            0,
            -2147483648});
            this.numDiscount.Name = "numDiscount";
            this.numDiscount.PopUpCalculator.AllowPopUp = false;
            this.numDiscount.Size = new System.Drawing.Size(76, 20);
            this.numDiscount.TabIndex = 6;
            // 
            // rdoSingly
            // 
            this.rdoSingly.AutoSize = true;
            this.rdoSingly.Location = new System.Drawing.Point(205, 18);
            this.rdoSingly.Name = "rdoSingly";
            this.rdoSingly.Size = new System.Drawing.Size(71, 16);
            this.rdoSingly.TabIndex = 3;
            this.rdoSingly.Text = "一便金額";
            this.rdoSingly.UseVisualStyleBackColor = true;
            this.rdoSingly.CheckedChanged += new System.EventHandler(this.rdoMonthly_CheckedChanged);
            // 
            // numSingly
            // 
            this.numSingly.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            numberIntegerPartDisplayField4.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numSingly.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.NumberDisplayField[] {
            numberSignDisplayField4,
            numberIntegerPartDisplayField4});
            this.numSingly.Enabled = false;
            this.numSingly.ErrorString = null;
            this.numSingly.FieldName = null;
            this.numSingly.Fields.DecimalPart.MaxDigits = 0;
            this.numSingly.Fields.IntegerPart.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numSingly.Fields.IntegerPart.MaxDigits = 9;
            this.numSingly.Fields.IntegerPart.MinDigits = 1;
            this.numSingly.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.numSingly.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numSingly.HighlightText = true;
            this.numSingly.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numSingly.Location = new System.Drawing.Point(282, 16);
            this.numSingly.MaxValue = new decimal(new int[] {
            999999999,
            0,
            0,
            0});
            this.numSingly.MinValue = new decimal(new int[] {
            999999999,
            0,
            0,
            -2147483648});
            this.numSingly.Name = "numSingly";
            this.numSingly.PopUpCalculator.AllowPopUp = false;
            this.numSingly.Size = new System.Drawing.Size(76, 20);
            this.numSingly.TabIndex = 4;
            // 
            // numMonthly
            // 
            this.numMonthly.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            numberIntegerPartDisplayField5.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numMonthly.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.NumberDisplayField[] {
            numberSignDisplayField5,
            numberIntegerPartDisplayField5});
            this.numMonthly.ErrorString = null;
            this.numMonthly.FieldName = null;
            this.numMonthly.Fields.DecimalPart.MaxDigits = 0;
            this.numMonthly.Fields.IntegerPart.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numMonthly.Fields.IntegerPart.MaxDigits = 9;
            this.numMonthly.Fields.IntegerPart.MinDigits = 1;
            this.numMonthly.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.numMonthly.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numMonthly.HighlightText = true;
            this.numMonthly.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numMonthly.Location = new System.Drawing.Point(116, 16);
            this.numMonthly.MaxValue = new decimal(new int[] {
            999999999,
            0,
            0,
            0});
            this.numMonthly.MinValue = new decimal(new int[] {
            999999999,
            0,
            0,
            -2147483648});
            this.numMonthly.Name = "numMonthly";
            this.numMonthly.PopUpCalculator.AllowPopUp = false;
            this.numMonthly.Size = new System.Drawing.Size(76, 20);
            this.numMonthly.TabIndex = 2;
            // 
            // rdoMonthly
            // 
            this.rdoMonthly.AutoSize = true;
            this.rdoMonthly.Checked = true;
            this.rdoMonthly.Location = new System.Drawing.Point(39, 18);
            this.rdoMonthly.Name = "rdoMonthly";
            this.rdoMonthly.Size = new System.Drawing.Size(71, 16);
            this.rdoMonthly.TabIndex = 1;
            this.rdoMonthly.TabStop = true;
            this.rdoMonthly.Text = "月極金額";
            this.rdoMonthly.UseVisualStyleBackColor = true;
            this.rdoMonthly.CheckedChanged += new System.EventHandler(this.rdoMonthly_CheckedChanged);
            // 
            // ShapeContainer1
            // 
            this.ShapeContainer1.Location = new System.Drawing.Point(3, 15);
            this.ShapeContainer1.Margin = new System.Windows.Forms.Padding(0);
            this.ShapeContainer1.Name = "ShapeContainer1";
            this.ShapeContainer1.Shapes.AddRange(new Microsoft.VisualBasic.PowerPacks.Shape[] {
            this.LineShape1});
            this.ShapeContainer1.Size = new System.Drawing.Size(545, 81);
            this.ShapeContainer1.TabIndex = 0;
            this.ShapeContainer1.TabStop = false;
            // 
            // LineShape1
            // 
            this.LineShape1.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dot;
            this.LineShape1.Name = "LineShape1";
            this.LineShape1.X1 = 15;
            this.LineShape1.X2 = 520;
            this.LineShape1.Y1 = 32;
            this.LineShape1.Y2 = 32;
            // 
            // grpLong
            // 
            this.grpLong.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grpLong.Controls.Add(this.dateTo);
            this.grpLong.Controls.Add(this.Label7);
            this.grpLong.Controls.Add(this.dateFrom);
            this.grpLong.Location = new System.Drawing.Point(30, 119);
            this.grpLong.Name = "grpLong";
            this.grpLong.Size = new System.Drawing.Size(551, 45);
            this.grpLong.TabIndex = 2;
            this.grpLong.TabStop = false;
            this.grpLong.Text = "契約期間";
            // 
            // dateTo
            // 
            this.dateTo.AlternateText.DisplayNull.Text = " ";
            this.dateTo.AlternateText.Null.Text = " ";
            this.dateTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            dateYearDisplayField1.ShowLeadingZero = true;
            dateLiteralDisplayField1.Text = "/";
            dateMonthDisplayField1.ShowLeadingZero = true;
            dateLiteralDisplayField2.Text = "/";
            dateDayDisplayField1.ShowLeadingZero = true;
            dateLiteralDisplayField3.Text = " (";
            dateWeekdayDisplayField1.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Short;
            dateLiteralDisplayField4.Text = ") ";
            this.dateTo.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.DateDisplayField[] {
            dateYearDisplayField1,
            dateLiteralDisplayField1,
            dateMonthDisplayField1,
            dateLiteralDisplayField2,
            dateDayDisplayField1,
            dateLiteralDisplayField3,
            dateWeekdayDisplayField1,
            dateLiteralDisplayField4});
            this.dateTo.DisplayFormat = "yyyy/MM/dd (ddd) ";
            this.dateTo.FieldName = null;
            this.dateTo.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.dateTo.FocusBackColor = System.Drawing.Color.Empty;
            this.dateTo.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.dateTo.HighlightText = GrapeCity.Win.Editors.HighlightText.Field;
            this.dateTo.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.dateTo.Location = new System.Drawing.Point(263, 16);
            this.dateTo.Name = "dateTo";
            this.dateTo.ReadOnlyBackColor = System.Drawing.Color.Empty;
            this.dateTo.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.Always;
            this.dateTo.Size = new System.Drawing.Size(149, 20);
            this.dateTo.TabIndex = 2;
            this.dateTo.Value = new System.DateTime(2009, 7, 2, 16, 21, 8, 0);
            // 
            // Label7
            // 
            this.Label7.AutoSize = true;
            this.Label7.Location = new System.Drawing.Point(228, 20);
            this.Label7.Name = "Label7";
            this.Label7.Size = new System.Drawing.Size(17, 12);
            this.Label7.TabIndex = 1;
            this.Label7.Text = "～";
            // 
            // dateFrom
            // 
            this.dateFrom.AlternateText.DisplayNull.Text = " ";
            this.dateFrom.AlternateText.Null.Text = " ";
            this.dateFrom.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            dateYearDisplayField2.ShowLeadingZero = true;
            dateLiteralDisplayField5.Text = "/";
            dateMonthDisplayField2.ShowLeadingZero = true;
            dateLiteralDisplayField6.Text = "/";
            dateDayDisplayField2.ShowLeadingZero = true;
            dateLiteralDisplayField7.Text = " (";
            dateWeekdayDisplayField2.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Short;
            dateLiteralDisplayField8.Text = ") ";
            this.dateFrom.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.DateDisplayField[] {
            dateYearDisplayField2,
            dateLiteralDisplayField5,
            dateMonthDisplayField2,
            dateLiteralDisplayField6,
            dateDayDisplayField2,
            dateLiteralDisplayField7,
            dateWeekdayDisplayField2,
            dateLiteralDisplayField8});
            this.dateFrom.DisplayFormat = "yyyy/MM/dd (ddd) ";
            this.dateFrom.FieldName = null;
            this.dateFrom.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.dateFrom.FocusBackColor = System.Drawing.Color.Empty;
            this.dateFrom.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.dateFrom.HighlightText = GrapeCity.Win.Editors.HighlightText.Field;
            this.dateFrom.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.dateFrom.Location = new System.Drawing.Point(59, 16);
            this.dateFrom.Margin = new System.Windows.Forms.Padding(0);
            this.dateFrom.Name = "dateFrom";
            this.dateFrom.ReadOnlyBackColor = System.Drawing.Color.Empty;
            this.dateFrom.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.Always;
            this.dateFrom.Size = new System.Drawing.Size(153, 20);
            this.dateFrom.TabIndex = 0;
            this.dateFrom.Value = new System.DateTime(2009, 7, 2, 16, 20, 23, 0);
            // 
            // grpPattern
            // 
            this.grpPattern.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grpPattern.Controls.Add(this.numDistance);
            this.grpPattern.Controls.Add(this.label8);
            this.grpPattern.Controls.Add(this.cboPattern);
            this.grpPattern.Location = new System.Drawing.Point(30, 64);
            this.grpPattern.Name = "grpPattern";
            this.grpPattern.Size = new System.Drawing.Size(551, 45);
            this.grpPattern.TabIndex = 1;
            this.grpPattern.TabStop = false;
            this.grpPattern.Text = "配送種別";
            // 
            // numDistance
            // 
            this.numDistance.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            numberIntegerPartDisplayField6.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numDistance.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.NumberDisplayField[] {
            numberSignDisplayField6,
            numberIntegerPartDisplayField6});
            this.numDistance.ErrorString = null;
            this.numDistance.FieldName = null;
            this.numDistance.Fields.DecimalPart.MaxDigits = 0;
            this.numDistance.Fields.IntegerPart.GroupSizes = new int[] {
        3,
        3,
        0};
            this.numDistance.Fields.IntegerPart.MaxDigits = 9;
            this.numDistance.Fields.IntegerPart.MinDigits = 1;
            this.numDistance.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.numDistance.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.numDistance.HighlightText = true;
            this.numDistance.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.numDistance.Location = new System.Drawing.Point(394, 15);
            this.numDistance.MaxValue = new decimal(new int[] {
            999999999,
            0,
            0,
            0});
            this.numDistance.MinValue = new decimal(new int[] {
            0,
            0,
            0,
            0});
            this.numDistance.Name = "numDistance";
            this.numDistance.PopUpCalculator.AllowPopUp = false;
            this.numDistance.Size = new System.Drawing.Size(65, 20);
            this.numDistance.TabIndex = 8;
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(357, 20);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(29, 12);
            this.label8.TabIndex = 7;
            this.label8.Text = "距離";
            this.label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // cboPattern
            // 
            this.cboPattern.DropDownHeight = 600;
            this.cboPattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboPattern.DropDownWidth = 280;
            this.cboPattern.FieldName = null;
            this.cboPattern.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.cboPattern.FormattingEnabled = true;
            this.cboPattern.IntegralHeight = false;
            this.cboPattern.ItemHeight = 12;
            this.cboPattern.ItemID = null;
            this.cboPattern.Location = new System.Drawing.Point(59, 16);
            this.cboPattern.MaxDropDownItems = 25;
            this.cboPattern.Name = "cboPattern";
            this.cboPattern.Size = new System.Drawing.Size(233, 20);
            this.cboPattern.TabIndex = 0;
            this.cboPattern.SelectedIndexChanged += new System.EventHandler(this.cboPattern_SelectedIndexChanged);
            // 
            // tlpBottom
            // 
            this.tlpBottom.ColumnCount = 2;
            this.tlpBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpBottom.Controls.Add(this.tlpNote, 1, 0);
            this.tlpBottom.Controls.Add(this.pnlUpdate, 0, 0);
            this.tlpBottom.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpBottom.Location = new System.Drawing.Point(0, 810);
            this.tlpBottom.Margin = new System.Windows.Forms.Padding(0);
            this.tlpBottom.Name = "tlpBottom";
            this.tlpBottom.RowCount = 1;
            this.tlpBottom.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpBottom.Size = new System.Drawing.Size(1234, 66);
            this.tlpBottom.TabIndex = 2;
            // 
            // tlpNote
            // 
            this.tlpNote.ColumnCount = 8;
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 129F));
            this.tlpNote.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpNote.Controls.Add(lblNoteDenpyo, 1, 0);
            this.tlpNote.Controls.Add(this.txtNoteOrder, 1, 1);
            this.tlpNote.Controls.Add(this.txtNoteAccount, 5, 1);
            this.tlpNote.Controls.Add(lblNoteSeikyu, 5, 0);
            this.tlpNote.Controls.Add(this.chkTuuchi, 2, 0);
            this.tlpNote.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpNote.Location = new System.Drawing.Point(617, 0);
            this.tlpNote.Margin = new System.Windows.Forms.Padding(0);
            this.tlpNote.Name = "tlpNote";
            this.tlpNote.RowCount = 3;
            this.tlpNote.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tlpNote.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40F));
            this.tlpNote.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4F));
            this.tlpNote.Size = new System.Drawing.Size(617, 66);
            this.tlpNote.TabIndex = 1;
            // 
            // txtNoteOrder
            // 
            this.tlpNote.SetColumnSpan(this.txtNoteOrder, 3);
            this.txtNoteOrder.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtNoteOrder.DropDown.AllowDrop = false;
            this.txtNoteOrder.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtNoteOrder.EllipsisString = "...";
            this.txtNoteOrder.FieldName = null;
            this.txtNoteOrder.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtNoteOrder.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtNoteOrder.HighlightText = true;
            this.txtNoteOrder.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtNoteOrder.Location = new System.Drawing.Point(8, 20);
            this.txtNoteOrder.Margin = new System.Windows.Forms.Padding(0);
            this.txtNoteOrder.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.TextElement;
            this.txtNoteOrder.Multiline = true;
            this.txtNoteOrder.Name = "txtNoteOrder";
            this.txtNoteOrder.ScrollBarMode = GrapeCity.Win.Editors.ScrollBarMode.Automatic;
            this.txtNoteOrder.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtNoteOrder.Size = new System.Drawing.Size(388, 40);
            this.txtNoteOrder.TabIndex = 2;
            this.txtNoteOrder.WrapMode = GrapeCity.Win.Editors.WrapMode.NoWrap;
            // 
            // txtNoteAccount
            // 
            this.tlpNote.SetColumnSpan(this.txtNoteAccount, 2);
            this.txtNoteAccount.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtNoteAccount.DropDown.AllowDrop = false;
            this.txtNoteAccount.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtNoteAccount.EllipsisString = "...";
            this.txtNoteAccount.FieldName = null;
            this.txtNoteAccount.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtNoteAccount.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtNoteAccount.HighlightText = true;
            this.txtNoteAccount.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtNoteAccount.Location = new System.Drawing.Point(400, 20);
            this.txtNoteAccount.Margin = new System.Windows.Forms.Padding(0);
            this.txtNoteAccount.MaxLength = 38;
            this.txtNoteAccount.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.TextElement;
            this.txtNoteAccount.Multiline = true;
            this.txtNoteAccount.Name = "txtNoteAccount";
            this.txtNoteAccount.ScrollBarMode = GrapeCity.Win.Editors.ScrollBarMode.Automatic;
            this.txtNoteAccount.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtNoteAccount.Size = new System.Drawing.Size(209, 40);
            this.txtNoteAccount.TabIndex = 4;
            // 
            // chkTuuchi
            // 
            this.chkTuuchi.AutoSize = true;
            this.chkTuuchi.Checked = true;
            this.chkTuuchi.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkTuuchi.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chkTuuchi.Location = new System.Drawing.Point(68, 0);
            this.chkTuuchi.Margin = new System.Windows.Forms.Padding(0);
            this.chkTuuchi.Name = "chkTuuchi";
            this.chkTuuchi.Size = new System.Drawing.Size(208, 20);
            this.chkTuuchi.TabIndex = 1;
            this.chkTuuchi.Text = "通知";
            this.chkTuuchi.UseVisualStyleBackColor = true;
            // 
            // pnlUpdate
            // 
            this.pnlUpdate.Controls.Add(this.Label4);
            this.pnlUpdate.Controls.Add(this.Label3);
            this.pnlUpdate.Controls.Add(this.Label2);
            this.pnlUpdate.Controls.Add(this.Label1);
            this.pnlUpdate.Controls.Add(this.txtUpdater);
            this.pnlUpdate.Controls.Add(this.txtRegister);
            this.pnlUpdate.Controls.Add(this.dateUpdate);
            this.pnlUpdate.Controls.Add(this.dateRegist);
            this.pnlUpdate.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlUpdate.Location = new System.Drawing.Point(0, 0);
            this.pnlUpdate.Margin = new System.Windows.Forms.Padding(0);
            this.pnlUpdate.Name = "pnlUpdate";
            this.pnlUpdate.Size = new System.Drawing.Size(617, 66);
            this.pnlUpdate.TabIndex = 0;
            // 
            // Label4
            // 
            this.Label4.AutoSize = true;
            this.Label4.Location = new System.Drawing.Point(278, 40);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(41, 12);
            this.Label4.TabIndex = 6;
            this.Label4.Text = "更新者";
            this.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Label3
            // 
            this.Label3.AutoSize = true;
            this.Label3.Location = new System.Drawing.Point(278, 14);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(41, 12);
            this.Label3.TabIndex = 2;
            this.Label3.Text = "登録者";
            this.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.Location = new System.Drawing.Point(12, 42);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(53, 12);
            this.Label2.TabIndex = 4;
            this.Label2.Text = "更新日時";
            this.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(12, 14);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(53, 12);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "登録日時";
            this.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtUpdater
            // 
            this.txtUpdater.BackColor = System.Drawing.Color.WhiteSmoke;
            this.txtUpdater.DisabledBackColor = System.Drawing.Color.WhiteSmoke;
            this.txtUpdater.DropDown.AllowDrop = false;
            this.txtUpdater.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtUpdater.EllipsisString = "...";
            this.txtUpdater.FieldName = null;
            this.txtUpdater.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtUpdater.FocusBackColor = System.Drawing.Color.WhiteSmoke;
            this.txtUpdater.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtUpdater.HighlightText = true;
            this.txtUpdater.Location = new System.Drawing.Point(325, 37);
            this.txtUpdater.Name = "txtUpdater";
            this.txtUpdater.ReadOnly = true;
            this.txtUpdater.ReadOnlyBackColor = System.Drawing.Color.WhiteSmoke;
            this.txtUpdater.Size = new System.Drawing.Size(120, 20);
            this.txtUpdater.TabIndex = 7;
            this.txtUpdater.TabStop = false;
            // 
            // txtRegister
            // 
            this.txtRegister.BackColor = System.Drawing.Color.WhiteSmoke;
            this.txtRegister.DisabledBackColor = System.Drawing.Color.WhiteSmoke;
            this.txtRegister.DropDown.AllowDrop = false;
            this.txtRegister.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtRegister.EllipsisString = "...";
            this.txtRegister.FieldName = null;
            this.txtRegister.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.txtRegister.FocusBackColor = System.Drawing.Color.WhiteSmoke;
            this.txtRegister.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.txtRegister.HighlightText = true;
            this.txtRegister.Location = new System.Drawing.Point(325, 9);
            this.txtRegister.Name = "txtRegister";
            this.txtRegister.ReadOnly = true;
            this.txtRegister.ReadOnlyBackColor = System.Drawing.Color.WhiteSmoke;
            this.txtRegister.Size = new System.Drawing.Size(120, 20);
            this.txtRegister.TabIndex = 3;
            this.txtRegister.TabStop = false;
            // 
            // dateUpdate
            // 
            this.dateUpdate.AlternateText.DisplayNull.Text = " ";
            this.dateUpdate.AlternateText.Null.Text = " ";
            this.dateUpdate.BackColor = System.Drawing.Color.AliceBlue;
            this.dateUpdate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.dateUpdate.DisabledBackColor = System.Drawing.Color.WhiteSmoke;
            dateYearDisplayField3.ShowLeadingZero = true;
            dateLiteralDisplayField9.Text = "/";
            dateMonthDisplayField3.ShowLeadingZero = true;
            dateLiteralDisplayField10.Text = "/";
            dateDayDisplayField3.ShowLeadingZero = true;
            dateLiteralDisplayField11.Text = " (";
            dateWeekdayDisplayField3.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Short;
            dateLiteralDisplayField12.Text = ") ";
            dateLiteralDisplayField13.Text = ":";
            dateMinuteDisplayField1.ShowLeadingZero = true;
            dateLiteralDisplayField14.Text = ":";
            dateSecondDisplayField1.ShowLeadingZero = true;
            this.dateUpdate.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.DateDisplayField[] {
            dateYearDisplayField3,
            dateLiteralDisplayField9,
            dateMonthDisplayField3,
            dateLiteralDisplayField10,
            dateDayDisplayField3,
            dateLiteralDisplayField11,
            dateWeekdayDisplayField3,
            dateLiteralDisplayField12,
            dateHourDisplayField1,
            dateLiteralDisplayField13,
            dateMinuteDisplayField1,
            dateLiteralDisplayField14,
            dateSecondDisplayField1});
            this.dateUpdate.DisplayFormat = "yyyy/MM/dd (ddd) H:mm:ss";
            this.dateUpdate.DropDown.AllowDrop = false;
            this.dateUpdate.FieldName = null;
            this.dateUpdate.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.dateUpdate.FocusBackColor = System.Drawing.Color.WhiteSmoke;
            this.dateUpdate.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.dateUpdate.HighlightText = GrapeCity.Win.Editors.HighlightText.All;
            this.dateUpdate.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.dateUpdate.Location = new System.Drawing.Point(85, 37);
            this.dateUpdate.Name = "dateUpdate";
            this.dateUpdate.ReadOnly = true;
            this.dateUpdate.ReadOnlyBackColor = System.Drawing.Color.WhiteSmoke;
            this.dateUpdate.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.Always;
            this.dateUpdate.Size = new System.Drawing.Size(165, 20);
            this.dateUpdate.TabIndex = 5;
            this.dateUpdate.TabStop = false;
            this.dateUpdate.Value = new System.DateTime(2009, 7, 1, 18, 54, 26, 0);
            // 
            // dateRegist
            // 
            this.dateRegist.AlternateText.DisplayNull.Text = " ";
            this.dateRegist.AlternateText.Null.Text = " ";
            this.dateRegist.BackColor = System.Drawing.Color.AliceBlue;
            this.dateRegist.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.dateRegist.DisabledBackColor = System.Drawing.Color.WhiteSmoke;
            dateYearDisplayField4.ShowLeadingZero = true;
            dateLiteralDisplayField15.Text = "/";
            dateMonthDisplayField4.ShowLeadingZero = true;
            dateLiteralDisplayField16.Text = "/";
            dateDayDisplayField4.ShowLeadingZero = true;
            dateLiteralDisplayField17.Text = " (";
            dateWeekdayDisplayField4.Pattern = GrapeCity.Win.Editors.WeekdayPattern.Short;
            dateLiteralDisplayField18.Text = ") ";
            dateLiteralDisplayField19.Text = ":";
            dateMinuteDisplayField2.ShowLeadingZero = true;
            dateLiteralDisplayField20.Text = ":";
            dateSecondDisplayField2.ShowLeadingZero = true;
            this.dateRegist.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.DateDisplayField[] {
            dateYearDisplayField4,
            dateLiteralDisplayField15,
            dateMonthDisplayField4,
            dateLiteralDisplayField16,
            dateDayDisplayField4,
            dateLiteralDisplayField17,
            dateWeekdayDisplayField4,
            dateLiteralDisplayField18,
            dateHourDisplayField2,
            dateLiteralDisplayField19,
            dateMinuteDisplayField2,
            dateLiteralDisplayField20,
            dateSecondDisplayField2});
            this.dateRegist.DisplayFormat = "yyyy/MM/dd (ddd) H:mm:ss";
            this.dateRegist.DropDown.AllowDrop = false;
            this.dateRegist.FieldName = null;
            this.dateRegist.FieldType = Belmeren.Tools.Controls2.Common.FieldTypes.None;
            this.dateRegist.FocusBackColor = System.Drawing.Color.WhiteSmoke;
            this.dateRegist.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.dateRegist.HighlightText = GrapeCity.Win.Editors.HighlightText.All;
            this.dateRegist.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.dateRegist.Location = new System.Drawing.Point(85, 9);
            this.dateRegist.Name = "dateRegist";
            this.dateRegist.ReadOnly = true;
            this.dateRegist.ReadOnlyBackColor = System.Drawing.Color.WhiteSmoke;
            this.dateRegist.ShowLiterals = GrapeCity.Win.Editors.ShowLiterals.Always;
            this.dateRegist.Size = new System.Drawing.Size(165, 20);
            this.dateRegist.TabIndex = 1;
            this.dateRegist.TabStop = false;
            this.dateRegist.Value = new System.DateTime(2009, 7, 1, 18, 54, 18, 0);
            // 
            // tlpCommands
            // 
            this.tlpCommands.BackColor = System.Drawing.Color.Transparent;
            this.tlpCommands.ColumnCount = 17;
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90F));
            this.tlpCommands.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpCommands.Controls.Add(this.btnClose, 15, 0);
            this.tlpCommands.Controls.Add(this.btnRegist, 13, 0);
            this.tlpCommands.Controls.Add(this.btnClear, 11, 0);
            this.tlpCommands.Controls.Add(this.btnDelete, 1, 0);
            this.tlpCommands.Controls.Add(this.btnMap, 2, 0);
            this.tlpCommands.Controls.Add(this.btn03, 3, 0);
            this.tlpCommands.Controls.Add(this.btn04, 4, 0);
            this.tlpCommands.Controls.Add(this.btn05, 6, 0);
            this.tlpCommands.Controls.Add(this.btn06, 7, 0);
            this.tlpCommands.Controls.Add(this.btn07, 8, 0);
            this.tlpCommands.Controls.Add(this.btn08, 9, 0);
            this.tlpCommands.Controls.Add(this.btn10, 12, 0);
            this.tlpCommands.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpCommands.Location = new System.Drawing.Point(0, 882);
            this.tlpCommands.Margin = new System.Windows.Forms.Padding(0);
            this.tlpCommands.Name = "tlpCommands";
            this.tlpCommands.RowCount = 1;
            this.tlpCommands.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpCommands.Size = new System.Drawing.Size(1234, 30);
            this.tlpCommands.TabIndex = 2;
            // 
            // btnClose
            // 
            this.btnClose.BackColor = System.Drawing.Color.MistyRose;
            this.btnClose.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnClose.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnClose.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnClose.ForeColor = System.Drawing.Color.DarkRed;
            this.btnClose.Location = new System.Drawing.Point(1136, 0);
            this.btnClose.Margin = new System.Windows.Forms.Padding(0);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(90, 30);
            this.btnClose.TabIndex = 11;
            this.btnClose.Text = "閉じる(F12)";
            this.btnClose.UseVisualStyleBackColor = false;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // btnRegist
            // 
            this.btnRegist.BackColor = System.Drawing.Color.LightCyan;
            this.btnRegist.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnRegist.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnRegist.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnRegist.ForeColor = System.Drawing.Color.Navy;
            this.btnRegist.Location = new System.Drawing.Point(1038, 0);
            this.btnRegist.Margin = new System.Windows.Forms.Padding(0);
            this.btnRegist.Name = "btnRegist";
            this.btnRegist.Size = new System.Drawing.Size(90, 30);
            this.btnRegist.TabIndex = 10;
            this.btnRegist.Text = "登 録(F11)";
            this.btnRegist.UseVisualStyleBackColor = false;
            this.btnRegist.Click += new System.EventHandler(this.btnRegist_Click);
            // 
            // btnClear
            // 
            this.btnClear.BackColor = System.Drawing.Color.WhiteSmoke;
            this.btnClear.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnClear.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnClear.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnClear.Location = new System.Drawing.Point(858, 0);
            this.btnClear.Margin = new System.Windows.Forms.Padding(0);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(90, 30);
            this.btnClear.TabIndex = 8;
            this.btnClear.Text = "クリアー(F9)";
            this.btnClear.UseVisualStyleBackColor = false;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // btnDelete
            // 
            this.btnDelete.BackColor = System.Drawing.Color.WhiteSmoke;
            this.btnDelete.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnDelete.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnDelete.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnDelete.Location = new System.Drawing.Point(8, 0);
            this.btnDelete.Margin = new System.Windows.Forms.Padding(0);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Size = new System.Drawing.Size(90, 30);
            this.btnDelete.TabIndex = 0;
            this.btnDelete.Text = "削 除(F1)";
            this.btnDelete.UseVisualStyleBackColor = false;
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // btnMap
            // 
            this.btnMap.BackColor = System.Drawing.Color.WhiteSmoke;
            this.btnMap.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btnMap.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnMap.Font = new System.Drawing.Font("ＭＳ Ｐゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.btnMap.Location = new System.Drawing.Point(98, 0);
            this.btnMap.Margin = new System.Windows.Forms.Padding(0);
            this.btnMap.Name = "btnMap";
            this.btnMap.Size = new System.Drawing.Size(90, 30);
            this.btnMap.TabIndex = 1;
            this.btnMap.Text = "請求先(F2)";
            this.btnMap.UseVisualStyleBackColor = false;
            this.btnMap.Click += new System.EventHandler(this.btnMap_Click);
            // 
            // btn03
            // 
            this.btn03.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btn03.Enabled = false;
            this.btn03.Location = new System.Drawing.Point(188, 0);
            this.btn03.Margin = new System.Windows.Forms.Padding(0);
            this.btn03.Name = "btn03";
            this.btn03.Size = new System.Drawing.Size(90, 30);
            this.btn03.TabIndex = 2;
            this.btn03.UseVisualStyleBackColor = true;
            // 
            // btn04
            // 
            this.btn04.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btn04.Enabled = false;
            this.btn04.Location = new System.Drawing.Point(278, 0);
            this.btn04.Margin = new System.Windows.Forms.Padding(0);
            this.btn04.Name = "btn04";
            this.btn04.Size = new System.Drawing.Size(90, 30);
            this.btn04.TabIndex = 3;
            this.btn04.UseVisualStyleBackColor = true;
            // 
            // btn05
            // 
            this.btn05.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btn05.Enabled = false;
            this.btn05.Location = new System.Drawing.Point(433, 0);
            this.btn05.Margin = new System.Windows.Forms.Padding(0);
            this.btn05.Name = "btn05";
            this.btn05.Size = new System.Drawing.Size(90, 30);
            this.btn05.TabIndex = 4;
            this.btn05.UseVisualStyleBackColor = true;
            // 
            // btn06
            // 
            this.btn06.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btn06.Enabled = false;
            this.btn06.Location = new System.Drawing.Point(523, 0);
            this.btn06.Margin = new System.Windows.Forms.Padding(0);
            this.btn06.Name = "btn06";
            this.btn06.Size = new System.Drawing.Size(90, 30);
            this.btn06.TabIndex = 5;
            this.btn06.UseVisualStyleBackColor = true;
            // 
            // btn07
            // 
            this.btn07.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btn07.Enabled = false;
            this.btn07.Location = new System.Drawing.Point(613, 0);
            this.btn07.Margin = new System.Windows.Forms.Padding(0);
            this.btn07.Name = "btn07";
            this.btn07.Size = new System.Drawing.Size(90, 30);
            this.btn07.TabIndex = 6;
            this.btn07.UseVisualStyleBackColor = true;
            // 
            // btn08
            // 
            this.btn08.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btn08.Enabled = false;
            this.btn08.Location = new System.Drawing.Point(703, 0);
            this.btn08.Margin = new System.Windows.Forms.Padding(0);
            this.btn08.Name = "btn08";
            this.btn08.Size = new System.Drawing.Size(90, 30);
            this.btn08.TabIndex = 7;
            this.btn08.UseVisualStyleBackColor = true;
            // 
            // btn10
            // 
            this.btn10.BackColor = System.Drawing.Color.WhiteSmoke;
            this.btn10.DisabledBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.btn10.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btn10.Enabled = false;
            this.btn10.Location = new System.Drawing.Point(948, 0);
            this.btn10.Margin = new System.Windows.Forms.Padding(0);
            this.btn10.Name = "btn10";
            this.btn10.Size = new System.Drawing.Size(90, 30);
            this.btn10.TabIndex = 9;
            this.btn10.UseVisualStyleBackColor = true;
            // 
            // dwnRegDate
            // 
            this.dwnRegDate.Name = "dwnRegDate";
            // 
            // ToolTip1
            // 
            this.ToolTip1.AutoPopDelay = 12000;
            this.ToolTip1.InitialDelay = 0;
            this.ToolTip1.IsBalloon = true;
            this.ToolTip1.ReshowDelay = 100;
            this.ToolTip1.ShowAlways = true;
            // 
            // tlpMain
            // 
            this.tlpMain.ColumnCount = 5;
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 6F));
            this.tlpMain.Controls.Add(this.cstClient, 1, 0);
            this.tlpMain.Controls.Add(this.cstReceipt, 1, 2);
            this.tlpMain.Controls.Add(this.cstDeliver, 1, 5);
            this.tlpMain.Controls.Add(this.cstAccount, 3, 0);
            this.tlpMain.Controls.Add(this.schDeliver, 1, 6);
            this.tlpMain.Controls.Add(this.schReceipt, 1, 3);
            this.tlpMain.Controls.Add(this.stpInform, 1, 4);
            this.tlpMain.Controls.Add(this.payment, 3, 1);
            this.tlpMain.Controls.Add(this.pnlManey, 3, 4);
            this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tlpMain.Location = new System.Drawing.Point(0, 68);
            this.tlpMain.Margin = new System.Windows.Forms.Padding(0);
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.RowCount = 7;
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 148F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 148F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 150F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 148F));
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58F));
            this.tlpMain.Size = new System.Drawing.Size(1234, 736);
            this.tlpMain.TabIndex = 1;
            // 
            // pnlTitle
            // 
            this.pnlTitle.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("pnlTitle.BackgroundImage")));
            this.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTitle.Location = new System.Drawing.Point(0, 0);
            this.pnlTitle.Margin = new System.Windows.Forms.Padding(0);
            this.pnlTitle.Name = "pnlTitle";
            this.pnlTitle.Size = new System.Drawing.Size(1234, 62);
            this.pnlTitle.TabIndex = 0;
            // 
            // tblBase
            // 
            this.tblBase.ColumnCount = 1;
            this.tblBase.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tblBase.Controls.Add(this.tlpCommands, 0, 6);
            this.tblBase.Controls.Add(this.tlpBottom, 0, 4);
            this.tblBase.Controls.Add(this.tlpMain, 0, 2);
            this.tblBase.Controls.Add(this.pnlTitle, 0, 0);
            this.tblBase.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tblBase.Location = new System.Drawing.Point(0, 0);
            this.tblBase.Margin = new System.Windows.Forms.Padding(0);
            this.tblBase.Name = "tblBase";
            this.tblBase.RowCount = 8;
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 62F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6F));
            this.tblBase.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tblBase.Size = new System.Drawing.Size(1234, 918);
            this.tblBase.TabIndex = 6;
            // 
            // RegularForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.BackColor = System.Drawing.Color.WhiteSmoke;
            this.ClientSize = new System.Drawing.Size(1234, 918);
            this.Controls.Add(this.tblBase);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable;
            this.MaximizeBox = true;
            this.MinimizeBox = true;
            this.Name = "RegularForm";
            this.Text = "定期便登録";
            this.pnlManey.ResumeLayout(false);
            this.pnlRegularTitle.ResumeLayout(false);
            this.pnlRegularTitle.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtTitle)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numRef)).EndInit();
            this.grpCharge.ResumeLayout(false);
            this.grpCharge.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numAgreed)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numDiscount)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numSingly)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numMonthly)).EndInit();
            this.grpLong.ResumeLayout(false);
            this.grpLong.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dateTo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateFrom)).EndInit();
            this.grpPattern.ResumeLayout(false);
            this.grpPattern.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numDistance)).EndInit();
            this.tlpBottom.ResumeLayout(false);
            this.tlpNote.ResumeLayout(false);
            this.tlpNote.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtNoteOrder)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNoteAccount)).EndInit();
            this.pnlUpdate.ResumeLayout(false);
            this.pnlUpdate.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtUpdater)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtRegister)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateUpdate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dateRegist)).EndInit();
            this.tlpCommands.ResumeLayout(false);
            this.tlpMain.ResumeLayout(false);
            this.tblBase.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        /// <summary>
        /// The container passed to the editor controls, tooltip and shortcut, so Dispose releases
        /// them together.
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Client party. The designer links its AccountControl to cstAccount and its NextControl to
        /// cstReceipt.
        /// </summary>
        private Belmeren.dss.Business.CustomerControl cstClient;
        /// <summary>
        /// Billing party. Its CustomerChanged event reloads the payment options, and its id is the
        /// baseline for the billing change warning.
        /// </summary>
        private Belmeren.dss.Business.CustomerControl cstAccount;
        /// <summary>
        /// Pickup party. It is linked to cstClient and cstAccount, and its FullAddress is the route
        /// start.
        /// </summary>
        private Belmeren.dss.Business.CustomerControl cstReceipt;
        /// <summary>
        /// Drop-off party. Its FullAddress is the route goal, and its ScheduleTime feeds schDeliver
        /// on load.
        /// </summary>
        private Belmeren.dss.Business.CustomerControl cstDeliver;
        private Belmeren.dss.Business.ScheduleControl schDeliver;
        private Belmeren.dss.Business.ScheduleControl schReceipt;
        /// <summary>
        /// Stop list. Its Table is loaded per contract and copied into StopAtTable by SetRegular.
        /// </summary>
        private Belmeren.dss.Business.StopAtInformControl stpInform;
        /// <summary>
        /// Payment control. It is refreshed from the billing party and the pattern, and its
        /// PaymentWay is saved.
        /// </summary>
        private Belmeren.dss.Business.PaymentControl payment;
        private System.Windows.Forms.TableLayoutPanel tlpMain;
        private System.Windows.Forms.Panel pnlManey;
        private System.Windows.Forms.Panel pnlRegularTitle;
        private Belmeren.Tools.Controls2.ExGcTextBox txtTitle;
        private Belmeren.Tools.Controls2.ExButton btnRoute;
        private Belmeren.Tools.Controls2.ExGcNumber numRef;
        private System.Windows.Forms.Label Label6;
        /// <summary>
        /// Weekday selector. Its bit code is saved as Week, and any selection disables the calendar
        /// button.
        /// </summary>
        private Belmeren.dss.Forms2.WeekControl week;
        private System.Windows.Forms.GroupBox grpCharge;
        internal System.Windows.Forms.Label Label5;
        private Belmeren.Tools.Controls2.ExGcNumber numDiscount;
        private System.Windows.Forms.RadioButton rdoSingly;
        /// <summary>
        /// Per-trip price, enabled only while rdoSingly is checked.
        /// </summary>
        private Belmeren.Tools.Controls2.ExGcNumber numSingly;
        /// <summary>
        /// Monthly price. Its Enabled state decides the slip type in SetRegular.
        /// </summary>
        private Belmeren.Tools.Controls2.ExGcNumber numMonthly;
        private System.Windows.Forms.RadioButton rdoMonthly;
        private Microsoft.VisualBasic.PowerPacks.LineShape LineShape1;
        private System.Windows.Forms.GroupBox grpLong;
        private Belmeren.Tools.Controls2.ExGcDate dateTo;
        internal System.Windows.Forms.Label Label7;
        private Belmeren.Tools.Controls2.ExGcDate dateFrom;
        private System.Windows.Forms.GroupBox grpPattern;
        /// <summary>
        /// Drop-down list of PatternInfo items, so only listed patterns can be chosen.
        /// </summary>
        private Belmeren.dss.Business.BizComboBox cboPattern;
        private System.Windows.Forms.TableLayoutPanel tlpBottom;
        private System.Windows.Forms.TableLayoutPanel tlpNote;
        private Belmeren.Tools.Controls2.ExGcTextBox txtNoteOrder;
        private Belmeren.Tools.Controls2.ExGcTextBox txtNoteAccount;
        /// <summary>
        /// Saved as DriverNoticeFlag. It is checked by default and again by Clear.
        /// </summary>
        private System.Windows.Forms.CheckBox chkTuuchi;
        private System.Windows.Forms.Panel pnlUpdate;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.Label Label1;
        private Belmeren.Tools.Controls2.ExGcTextBox txtUpdater;
        private Belmeren.Tools.Controls2.ExGcTextBox txtRegister;
        private Belmeren.Tools.Controls2.ExGcDate dateUpdate;
        private Belmeren.Tools.Controls2.ExGcDate dateRegist;
        private System.Windows.Forms.TableLayoutPanel tlpCommands;
        private Belmeren.Tools.Controls2.ExButton btnClose;
        private Belmeren.Tools.Controls2.ExButton btnRegist;
        private Belmeren.Tools.Controls2.ExButton btnClear;
        private Belmeren.Tools.Controls2.ExButton btnDelete;
        private Belmeren.Tools.Controls2.ExButton btnMap;
        private Belmeren.dss.Business.FunctionButton btn03;
        private Belmeren.dss.Business.FunctionButton btn04;
        private Belmeren.dss.Business.FunctionButton btn05;
        private Belmeren.dss.Business.FunctionButton btn06;
        private Belmeren.dss.Business.FunctionButton btn07;
        private Belmeren.dss.Business.FunctionButton btn08;
        private Belmeren.Tools.Controls2.ExButton btn10;
        private GrapeCity.Win.Editors.DropDownButton dwnRegDate;
        private System.Windows.Forms.ToolTip ToolTip1;
        private System.Windows.Forms.Panel pnlTitle;
        private System.Windows.Forms.TableLayoutPanel tblBase;
        internal GrapeCity.Win.Editors.GcShortcut GcShortcut1;
        /// <summary>
        /// Enabled state follows the weekday rule. Visibility and the F10 shortcut follow
        /// SystemInfo.IsShowCalenderButton.
        /// </summary>
        private System.Windows.Forms.Button btnCalender;
        private Microsoft.VisualBasic.PowerPacks.ShapeContainer ShapeContainer1;
        internal System.Windows.Forms.Label label8;
        /// <summary>
        /// Whole kilometres or units with no decimals and a minimum of 0, saved through an int
        /// cast.
        /// </summary>
        private Belmeren.Tools.Controls2.ExGcNumber numDistance;
        /// <summary>
        /// Rider price. It is passed to the calendar window and saved as RiderPrice.
        /// </summary>
        private Belmeren.Tools.Controls2.ExGcNumber numAgreed;
        internal System.Windows.Forms.Label labelAgreed;
    }
}
