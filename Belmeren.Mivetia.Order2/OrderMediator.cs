/*
 * Routes function keys F1–F12 to twelve FunctionButton slots so a form's key handler can trigger
 * the matching button. The slots start empty and are filled by AddFunctionButtons. ExecuteKeyDown
 * and SetEventerToFunctionButtons dereference the slots without null checks, so AddFunctionButtons
 * must be called before either of them. SetEventerToFunctionButtons then gives each button the
 * Eventer that the EventFactory creates for its key.
 */
using System;
using System.Windows.Forms;

namespace Belmeren.Mivetia.Order2
{
    /// <summary>
    /// オーダー（伝票）処理でのファンクションキーの押下をハンドルするメソッドを持ちます。
    /// </summary>
    public class OrderMediator : IDisposable
    {
        private FunctionButton m_btn01;
        private FunctionButton m_btn02;
        private FunctionButton m_btn03;
        private FunctionButton m_btn04;
        private FunctionButton m_btn05;
        private FunctionButton m_btn06;
        private FunctionButton m_btn07;
        private FunctionButton m_btn08;
        private FunctionButton m_btn09;
        private FunctionButton m_btn10;
        private FunctionButton m_btn11;
        private FunctionButton m_btn12;

        /// <summary>
        /// All twelve slots start null until AddFunctionButtons fills them.
        /// </summary>
        public OrderMediator()
        {
            this.m_btn01 = null;
            this.m_btn02 = null;
            this.m_btn03 = null;
            this.m_btn04 = null;
            this.m_btn05 = null;
            this.m_btn06 = null;
            this.m_btn07 = null;
            this.m_btn08 = null;
            this.m_btn09 = null;
            this.m_btn10 = null;
            this.m_btn11 = null;
            this.m_btn12 = null;
        }

        #region IDisposable Support
        private bool disposedValue = false;

        /// <summary>
        /// Has nothing of its own to release: it only sets disposedValue. The referenced buttons
        /// are not disposed by it.
        /// </summary>
        protected void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
            }
            disposedValue = true;
        }

        // このコードは、破棄可能なパターンを正しく実装できるように追加されました。
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        #endregion

        /// <summary>
        /// ファンクションボタンの登録を行う
        /// </summary>
        /// <param name="btn01">ファンクションボタン1</param>
        /// <param name="btn02">ファンクションボタン2</param>
        /// <param name="btn03">ファンクションボタン3</param>
        /// <param name="btn04">ファンクションボタン4</param>
        /// <param name="btn05">ファンクションボタン5</param>
        /// <param name="btn06">ファンクションボタン6</param>
        /// <param name="btn07">ファンクションボタン7</param>
        /// <param name="btn08">ファンクションボタン8</param>
        /// <param name="btn09">ファンクションボタン9</param>
        /// <param name="btn10">ファンクションボタン10</param>
        /// <param name="btn11">ファンクションボタン11</param>
        /// <param name="btn12">ファンクションボタン12</param>
        public void AddFunctionButtons(FunctionButton btn01, FunctionButton btn02, FunctionButton btn03, FunctionButton btn04, FunctionButton btn05, FunctionButton btn06, FunctionButton btn07, FunctionButton btn08, FunctionButton btn09, FunctionButton btn10, FunctionButton btn11, FunctionButton btn12)
        {
            // Slots are replaced on every call. A null argument leaves that key's slot null, and
            // ExecuteKeyDown would then throw for that key.
            this.m_btn01 = btn01;
            this.m_btn02 = btn02;
            this.m_btn03 = btn03;
            this.m_btn04 = btn04;
            this.m_btn05 = btn05;
            this.m_btn06 = btn06;
            this.m_btn07 = btn07;
            this.m_btn08 = btn08;
            this.m_btn09 = btn09;
            this.m_btn10 = btn10;
            this.m_btn11 = btn11;
            this.m_btn12 = btn12;
        }

        /// <summary>
        /// 押下されたファンクションキーに対応するボタンを実行する
        /// </summary>
        /// <param name="keyCode">押下されたキーを表す値</param>
        public void ExecuteKeyDown(Keys keyCode)
        {
            // Compared by exact value, so any key other than F1–F12 is ignored, and a value that
            // carries modifier flags, such as Keys.F1 | Keys.Shift, matches no case.
            switch (keyCode)
            {
                case Keys.F1: this.m_btn01.Execute(); break;
                case Keys.F2: this.m_btn02.Execute(); break;
                case Keys.F3: this.m_btn03.Execute(); break;
                case Keys.F4: this.m_btn04.Execute(); break;
                case Keys.F5: this.m_btn05.Execute(); break;
                case Keys.F6: this.m_btn06.Execute(); break;
                case Keys.F7: this.m_btn07.Execute(); break;
                case Keys.F8: this.m_btn08.Execute(); break;
                case Keys.F9: this.m_btn09.Execute(); break;
                case Keys.F10: this.m_btn10.Execute(); break;
                case Keys.F11: this.m_btn11.Execute(); break;
                case Keys.F12: this.m_btn12.Execute(); break;
            }
        }

        /// <summary>
        /// ファンクションボタンにイベントを割り当てる
        /// </summary>
        /// <param name="factory">イベント生成ファクトリ</param>
        public void SetEventerToFunctionButtons(EventFactory factory)
        {
            // Each factory method is called once, in order F01 to F12, and replaces the button's
            // previous Eventer. Every slot must be filled before this is called.
            this.m_btn01.Eventer = factory.CreateF01();
            this.m_btn02.Eventer = factory.CreateF02();
            this.m_btn03.Eventer = factory.CreateF03();
            this.m_btn04.Eventer = factory.CreateF04();
            this.m_btn05.Eventer = factory.CreateF05();
            this.m_btn06.Eventer = factory.CreateF06();
            this.m_btn07.Eventer = factory.CreateF07();
            this.m_btn08.Eventer = factory.CreateF08();
            this.m_btn09.Eventer = factory.CreateF09();
            this.m_btn10.Eventer = factory.CreateF10();
            this.m_btn11.Eventer = factory.CreateF11();
            this.m_btn12.Eventer = factory.CreateF12();
        }
    }
}
