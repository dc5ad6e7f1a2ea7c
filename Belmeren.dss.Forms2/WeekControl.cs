/*
 * Shows seven day-of-week check boxes, turns the selection into an integer bit code and reports
 * changes. Each box's CheckedChanged goes to OnValueChanged, which raises ValueChanged with
 * whether any day is checked, unless _isLocked is set. Clear and SetBitCode set _isLocked while
 * they change several boxes, so listeners are not told once per box; Clear then raises one event,
 * while SetBitCode raises none. SetBitCode maps bit 1 to Sunday up to bit 64 for Saturday, so 5
 * checks Sunday and Tuesday.
 */
using System.ComponentModel;
using System.Windows.Forms;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Utilities;

namespace Belmeren.dss.Forms2
{
    /// <summary>
    ///     曜日コントロール
    /// </summary>
    public sealed partial class WeekControl : UserControl
    {
        /// <summary>
        ///     コントロールのロック判定情報
        /// </summary>
        private bool _isLocked;

        /// <summary>
        ///     コントロールの状態格納用フィールド
        /// </summary>
        private bool _IsReadOnly;

        /// <summary>
        ///     コントロールのツールチップ文字
        /// </summary>
        private string _Tooltip = "";

        /// <summary>
        ///     コントロールの初期化処理
        /// </summary>
        public WeekControl()
        {
            this.InitializeComponent();
        }

        public string Header
        {
            // The getter reads the group box caption null-safely; the setter treats null and "" as
            // equal and skips an unchanged value.
            get { return grpWeek?.Text; }
            set
            {
                var v = grpWeek.Text ?? "";
                var vv = value ?? "";
                if (v == vv)
                {
                    return;
                }

                grpWeek.Text = value;
            }
        }

        public bool IsSelected
        {
            get
            {
                // True when at least one day is checked; ValueChanged reports this value.
                return chkSun.Checked || chkMon.Checked || chkTue.Checked || chkWed.Checked || chkThu.Checked ||
                       chkFri.Checked || chkSat.Checked;
            }
        }

        /// <summary>
        ///     コントロールを読み取り専用にするか、取得または設定します。
        /// </summary>
        [Category("Fabrikamカスタム情報")]
        [Description("コントロールを読み取り専用にするか、取得または設定します。")]
        [DefaultValue(typeof(bool), "False")]
        public bool ReadOnly
        {
            get { return _IsReadOnly; }
            set
            {
                // No change check: every assignment is stored and pushed to all seven boxes.
                _IsReadOnly = value;

                SetReadOnly(value);
            }
        }

        /// <summary>
        ///     コントロールのツールチップ文字を取得・設定する
        /// </summary>
        public string Tooltip
        {
            get { return _Tooltip; }
            set
            {
                var v = _Tooltip ?? "";
                var vv = value ?? "";
                if (v == vv)
                {
                    return;
                }

                // The tip is attached to the group box and the layout panel, not to the check
                // boxes.
                _Tooltip = value;
                ToolTip1.SetToolTip(grpWeek, value);
                ToolTip1.SetToolTip(TableLayoutPanel1, value);
            }
        }

        /// <summary>
        /// Shared handler that InitializeComponent wires to all seven boxes.
        /// </summary>
        private void CheckedChanged(object sender, System.EventArgs e)
        {
            OnValueChanged();
        }

        public event ValueChangedEventHandler ValueChanged;

        public delegate void ValueChangedEventHandler(object sender, WeekEventArgs e);

        /// <summary>
        /// Public, so callers can raise the event themselves; while _isLocked is true it does
        /// nothing.
        /// </summary>
        public void OnValueChanged()
        {
            if (_isLocked)
            {
                return;
            }

            // A new WeekEventArgs is built for each raise with the current IsSelected; with no
            // subscribers nothing happens.
            ValueChanged?.Invoke(this, new WeekEventArgs {IsSelected = IsSelected});
        }

        /// <summary>
        ///     すべての値をクリアします。
        /// </summary>
        public void Clear()
        {
            // Locking suppresses the seven per-box events. The finally block unlocks even if a
            // setter throws, then raises one event, which after a normal clear reports IsSelected
            // false.
            _isLocked = true;

            try
            {
                chkSun.Checked = false;
                chkMon.Checked = false;
                chkTue.Checked = false;
                chkWed.Checked = false;
                chkThu.Checked = false;
                chkFri.Checked = false;
                chkSat.Checked = false;
            }
            finally
            {
                _isLocked = false;

                OnValueChanged();
            }
        }

        /// <summary>
        /// Passes the seven states to Week.GetBitcode in Sunday-to-Saturday order, the same day
        /// order SetBitCode reads from bits 1 to 64.
        /// </summary>
        public int GetBitCode()
        {
            return Week.GetBitcode(
                chkSun.Checked,
                chkMon.Checked,
                chkTue.Checked,
                chkWed.Checked,
                chkThu.Checked,
                chkFri.Checked,
                chkSat.Checked);
        }

        public void SetBitCode(int week)
        {
            // Unlike Clear, no ValueChanged is raised afterwards, so listeners must read the new
            // state themselves.
            _isLocked = true;

            try
            {
                // Each mask keeps one bit, and ToBoolean turns any non-zero result into true. For
                // week = 65, 1 & 65 = 1 checks Sunday and 64 & 65 = 64 checks Saturday; bits above
                // 64 are ignored.
                chkSun.Checked = System.Convert.ToBoolean(1 & week);
                chkMon.Checked = System.Convert.ToBoolean(2 & week);
                chkTue.Checked = System.Convert.ToBoolean(4 & week);
                chkWed.Checked = System.Convert.ToBoolean(8 & week);
                chkThu.Checked = System.Convert.ToBoolean(16 & week);
                chkFri.Checked = System.Convert.ToBoolean(32 & week);
                chkSat.Checked = System.Convert.ToBoolean(64 & week);
            }
            finally
            {
                _isLocked = false;
            }
        }

        /// <summary>
        ///     コントロールの状態を判定して、読み取り設定を行う
        /// </summary>
        private void SetReadOnly(bool isReadOnly)
        {
            // The same flag goes to every box, so the seven boxes are never left partly read-only.
            chkSun.ReadOnly = isReadOnly;
            chkMon.ReadOnly = isReadOnly;
            chkTue.ReadOnly = isReadOnly;
            chkWed.ReadOnly = isReadOnly;
            chkThu.ReadOnly = isReadOnly;
            chkFri.ReadOnly = isReadOnly;
            chkSat.ReadOnly = isReadOnly;
        }
    }

    /// <summary>
    /// Event data for ValueChanged; IsSelected is true when any day box was checked at the moment
    /// the event was raised.
    /// </summary>
    public sealed class WeekEventArgs : System.EventArgs
    {
        private bool _IsSelected;

        public bool IsSelected
        {
            get { return _IsSelected; }
            set { _IsSelected = value; }
        }
    }
}
