using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using GrapeCity.Win.MultiRow;

namespace Belmeren.dss.Forms2
{
    /// <summary>
    /// 業務画面 (Windows フォーム) の基本クラスです。
    /// メニューから開く画面として操作者情報を持ち、F1～F12 キーを KeyF01～KeyF12 に振り分けます。
    /// </summary>
    public class BaseForm : Form, IOperatable
    {
        /// <summary>画面の複数行グリッド (派生フォームが設定します)</summary>
        protected GcMultiRow _multiRow;

        private OperatorInfo _operatorInfo;

        public BaseForm()
        {
            KeyPreview = true;
        }

        /// <summary>操作者情報</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual OperatorInfo OperatorInfo
        {
            get { return _operatorInfo; }
            set { _operatorInfo = value; }
        }

        /// <summary>この画面を開いた画面を閉じるかどうか</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool CloseParent { get; set; }

        /// <summary>True の間は画面を閉じる操作を取り消します。</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool CloseCancel { get; set; }

        /// <summary>画面の複数行グリッド: コントロールの中で最初に見つかるもの。</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public GcMultiRow MultiRow
        {
            get { return FindMultiRow(Controls); }
        }

        /// <summary>メニューから開かれたときに画面をモーダルで表示し、閉じられるまで戻りません (ナビゲータはその後で画面を破棄します)。</summary>
        public void ShowWindow(System.Windows.Window parent)
        {
            ShowDialog();
        }

        /// <summary>CloseCancel を設定して画面を閉じます。</summary>
        protected void CloseMe(bool closeCancel)
        {
            CloseCancel = closeCancel;
            Close();
        }

        /// <summary>CloseCancel と結果を設定して画面を閉じます。</summary>
        protected void CloseMe(bool closeCancel, DialogResult result)
        {
            CloseCancel = closeCancel;
            DialogResult = result;
            Close();
        }

        /// <summary>ボタンなどのイベントハンドラを設定します。</summary>
        protected virtual void SetHandler()
        {
        }

        protected virtual void KeyF01() { }
        protected virtual void KeyF02() { }
        protected virtual void KeyF03() { }
        protected virtual void KeyF04() { }
        protected virtual void KeyF05() { }
        protected virtual void KeyF06() { }
        protected virtual void KeyF07() { }
        protected virtual void KeyF08() { }
        protected virtual void KeyF09() { }
        protected virtual void KeyF10() { }
        protected virtual void KeyF11() { }
        protected virtual void KeyF12() { }

        /// <summary>クリアボタンのクリック: F4 と同じ処理です。</summary>
        protected virtual void KeyF04(object sender, EventArgs e)
        {
            KeyF04();
        }

        /// <summary>画面の複数行グリッドを _multiRow に取ってから読み込み時の処理をします。</summary>
        protected override void OnLoad(EventArgs e)
        {
            if (_multiRow == null)
                _multiRow = MultiRow;
            base.OnLoad(e);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || e.Modifiers != Keys.None)
                return;
            EventFormKeyDown(this, e);
        }

        /// <summary>F1～F12 キーを KeyF01～KeyF12 に振り分けます。キーを自分で振り分ける画面はこれを上書きします。</summary>
        protected virtual void EventFormKeyDown(object sender, KeyEventArgs e)
        {
            Action key = null;
            switch (e.KeyCode)
            {
                case Keys.F1: key = KeyF01; break;
                case Keys.F2: key = KeyF02; break;
                case Keys.F3: key = KeyF03; break;
                case Keys.F4: key = KeyF04; break;
                case Keys.F5: key = KeyF05; break;
                case Keys.F6: key = KeyF06; break;
                case Keys.F7: key = KeyF07; break;
                case Keys.F8: key = KeyF08; break;
                case Keys.F9: key = KeyF09; break;
                case Keys.F10: key = KeyF10; break;
                case Keys.F11: key = KeyF11; break;
                case Keys.F12: key = KeyF12; break;
            }
            if (key != null)
            {
                e.Handled = true;
                key();
            }
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            if (CloseCancel)
                e.Cancel = true;
            base.OnFormClosing(e);
        }

        private static GcMultiRow FindMultiRow(Control.ControlCollection controls)
        {
            foreach (Control control in controls)
            {
                var grid = control as GcMultiRow ?? FindMultiRow(control.Controls);
                if (grid != null)
                    return grid;
            }
            return null;
        }
    }
}
