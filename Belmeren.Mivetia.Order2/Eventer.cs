using System.Diagnostics;
using System.Drawing;
using Belmeren.Mivetia.Common;

namespace Belmeren.Mivetia.Order2
{
    /// <summary>
    /// Eventer は FunctionButton を制御するオブジェクトの基底です。
    /// </summary>
    public abstract class Eventer {
        #region フィールド
        /// <summary>
        /// 伝票確認画面
        /// </summary>
        protected BaseOrderForm2	m_orderForm;

        /// <summary>
        /// 表示文字列
        /// </summary>
        private string	m_caption;

        /// <summary>
        /// Button.Enable プロパティに対応するフィールドです。
        /// </summary>
        protected bool  m_disabled;
        
        /// <summary>
        /// Text given to the button's tooltip. FunctionButton reads it on assignment and again
        /// after each click.
        /// </summary>
        private string		m_toolTip;
        
        /// <summary>
        /// FunctionButton.BackColor プロパティに対応するフィールドです。
        /// </summary>
        private Color		m_backColor = Color.Transparent;
        
        /// <summary>
        /// FunctionButton.ForeColor プロパティに対応するフィールドです。
        /// </summary>
        private Color		m_foreColor = SystemColors.WindowText;

        #endregion
        #region コンストラクタ

		/// <summary>
		/// 新しく初期化されたインスタンスを返します。
		/// </summary>
		protected Eventer( BaseOrderForm2 orderForm,string caption ) {
			// Caption is fixed for the life of the instance; an empty or null caption disables the
			// bound button.
			m_orderForm	= orderForm;
			m_caption		= caption;
		}

		#endregion
		
		#region パブリック プロパティ

        public Color BackColor {
            [DebuggerNonUserCode]
            get {
            	return m_backColor;
        	}
        	set {
        		m_backColor=value;
        	}
        }
        /// <summary>
        /// 表示文字列を取得します。
        /// </summary>
        public string Caption {
            [DebuggerNonUserCode]
            get{
            	return m_caption;
            }
        }
        /// <summary>
        /// 使用可能か否かをを取得します。
        /// </summary>
        public bool Disabled {
            // Read by FunctionButton only when the Eventer is assigned, so changing it later does
            // not update an already-bound button.
            [DebuggerNonUserCode]
            get{
            	return m_disabled;
            }
            set {
                m_disabled = value;
            }
        }
        
        /// <summary>
        /// フォント色
        /// </summary>
        public Color ForeColor {
            [DebuggerNonUserCode]
            get {
            	return m_foreColor;
        	}
        	set {
        		m_foreColor=value;
        	}
        }
        
        public string ToolTip{
            [DebuggerNonUserCode]
            get{
            	return m_toolTip;
            }
            set{
            	m_toolTip=value;
            }
        }

        #endregion

        #region 抽象メソッド
        /// <summary>
        /// 関連づけられた処理を実行します。
        /// </summary>
        public abstract void Execute();

        #endregion
        
        #region プロテクト メソッド
		/// <summary>
        /// ステータスによる使用可能、不可能の判断
        /// </summary>
        protected void SetDisableByStatus() {
			// Only these three statuses disable the action; every other status, including 受付,
			// leaves it enabled.
			if (m_orderForm.Status == SlipStatus.Arranged || m_orderForm.Status == SlipStatus.InLoad ||		// 使用不可
				m_orderForm.Status == SlipStatus.Deliver ) {
				m_disabled = true;
				return;
			}

			// 使用可能
			m_disabled = false;
			return;
		}

        #endregion
    }
}
