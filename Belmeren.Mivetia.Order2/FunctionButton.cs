/*
 * A Windows Forms button driven by an assigned Eventer. Assigning the Eventer copies its colors,
 * caption, enabled state and tooltip onto the button, and a click runs the Eventer's Execute. The
 * button owns one ToolTip, created in the constructor and disposed together with the button.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Belmeren.Mivetia.Order2
{
    /// <summary>
    /// ファンクションボタンです。
    /// </summary>
    public sealed class FunctionButton : Button {
        private Eventer _eventer;
        private ToolTip _toolTip;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public FunctionButton() {
            // The tooltip shows at once on hover, stays 12000 ms (12 seconds), appears as a
            // balloon, and ShowAlways lets it show even when the form is not active.
            _toolTip = new ToolTip();
            _toolTip.AutoPopDelay = 12000;
            _toolTip.IsBalloon = true;
            _toolTip.InitialDelay = 0;
            _toolTip.ShowAlways = true;
        }

        //コントロールが破棄された時、ToolTipも廃棄
        protected override void Dispose(bool disposing)
        {
            if (disposing) {
                // Clearing the eventer lets OnClick detect, after Execute returns, that the button
                // was disposed during the click.
                this._eventer = null;
                if (this._toolTip != null) {
                    this._toolTip.Dispose();
                    this._toolTip = null;
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// クリック時処理
        /// </summary>
        protected override void OnClick(EventArgs e) {
            // base.OnClick is never called, so handlers attached to the Click event are not
            // raised; the Eventer is the only click action.
            if (_eventer == null) {
                return;
            }
            _eventer.Execute();
            // Execute may dispose this button, for example by closing its form, which sets both
            // fields to null; stopping here avoids the disposed tooltip. Otherwise the tooltip is
            // refreshed, since Execute may change it, as MapEventer does.
            if (this._eventer == null) {
                return;
            }

            this._toolTip.SetToolTip(this, this._eventer.ToolTip);
        }

        /// <summary>
        /// 該当する Eventer を取得 or 設定します。
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),Browsable(false)]
        public Eventer Eventer {
            get {
                return _eventer;
            }
            set {
                // Null is ignored, so the previous Eventer and its display stay in place.
                if (value == null) {
                    return;
                }
                _eventer = value;

                //ボタンの色
                BackColor = _eventer.BackColor;      //デフォルト：透明
                ForeColor = _eventer.ForeColor;      //デフォルト：システムカラー

                // An empty or null caption always disables the button, whatever Disabled says;
                // NullEventer relies on this.
                if (string.IsNullOrEmpty(_eventer.Caption)) {
                    Enabled = false;
                }
                else {
                    Enabled	= !_eventer.Disabled;
                }
                Text = _eventer.Caption;

                _toolTip.SetToolTip(this, _eventer.ToolTip);
            }
        }

        /// <summary>
        /// Click 時と同じ処理を実行します。
        /// </summary>
        public void Execute() {
            // Runs the click path, including the Eventer but not the Click event, and does so even
            // when the button is disabled.
            this.OnClick( EventArgs.Empty );
        }
    }
}
