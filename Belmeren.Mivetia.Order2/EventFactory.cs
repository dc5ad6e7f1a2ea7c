/*
 * Supplies the Eventer for each function key slot, F1 to F12, of an order form. Every action it
 * creates is bound to the form passed to the constructor. Slots F1 to F11 are virtual and by
 * default return a NullEventer, whose empty caption makes FunctionButton disable the button, so a
 * subclass overrides only the slots its screen uses. F12 cannot be overridden and always yields a
 * close action, so every screen built from a subclass keeps the same close key with the same
 * colors.
 */
using System.Drawing;

namespace Belmeren.Mivetia.Order2
{
    public abstract class EventFactory
    {
        #region フィールド

        /// <summary>
        /// 伝票確認画面
        /// </summary>
        protected BaseOrderForm2	m_orderForm;

        #endregion

        #region コンストラクタ

        /// <summary>
        /// そのインスタンスを初期化します。
        /// </summary>
        protected EventFactory( BaseOrderForm2 orderForm ) {
        	// Every Eventer created below receives this form, so each action runs against the form
        	// that owns the factory.
        	m_orderForm	= orderForm;
        }

        #endregion

        #region パブリック メソッド

        /// <summary>
        /// 待機状態に移行する処理を生成します。
        /// </summary>
        public virtual Eventer CreateF01(){
            // A fresh NullEventer is returned on each call; its Execute does nothing, and
            // FunctionButton disables the button because the caption is empty.
            return new NullEventer(m_orderForm);
        }
        /// <summary>
        /// 登録可能な状態に移行する処理を生成します。
        /// </summary>
        public virtual Eventer CreateF02(){
            return new NullEventer(m_orderForm);
        }
        /// <summary>
        /// 伝票を初期化する処理を生成します。
        /// </summary>
        public virtual Eventer CreateF03(){
            return new NullEventer(m_orderForm);
        }
        /// <summary>
        /// 伝票を編集可能な状態に移行する処理を生成します。
        /// </summary>
        public virtual Eventer CreateF04(){
            return new NullEventer(m_orderForm);
        }
        /// <summary>
        /// 伝票を登録する処理を生成します。
        /// </summary>
        public virtual Eventer CreateF05(){
            return new NullEventer(m_orderForm);
        }
        /// <summary>
        /// 伝票を削除する処理を生成します。
        /// </summary>
        public virtual Eventer CreateF06(){
            return new NullEventer(m_orderForm);
        }
        /// <summary>
        /// 表示対象とする次のインスタンスに移動する処理を生成します。
        /// </summary>
        public virtual Eventer CreateF07(){
            return new NullEventer(m_orderForm);
        }
        /// <summary>
        /// 表示対象とする前のインスタンスに移動する処理を生成します。
        /// </summary>
        public virtual Eventer CreateF08(){
            return new NullEventer(m_orderForm);
        }
        /// <summary>
        /// F9 to F11 have the same empty default as the documented slots above.
        /// </summary>
        public virtual Eventer CreateF09(){
            return new NullEventer(m_orderForm);
        }
        public virtual Eventer CreateF10(){
            return new NullEventer(m_orderForm);
        }
        public virtual Eventer CreateF11(){
            return new NullEventer(m_orderForm);
        }
        /// <summary>
        /// 終了する処理を生成します。
        /// </summary>
        public Eventer CreateF12(){
            // The object initializer runs after the constructor, so these colors replace the
            // Transparent and WindowText defaults set in Eventer.
            return new CloseEventer(m_orderForm,"閉じる(F12)"){BackColor=Color.MistyRose,ForeColor=Color.DarkRed};
        }

        #endregion
    }
}
