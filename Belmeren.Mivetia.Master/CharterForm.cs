/*
 * Drives a WinForms screen that creates, edits and deletes one recurring charter contract held in
 * the inherited _regular record. OnLoad either prepares a blank new contract or copies an existing
 * one into the controls with SetDataToControl. The F1, F4, F11 and F12 keys and the matching
 * buttons lead to DeleteRegular, Clear, Regist or UpdateData. Saving runs IsValidate, copies the
 * screen back into _regular with SetRegular, and passes the result to a RegularRegister built by
 * CreateRegister. The Enabled state of the monthly and per-trip price boxes, which the radio
 * handlers set, decides both the slip types that are saved and which box ValidatePrice checks.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

using Belmeren.Tools.Utilities;
using Belmeren.Tools.Utilities.Message;
using Belmeren.dss.Business;
using GrapeCity.Win.Editors;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Win32;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.dss.Forms;

namespace Belmeren.Mivetia.Master
{

    public sealed partial class CharterForm : BaseOrderForm
    {
        //変更チェック用
        private int _originAccountId;
        /// <summary>
        /// Set together with _originAccountId at the end of SetDataToControl. IsValidate compares
        /// both against the values that SetRegular copied into _regular, so changing the billing
        /// account or the delivery pattern on a running contract triggers its own warning.
        /// </summary>
        private int _originPatternId;

        /// <summary>
        /// Builds the controls; the overload that takes a Regular runs this constructor first and
        /// then stores the record.
        /// </summary>
        public CharterForm()
        {
            InitializeComponent();

            // If no SystemInfo instance exists, setup stops here, and the client type and the
            // driver-based group captions below are never applied.
            if (!Belmeren.dss.Forms2.SystemInfo.HasInstance)
                return;

            // Keeps the form hidden while OnLoad fills it; the finally block in OnLoad makes it
            // visible again.
            this.Visible = false;
            cstClient.CustomerType = CustomerType.Client;        //届先
            grpRider.Text = m_driverName;
            grpRiderPrice.Text = m_driverName + "支払額";
        }

        /// <summary>
        /// The record passed in becomes _regular. A RegularId of 0 makes OnLoad, SetDrivers, the
        /// delete handler and IsValidate treat it as a new contract.
        /// </summary>
        public CharterForm(Regular regular)
            : this()
        {
            this._regular = regular;
        }

        #region イベントハンドラ

        /// <summary>
        /// F4クリアボタン押下時処理
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータを格納している EventArgs</param>
        private void btnClear_Click(object sender, System.EventArgs e)
        {
            // Button2 is the default, so pressing Enter on this prompt answers No and nothing is
            // cleared.
            if (MessageBox.Show(this, "この内容をすべてクリアします。よろしいですか?"
                , "クリア確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                Clear();
            }
        }

        /// <summary>
        /// 閉じるボタン押下時処理
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータを格納している EventArgs</param>
        private void btnClose_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// F1削除ボタン押下時処理
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータを格納している EventArgs</param>
        private void btnDelete_Click(object sender, EventArgs e)
        {
            // A record with id 0 has never been saved, so there is nothing to delete.
            if (_regular.RegularId == 0)
                return;

            this.DeleteRegular();
        }

        /// <summary>
        /// F11登録ボタン押下時処理
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータを格納している EventArgs</param>
        private void btnRegist_Click(object sender, System.EventArgs e)
        {
            // A null record or id 0 means the contract is new and goes through Regist. Any other
            // id is an update, which goes through UpdateData with isFix true.
            if (this._regular == null || this._regular.RegularId == 0)
                this.Regist();
            else
            {
                UpdateData(true);
            }
        }

        /// <summary>
        /// cboPattern_SelectedIndexChanged
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータを格納している EventArgs</param>
        private void cboPattern_SelectedIndexChanged(object sender, EventArgs e)
        {
            PatternInfo p = cboPattern.SelectedItem as PatternInfo;
            // Reloads the payment panel for the current billing customer and the newly selected
            // pattern. SetDataToControl depends on this handler when it selects the saved pattern.
            payment.SetAccont(cstAccount.CustomerId, p.Id);
        }

        /// <summary>
        /// 請求先変更済時処理 契約基本情報の変更可能性があるので、支払情報を最新にする
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータを格納している CustomerEventArgs</param>
        private void cstAccount_Changed(object sender, CustomerEventArgs e)
        {
            //支払情報を反映させる
            PatternInfo p = cboPattern.SelectedItem as PatternInfo;
            // Same reload as the pattern handler, so the payment panel follows the billing
            // customer and pattern pair whichever of the two changes.
            payment.SetAccont(cstAccount.CustomerId, p.Id);
        }

        /// <summary>
        /// 届先顧客変更済時処理 changedでは支払い情報のパネルがReadOnlyになるので注意。
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータを格納している CustomerEventArgs</param>
        private void cstClient_Changed(object sender, CustomerEventArgs e)
        {
            // Any change to the client puts the control back into Edit state. A new contract then
            // fails ValidateCustomerFixed until the client is confirmed again through
            // cstClient_Fixed.
            try
            {
                this.SuspendLayout();

                //修正中として編集フラグを点灯させる
                cstClient.SetEditState(EditState.Edit);
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        /// <summary>
        /// 届先顧客確定時処理 changedでは支払い情報のパネルがReadOnlyになるので注意。
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータを格納している CustomerEventArgs</param>
        private void cstClient_Fixed(object sender, CustomerEventArgs e)
        {
            // Fixed is the state that ValidateCustomerFixed requires before a new contract is
            // registered. The two note boxes are made editable again at the same time.
            try
            {
                this.SuspendLayout();

                //テレホンナンバーブックにある顧客以外を入力しているので、編集状態にしてキーを入力できるようにしておく
                cstClient.SetEditState(EditState.Fixed);

                //届先は変更不可対応有料確認確認メールがいかないので、ReadOnlyを解除する
                txtNoteOrder.ReadOnly = false;
                txtNoteAccount.ReadOnly = false;
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        /// <summary>
        /// キー押下イベント
        /// </summary>
        /// <remarks>
        /// F4 クリア
        /// F12 閉じる
        /// </remarks>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータを格納している EventArgs</param>
        protected override void EventFormKeyDown(object sender, KeyEventArgs e)
        {
            // The keys call the click handlers directly and do not check whether the buttons are
            // enabled. For F1, the RegularId check inside btnDelete_Click is what prevents
            // deleting an unsaved contract.
            switch (e.KeyCode)
            {
                case Keys.F1:
                    btnDelete_Click(sender, e);
                    break;
                case Keys.F4:
                    this.btnClear_Click(sender, e);
                    break;
                case Keys.F11:
                    btnRegist_Click(sender, e);
                    break;
                case Keys.F12:
                    this.btnClose_Click(sender, e);
                    break;
            }
        }

        #endregion

        #region オーバーライドメソッド

        /// <summary>
        /// 画面制御に使用するEditTableコントロールを設定
        /// </summary>
        /// <param name="account">請求先</param>
        /// <param name="client">届先</param>
        /// <param name="deliver">受取顧客</param>
        /// <param name="payment">支払</param>
        /// <param name="receipt">お届先</param>
        /// <param name="stopat">停止情報</param>
        protected override void SetControls(
            CustomerControl account, CustomerControl client, CustomerControl deliver,
            PaymentControl payment, CustomerControl receipt, StopAtInformControl stopat)
        {
            // The base setup runs first. tlpMain is then added to the mediator's containers, so
            // the screen lock covers the customer, payment and charter panels that sit inside it.
            base.SetControls(account, client, deliver, payment, receipt, stopat);
            //画面ロック用のコンテナを追加
            this._mediator.AddContainer(this.tlpMain);
        }

        /// <summary>
        /// Formロード時処理
        /// </summary>
        /// <param name="e">イベントデータを格納しているEventArgs</param>
        protected override void OnLoad(EventArgs e)
        {
            // SetControls must run before anything reads the customer or payment controls below.
            base.OnLoad(e);

            //画面制御に使用するEditTableコントロールを設定
            SetControls(cstAccount, cstClient, null, payment, null, null);

            this.CloseCancel = false;

            try
            {
                this.SuspendLayout();
                //コントロールに最新の操作者IDを反映
                cstClient.OperatorInfo = OperatorInfo;
                cstAccount.OperatorInfo = OperatorInfo;
                //支払いは読込専用
                payment.ReadOnly = true;

                //配送種別
                PatternInfos.SetComboBox(cboPattern, OperatorInfo, false);
                //ドライバー
                SetDrivers();

                // Replaces the designer's long date display with a plain year/month/day entry
                // format for both contract dates.
                this.dateFrom.Fields.Clear();
                this.dateFrom.Fields.AddRange("yyyy/M/d");
                this.dateTo.Fields.Clear();
                this.dateTo.Fields.AddRange("yyyy/M/d");

                //新規登録の場合
                if (this._regular.RegularId == 0)
                {
                    cstClient.Clear();
                    cstClient.SetEditState(EditState.Edit);
                    cstAccount.Clear();
                    cstAccount.SetEditState(EditState.Edit);

                    // The default period is the whole current month by server time. DaysInMonth
                    // supplies the last day, so a server date in February of a leap year gives the
                    // 1st to the 29th.
                    DateTime d = ServerDate.Now();
                    this.dateFrom.Value = new DateTime(d.Year, d.Month, 1);
                    this.dateTo.Value = new DateTime(d.Year, d.Month
                        , DateTime.DaysInMonth(d.Year, d.Month));

                    dateRegist.Value = null;
                    dateUpdate.Value = null;

                    this.week.SetBitCode((int)DaysOfWeek.ALL);

                    this.btnDelete.Enabled = false;

                    // Returning inside try still runs the finally block, so a new contract is also
                    // made visible and its layout resumed.
                    return;
                }

                //データ割当
                this.SetDataToControl();
                // An existing contract relabels the F11 button as update. btnRegist_Click still
                // decides between Regist and UpdateData by RegularId.
                this.btnRegist.Text = "更 新(F11)";
            }
            finally
            {
                // Runs on every path, including the early return for a new contract, and undoes
                // the Visible = false set in the constructor.
                this.Visible = true;
                this.ResumeLayout();
            }
        }

        /// <summary>
        /// 一便の金額または月極金額を入力しなければ、どちらも入力不可とする
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータを格納している EventArgs</param>
        private void rdoMonthly_CheckedChanged(object sender, EventArgs e)
        {
            this.SuspendLayout();
            try
            {
                // Wired to both charter radio buttons. Only the chosen price box stays enabled,
                // and SetRegular and ValidatePrice later read the Enabled state rather than the
                // radio buttons.
                this.numMonthly.Enabled = this.rdoMonthly.Checked;
                this.numSingly.Enabled = this.rdoSingly.Checked;
                if (this.rdoSingly.Checked)
                {
                    //応援便は一便のみ
                    this.rdoRiderSingly.Checked = true;
                    // Choosing a per-trip charter forces a per-trip rider price. Setting
                    // rdoRiderSingly.Checked above raises rdoRiderMonthly_CheckedChanged, which
                    // disables numRiderMonthly, and the monthly rider amount is reset to 0.
                    this.rdoRiderMonthly.Enabled = false;
                    this.numRiderMonthly.Value = 0;
                }
                else
                    this.rdoRiderMonthly.Enabled = true;
            }
            finally
            {
                this.ResumeLayout(false);
            }
        }

        /// <summary>
        /// 一便の金額または月極金額を入力しなければ、どちらも入力不可とする
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントデータを格納している EventArgs</param>
        private void rdoRiderMonthly_CheckedChanged(object sender, EventArgs e)
        {
            this.SuspendLayout();
            try
            {
                // Wired to both rider radio buttons, this mirrors the charter handler for the two
                // rider price boxes.
                this.numRiderMonthly.Enabled = this.rdoRiderMonthly.Checked;
                this.numRiderSingly.Enabled = this.rdoRiderSingly.Checked;
            }
            finally
            {
                this.ResumeLayout(false);
            }
        }

        #endregion

        /// <summary>
        /// クリア
        /// </summary>
        public override void Clear()
        {
            //定期便情報クリア
            _regular.Clear();

            //依頼先エリア
            cstClient.Clear();
            cstAccount.Clear();

            // Both customer controls go back to Edit, so a cleared form needs the client confirmed
            // again before it can be registered as new.
            cstClient.SetEditState(EditState.Edit);
            cstAccount.SetEditState(EditState.Edit);

            //契約期間エリア
            txtTitle.Clear();
            dateFrom.Clear();
            dateTo.Clear();

            // Sets the same current-month default period that OnLoad gives a new contract.
            DateTime d = ServerDate.Now();
            this.dateFrom.Value = new DateTime(d.Year, d.Month, 1);
            this.dateTo.Value = new DateTime(d.Year, d.Month
                , DateTime.DaysInMonth(d.Year, d.Month));

            //ドライバー（常駐便に設定してある得ネイバーと応援便に指定可能なドライバーの表示）
            SetDrivers();

            //time
            numBeginHour.Value = 0;
            numBeginMin.Value = 0;
            numEndHour.Value = 0;
            numEndMin.Value = 0;

            // Unlike OnLoad's new-contract path, which selects every weekday with SetBitCode(ALL),
            // this leaves the week control in whatever state week.Clear sets.
            week.Clear();
            numDistance.Value = 0;
            numMonthly.Value = 0;
            numSingly.Value = 0;
            numDiscount.Value = 0;
            numRiderMonthly.Value = 0;
            numRiderSingly.Value = 0;
            // Returns the notice checkbox to its designer default of checked.
            chkTuuchi.Checked = true;
            txtNoteOrder.Clear();
            txtNoteAccount.Clear();

            dateRegist.Value = null;
            dateUpdate.Value = null;
            txtRegister.Clear();
            txtUpdater.Clear();

            // Deletion is disabled after a clear, as it is for a new contract in OnLoad.
            btnDelete.Enabled = false;
        }

        /// <summary>
        /// このフォームで発行する伝票に共通する項目を初期化する
        /// </summary>
        /// <returns>実装クラスへの参照</returns>
        protected override OrderRegister CreateRegister()
        {
            // The register receives _regular by reference and takes its start and end times from
            // it. Callers therefore run SetRegular first, so that these times and the other fields
            // reflect the screen.
            RegularRegister reg = new RegularRegister(ref _regular);

            reg.StartTime = _regular.BeginTime;
            reg.EndTime = _regular.EndTime;

            //請求情報
            reg.SetAccount(cstAccount.Customer);

            //集荷先情報 依頼主が請求先と別の場合のみ保持するイメージ
            reg.SetClient(cstClient.Customer);

            //お届先情報 依頼先ではない、別のお届先(請求先と同じ)
            var rCst = new Customer(cstAccount.Customer) {
                CustomerType = CustomerType.Receipt
                ,OrderNo = DeliveryOrderNo.Receipt
            };
            // The receipt customer, and the deliver customer below, are both built from the
            // billing customer with only CustomerType and OrderNo overridden. The register
            // therefore gets one customer in the account, receipt and deliver roles.
            reg.SetReceipt(rCst);

            //納品先情報
            var dCst = new Customer(cstAccount.Customer)
            {
                CustomerType = CustomerType.Deliver
                ,OrderNo = DeliveryOrderNo.Deliver
            };
            reg.SetDeliver(dCst);

            return reg;
        }

        /// <summary>
        /// Deletes through the inherited _order and m_account, not through _regular. The form's own
        /// delete path for contracts is DeleteRegular.
        /// </summary>
        public override void DeleteOrder()
        {
            //削除確認
            if (MessageBox.Show(this
                , BizMessageText.ConfirmDeleteOrder, "削除確認", MessageBoxButtons.YesNo, MessageBoxIcon.None
                , MessageBoxDefaultButton.Button2) == DialogResult.No)
                return;

            //伝票削除
            if (Belmeren.dss.Business.Order.DeleteCharter(
                _order, m_account.Customer
                , dateRegist.Value, this.OperatorInfo.OperatorId) ==0)
            {
                // A result of 0 from DeleteCharter counts as failure: an error box is shown and
                // the current entry keeps its state.
                MessageBox.Show(this, MessageText.ErrorUpdateOthers,
                    "伝票削除", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            // Only after a successful delete is the current entry flagged as deleted and the form
            // switched back to selection.
            this.Current.SetDeleteFlag();

            this.ChangeToSelect();
        }

        /// <summary>
        /// 定期便情報削除
        /// </summary>
        private void DeleteRegular()
        {
            // Any answer other than Yes, including Enter on the default Button2, cancels the
            // delete.
            if (MessageBox.Show(this
                , "削除します。よろしいですか? ", "削除確認", MessageBoxButtons.YesNo, MessageBoxIcon.None
                , MessageBoxDefaultButton.Button2) != DialogResult.Yes)
                return;

            // Copies the screen into _regular before the status change, so the delete call
            // receives the current field values with Status set to Cancel.
            SetRegular();

            _regular.Status = SlipStatus.Cancel;

            // On success the form is cleared, IsUpdated is set so the caller can see a change, and
            // the form closes. A false result shows nothing and leaves the form open.
            if (RegularManager.Delete(this._regular, this.OperatorInfo))
            {
                MessageBox.Show(this,
                    "定期便情報を削除しました。", "削除完了");
                Clear();
                this.IsUpdated = true;
                this.Close();
            }
        }

        #region バリデートメソッド

        /// <summary>
        /// 届先が確定されているかどうかを判断する
        /// </summary>
        /// <returns>届先顧客確定の可否</returns>
        protected override bool ValidateCustomerFixed()
        {
            //届先が仮登録か入力操作状態になっていたら、確定されてないのでエラー
            if (m_client.EditState != EditState.Fixed)
            {
                // Any state other than Fixed counts as unconfirmed. IsValidate only runs this
                // check for new contracts.
                MessageBox.Show(this, BizMessageText.WarnNotClientFixed
                    , "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            return true;
        }

        /// <summary>
        /// 月極金額、一便金額をバリデートする
        /// </summary>
        /// <returns>チェック結果</returns>
        protected override bool ValidatePrice()
        {
            //片方でも入力してなかったらメッセージして中断する
            if ((numMonthly.Value + numSingly.Value) == null ||
                (numMonthly.Enabled ? numMonthly.Value : numSingly.Value) <= 0)
            {
                // The first condition is true when either box is empty, because a decimal? sum is
                // null if either operand is null. The second tests the enabled box, for example a
                // monthly price of 0 with numMonthly enabled. SHMessageBoxCheck lets the user
                // suppress the prompt by its registry value name; when suppressed it returns the 0
                // passed as default, which is not IDNO, so validation continues.
                if (NativeMethods.SHMessageBoxCheck(Handle, "常駐便の金額が設定されてませんが、よろしいですか?",
                    "常駐便登録", 4 /* MB_YESNO */,
                    0, "Belmeren.Mivetia.Master.CharterForm.ValidatePrice2") == 7 /* IDNO */)
                {
                    // Answering No moves focus to whichever charter price box is in use and stops
                    // the save.
                    if (numMonthly.Enabled)
                        numMonthly.Focus();
                    else
                        numSingly.Focus();
                    return false;
                }
            }

            // Applies the same test to the rider price. This prompt uses the same suppression key
            // as the charter prompt, so suppressing one also suppresses the other.
            if ((numRiderMonthly.Value + numRiderSingly.Value) == null ||
                (numRiderMonthly.Enabled ? numRiderMonthly.Value : numRiderSingly.Value) <= 0)
            {
                if (NativeMethods.SHMessageBoxCheck(Handle, grpRiderPrice.Text + "が設定されてませんが、よろしいですか?",
                    "常駐便登録", 4 /* MB_YESNO */,
                    0, "Belmeren.Mivetia.Master.CharterForm.ValidatePrice2") == 7 /* IDNO */)
                {
                    if (numRiderMonthly.Enabled)
                        numRiderMonthly.Focus();
                    else
                        numRiderSingly.Focus();
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// 応援便ドライバー、常駐便ドライバーが選択されているかをチェック
        /// </summary>
        /// <returns></returns>
        private bool IsDriverValidate()
        {
            //ドライバーが選択されてない
            if (cboRider.SelectedIndex == -1)
            {
                // SelectedIndex -1 means no driver is chosen, for example after a DataSource
                // rebind that selects nothing.
                MessageBox.Show(this,
                    string.Format(MessageText.WarnNotSelected, "ドライバー"),
                    "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            return true;
        }

        /// <summary>
        /// 開始終了時間チェック
        /// </summary>
        /// <returns>チェック結果</returns>
        protected override bool ValidateDateTime()
        {
            // Zero-padding each time to HH:mm lets an ordinal string compare stand in for a
            // numeric one. For example, 9:30 becomes "09:30", which sorts before "17:00". Begin
            // hours are capped at 23 and end hours at 99, so both stay two digits.
            string beginTime = string.Format("{0:00}:{1:00}"
                , numBeginHour.Value, numBeginMin.Value);
            string endTime = string.Format("{0:00}:{1:00}"
                , numEndHour.Value, numEndMin.Value);

            //開始終了時間
            if (beginTime == "00:00" || endTime == "00:00")
            {
                // An exact 00:00 at either end counts as not entered, so midnight cannot be used
                // as a start or end time.
                MessageBox.Show(this,
                    BizMessageText.WarnNotStartEndTime, "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.numBeginHour.Focus();

                return false;
            }

            //開始時間終了時間の関係性を確認
            if (0 <= string.Compare(beginTime, endTime))
            {
                // Equal times are rejected as well as reversed ones, because Compare returns 0 for
                // equal strings.
                MessageBox.Show(this,
                    BizMessageText.WarnInvalidStartEndTime, "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.numBeginHour.Focus();
                return false;
            }

            return true;
        }

        /// <summary>
        /// 便名がちゃんと入力されているかどうかのチェック
        /// </summary>
        /// <returns></returns>
        private bool IsTitleValidate()
        {
            // Only an empty or null title fails; a title made of spaces passes.
            if (string.IsNullOrEmpty(this.txtTitle.Text))
            {
                MessageBox.Show(this,
                    string.Format(MessageText.WarnNotInputed, "便名"),
                    "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.txtTitle.Focus();
                return false;
            }

            return true;
        }

        /// <summary>
        /// Validate
        /// </summary>
        /// <returns></returns>
        protected override bool IsValidate()
        {
            // A new contract (id 0) must have a confirmed client. An existing one instead goes
            // through the running-contract checks, and ValidateContract also receives true for it.
            bool isValidateCustomerFixed = this._regular.RegularId == 0;

            if (isValidateCustomerFixed)
            {
                //届先が確定されているかどうか
                if (!ValidateCustomerFixed())
                    return false;
            }
            else
            {
                //未集荷伝票があるかのチェック
                if (ValidateOrderExists(this._regular.RegularId))
                {
                    // These prompts apply only when ValidateOrderExists reports orders for the
                    // contract. The account and pattern comparisons depend on SetRegular having
                    // already copied the screen into _regular, which UpdateData does before
                    // calling this method.
                    if (MessageBox.Show(this
                        , "契約は実行中ですが、変更しますか?", "常駐便"
                        , MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.No)
                    {
                        return false;
                    }

                    //変更予約が必要の警告
                    if (_regular.AccountId != _originAccountId &&
                        MessageBox.Show(this, "請求先が変更されています。このまま登録してよろしいですか?\nなお変更は翌日発行の伝票ではなく、翌々日発行の伝票から反映されます。", "定期便登録"
                        , MessageBoxButtons.YesNo, MessageBoxIcon.Warning) != DialogResult.Yes)
                    {
                        // For an existing contract, a changed billing account needs an explicit
                        // Yes. The pattern check below follows the same rule.
                        return false;
                    }

                    if (_regular.PatternId != _originPatternId &&
                        MessageBox.Show(this, "配送種別が変更されています。このまま登録してよろしいですか?\nなお変更は翌日発行の伝票ではなく、翌々日発行の伝票から反映されます。","定期便登録"
                            ,MessageBoxButtons.YesNo, MessageBoxIcon.Warning)!=DialogResult.Yes)
                    {
                        return false;
                    }
                }
            }

            //バリデートコントロールのエラー一覧作成
            if (!ValidateControl())
                return false;

            //得意先契約情報 届先＝依頼先＝請求先は同じ得意先として対応する
            if (!this.ValidateCustomer())
                return false;

            //届先の月極顧客かどうかのチェック 届先＝依頼先＝請求先は同じ得意先として対応する
            if (!this.ValidateMonthAccount(cstAccount.CustomerId))
                return false;

            //便名
            if (!this.IsTitleValidate())
                return false;

            //契約期間 契約済みは期間短縮できないように
            if (!ValidateContract(this.dateFrom, this.dateTo, !isValidateCustomerFixed))
                return false;

            //ドライバー
            if (!IsDriverValidate())
                return false;

            //開始時刻終了時刻
            if (!ValidateDateTime())
                return false;

            //適用曜日
            if (!this.week.IsSelected)
            {
                // Having no weekday selected is allowed, but only after an explicit Yes; the
                // default button is No.
                if (MessageBox.Show(this, "曜日が設定されていません。よろしいですか?"
                    , "定期便登録", MessageBoxButtons.YesNo, MessageBoxIcon.None
                    , MessageBoxDefaultButton.Button2) != DialogResult.Yes)
                    return false;
            }

            //金額が入力されていることのチェック
            if (!this.ValidatePrice())
                return false;

            // Checks stop at the first failure, and each one shows its own message or prompt, so
            // the user sees at most one error per attempt.
            return true;
        }

        #endregion

        /// <summary>
        /// 登録
        /// </summary>
        public override void Regist()
        {
            // For a new contract, IsValidate takes the client-confirmation branch and never reads
            // the _regular fields that SetRegular fills. Validating before copying the screen is
            // therefore enough here.
            if (!IsValidate())
                return;

            if (MessageBox.Show(this
                , "この内容で登録します。よろしいですか? ", "登録確認", MessageBoxButtons.YesNo, MessageBoxIcon.None
                , MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                // SetRegular must run before CreateRegister, because the register reads the times
                // and other fields from _regular.
                this.SetRegular();

                var r = (this.CreateRegister() as RegularRegister);

                // The form closes only when the register reports success; on failure it stays open
                // with the entered data.
                if (r.Regist(this.OperatorInfo.OperatorId))
                {
                    MessageBox.Show(this, "常駐便伝票を登録しました。", "常駐便登録");
                    this.Close();
                    this.IsUpdated = true;
                }
            }
        }

        /// <summary>
        /// コントロールに取引先データを掲載する
        /// </summary>
        protected override void SetDataToControl()
        {
            //集荷先 例）できるだけ集荷
            cstClient.SetData(this._regular.ClientId);
            // The contact persons are restored after SetData loads each customer, and the client
            // is marked as a modification in Edit state.
            cstClient.Person = this._regular.ClientPerson;
            cstClient.SetEditState(EditState.Edit);
            cstClient.EditType = EditType.Modify;

            //請求先
            cstAccount.SetData(this._regular.AccountId);
            cstAccount.Person = this._regular.AccountPerson;
            cstAccount.SetEditState(EditState.Edit);

            //支払い
            PatternInfo p = cboPattern.SelectedItem as PatternInfo;
            // Uses the pattern the combo shows at this point, which is the default from OnLoad's
            // SetComboBox. Selecting the saved pattern at the end of this method raises
            // cboPattern_SelectedIndexChanged, which reloads the panel for the saved pattern.
            payment.SetAccont(cstAccount.CustomerId, p.Id);
            payment.SetEditState(EditState.Edit);

            txtTitle.Text = _regular.Title;
            this.dateFrom.Value = _regular.BeginDate;
            this.dateTo.Value = _regular.EndDate;

            this.week.SetBitCode(_regular.Week);

            // Checking a radio button fires its CheckedChanged handler first, so the matching
            // price box is enabled before its value is filled in. Charter means per trip; any
            // other slip type is shown as monthly.
            if (_regular.SlipType == SlipTypes.Charter)
            {
                this.rdoSingly.Checked = true;
                this.numSingly.Value = _regular.Price;
            }
            else
            {
                this.rdoMonthly.Checked = true;
                this.numMonthly.Value = _regular.Price;
            }
            numDiscount.Value = _regular.Discount;

            if (_regular.RiderType == SlipTypes.Charter)
            {
                this.rdoRiderSingly.Checked = true;
                this.numRiderSingly.Value = _regular.RiderPrice;
            }
            else
            {
                this.rdoRiderMonthly.Checked = true;
                this.numRiderMonthly.Value = _regular.RiderPrice;
            }

            // Relies on SetDrivers having bound the combo with ValueMember DriverId, which OnLoad
            // does before this method is called.
            cboRider.SelectedValue = _regular.DriverId;

            // Reads back the HH:mm strings that SetRegular writes. Substring(3, 2) takes the two
            // minute digits after the colon, so "08:45" gives 8 hours and 45 minutes.
            this.numBeginHour.Value = decimal.Parse(_regular.BeginTime.Left(2));
            this.numBeginMin.Value = decimal.Parse(_regular.BeginTime.Substring(3,2));
            this.numEndHour.Value = decimal.Parse(_regular.EndTime.Left(2));
            this.numEndMin.Value = decimal.Parse(_regular.EndTime.Substring(3, 2));

            base.SetComboPatternSelectedItem(this.cboPattern, _regular.PatternId);

            chkTuuchi.Checked = _regular.DriverNoticeFlag;

            //メモ
            txtNoteOrder.Text =_regular.OrderNote;
            txtNoteAccount.Text = _regular.AccountNote;
            numDistance.Value = _regular.Distance;
            //登録日時
            dateRegist.Value = _regular.RegistDate;
            txtRegister.Text = _regular.RegisterName;
            dateUpdate.Value = _regular.UpdateDate;
            txtUpdater.Text = _regular.UpdaterName;

            //請求元、配送種別を保持する
            _originAccountId = _regular.AccountId;
            // Stored last, so IsValidate's change warnings compare against the values loaded from
            // storage.
            _originPatternId = _regular.PatternId;
        }

        /// <summary>
        /// 定期便情報に画面情報を掲載する
        /// </summary>
        protected override void SetRegular()
        {
            // The id is saved before _regular.Clear() and written back at the end, so the record
            // keeps the id it had whatever Clear resets.
            int regularId = _regular.RegularId;
            _regular.Clear();

            //依頼先
            _regular.ClientId = cstClient.CustomerId;      //依頼先初期化
            _regular.ClientPerson = cstClient.Person;

            //請求先
            _regular.AccountId = cstAccount.CustomerId;    //請求先
            _regular.AccountPerson = cstAccount.Person;

            //支払情報
            _regular.PaymentWay = (PaymentWay)payment.PaymentWay;
            PatternInfo p = (PatternInfo)cboPattern.SelectedItem;
            _regular.PatternId = p.Id;
            // The slip type follows the Enabled state set by the radio handlers: an enabled
            // monthly box means a monthly charter, and otherwise it is per trip.
            if (numMonthly.Enabled)
                _regular.SlipType = SlipTypes.CharterMonthly;
            else
                _regular.SlipType = SlipTypes.Charter;

            //削除フラグ
            _regular.IsDeleted = false;

            // 集荷通知フラグ
            _regular.DriverNoticeFlag = this.chkTuuchi.Checked;

            //メモ
            _regular.OrderNote = this.txtNoteOrder.Text;
            _regular.AccountNote = this.txtNoteAccount.Text;
            
            //契約情報
            _regular.Title = txtTitle.Text;

            _regular.BeginDate = dateFrom.Value;
            _regular.EndDate = dateTo.Value;

            //曜日
            _regular.Week = week.GetBitCode();

            //距離
            _regular.Distance = (int)this.numDistance.Value.GetValueOrDefault();

            //月極・一便料金
            if (numMonthly.Enabled)
                _regular.Price = numMonthly.Value.GetValueOrDefault();
            else
                _regular.Price = numSingly.Value.GetValueOrDefault();

            // GetValueOrDefault turns empty price, discount and distance boxes into 0 instead of
            // leaving nulls in the record.
            _regular.Discount = numDiscount.Value.GetValueOrDefault();

            //ドライバー
            if (numRiderMonthly.Enabled)
            {
                _regular.RiderType = SlipTypes.CharterMonthly;
                _regular.RiderPrice = this.numRiderMonthly.Value.GetValueOrDefault();
            }
            else
            {
                _regular.RiderType = SlipTypes.Charter;
                _regular.RiderPrice = this.numRiderSingly.Value.GetValueOrDefault();
            }

            // The selected value comes from the DriverId member bound in SetDrivers.
            _regular.DriverId = Convert.ToInt32(cboRider.SelectedValue);

            // Written in the zero-padded HH:mm form that SetDataToControl parses back and
            // ValidateDateTime compares.
            _regular.BeginTime = string.Format("{0:00}:{1:00}"
                , numBeginHour.Value, numBeginMin.Value);
            _regular.EndTime = string.Format("{0:00}:{1:00}"
                , numEndHour.Value, numEndMin.Value);

            // Restores the id saved at the start, so an update still targets the same contract.
            _regular.RegularId = regularId;
        }

        /// <summary>
        /// ドライバーにリストバインド
        /// </summary>
        public void SetDrivers()
        {
            //常駐便設定済みドライバービュー 
            var type = DriverAciveType.All;

            // A new contract lists only drivers of the Active type. An existing one lists drivers
            // of the All type, so its saved driver can still appear for selection.
            if (_regular.RegularId == 0)
            {
                type = DriverAciveType.Active;
            }

            // Exclusive drivers sort first, then each group is ordered by Kana.
            var itemSource1 = Drivers.Create(OperatorInfo, type, true, true).
                OrderByDescending(driver => driver.IsExclusive).
                ThenBy(driver => driver.Kana);

            // ValueMember is set before DataSource is assigned and DisplayMember after.
            // SelectedValue in SetDataToControl and SetRegular reads the DriverId member.
            cboRider.ValueMember = "DriverId";

            cboRider.DataSource = new System.Collections.ObjectModel.ObservableCollection<Driver>(itemSource1);

            cboRider.DisplayMember = "Name";
        }

        /// <summary>
        /// 常駐便情報更新
        /// </summary>
        /// <param name="isFix">確定フラグ</param>
        public override void UpdateData(bool isFix = true)
        {
            // SetRegular runs before IsValidate here because the running-contract checks compare
            // _regular.AccountId and PatternId with the stored originals.
            this.SetRegular();

            //入力データが正しいかどうか
            if (!IsValidate())
                return;

            if (MessageBox.Show(this
                , "この内容で更新します。よろしいですか?", "登録確認", MessageBoxButtons.YesNo, MessageBoxIcon.None
                , MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                var r = this.CreateRegister() as RegularRegister;
                // On a successful update the form closes and IsUpdated is set; on failure it stays
                // open.
                if (r.Update(this.OperatorInfo.OperatorId))
                {
                    //常駐便更新完了表示
                    MessageBox.Show(this, "常駐便を更新しました。", "常駐便更新"
                        , MessageBoxButtons.OK);
                    this.Close();
                    this.IsUpdated = true;
                }
            }
        }
    }
}
