/*
 * Concrete actions for function buttons, each routing a click to one method of the order form.
 * Most Execute methods save the form cursor, show the wait cursor, call the form, and restore the
 * saved cursor in a finally block, so an exception from the form call still puts the cursor back.
 * Constructors set the tooltip text and, for some actions, a disabled state computed from the form
 * at that moment. FunctionButton copies that state when the Eventer is assigned, so a later change
 * in the form is reflected only after a new Eventer is assigned. The real work lives in the form
 * methods; these classes only choose which one to call.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Belmeren.Mivetia.Order2
{
    public sealed class AcceptEventer: Eventer{
        
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public AcceptEventer( BaseOrderForm2 orderForm, string caption):base(orderForm,caption){
            ToolTip = "伝票を登録可能な状態に移行します。";
        }
        
        /// <summary>
        /// Calls ChangeToAccept under the wait cursor; the cursor saved beforehand is restored even
        /// if the call throws.
        /// </summary>
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                m_orderForm.ChangeToAccept();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }
    }
    /// <summary>
    /// Cancel メニューに対応したオブジェクトです。
    /// </summary>
    public sealed class CancelEventer: Eventer{
        #region コンストラクタ

        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public CancelEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            ToolTip = "画面を登録可能な状態にします。";
        }

        #endregion
        #region パブリック メソッド

        /// <summary>
        /// 関連づけられた処理を実行します。
        /// </summary>
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                // Same cursor pattern as the other actions, calling Cancel on the form.
                m_orderForm.Cancel();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }

        #endregion
    }

    public sealed class ClearEventer: Eventer{
        
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public ClearEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            ToolTip = "設定された伝票情報を初期化します。";
        }
        
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                // Calls Clear on the form; the cursor is restored whether or not it succeeds.
                m_orderForm.Clear();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }
    }

    public sealed class CloseEventer: Eventer{
        
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public CloseEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            ToolTip = "画面を閉じます。";
        }
        
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                // If closing disposes the form and its buttons, FunctionButton's null check after
                // Execute keeps the click handler from touching the disposed tooltip.
                m_orderForm.Close();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }
    }
    public sealed class CountEventer: Eventer{
        
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public CountEventer( BaseOrderForm2 orderForm):base( orderForm,orderForm.CurrentIndexString ){
            ToolTip = "現在のページ数を表示します。";
        }
        
        /// <summary>
        /// Display only: clicking does nothing.
        /// </summary>
        public override void Execute(){
        }
    }

    /// <summary>
    /// Delete メニューに対応したオブジェクトです。
    /// </summary>
    public sealed class DeleteEventer: Eventer{
        #region コンストラクタ

        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public DeleteEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            ForeColor = Color.Red;
            ToolTip = "伝票を削除します。";

			// Disables deletion when the form status is Arranged, InLoad or Deliver; any other
			// status leaves it enabled. The check runs only here, at construction, after the
			// colors and tooltip are set.
			SetDisableByStatus();
        }

        #endregion
        #region パブリック メソッド

        /// <summary>
        /// 関連づけられた処理を実行します。
        /// </summary>
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
            	m_orderForm.DeleteOrder();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }

        #endregion
    }

    /// <summary>
    /// 配送履歴の表示に対応したオブジェクトです。
    /// </summary>
    public sealed class HistoryEventer: Eventer{
        #region コンストラクタ

        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public HistoryEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            ToolTip = "依頼主の配送履歴を表示します。";
        }

        #endregion
        #region パブリック メソッド

        /// <summary>
        /// 関連づけられた処理を実行します。
        /// </summary>
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                // Calls SetHistoryControl on the form under the wait cursor.
                m_orderForm.SetHistoryControl();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }

        #endregion
    }

    public sealed class MapEventer: Eventer{
        
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public MapEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            // Spaces are removed from the caption to build the first tooltip, so a caption of "地
            // 図" gives "地図を表示します。". A null caption throws here, since Replace is called on it.
            ToolTip = caption.Replace(" ","")+"を表示します。";
        }
        
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                // Toggles on IsShowMap: when it is true, SetAccountControl is called with "地 図"
                // and the tooltip is changed to offer the map; otherwise SetMapControl is called
                // with "請 求 先" and the tooltip offers the billing side. FunctionButton reapplies
                // the tooltip after Execute, but the button text keeps the constructor caption.
                if( m_orderForm.IsShowMap ){
                    m_orderForm.SetAccountControl("地 図");
                    ToolTip = "地図を表示します。";
                }else{
                    m_orderForm.SetMapControl("請 求 先");
                    ToolTip = "請求先を表示します。";
                }
            }finally{
                m_orderForm.Cursor = cur;
            }
        }
    }
    
    public sealed class ModifyEventer: Eventer{
        
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public ModifyEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            ToolTip = "画面を編集可能な状態に変更します。";
            // With no current slip the button keeps the default enabled state; otherwise it is
            // disabled exactly when the current slip's 削除フラグ is true.
            if( orderForm.Current!=null ){
            	Disabled = orderForm.Current.削除フラグ;
            }
        }
        
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                // Calls ChangeToModify on the form; the cursor saved beforehand is restored in
                // finally.
                m_orderForm.ChangeToModify();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }
    }

    /// <summary>
    /// F7 に対応したオブジェクトです。
    /// </summary>
    public sealed class NextEventer: Eventer{
        #region コンストラクタ

        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public NextEventer( BaseOrderForm2 orderForm,string name):base(orderForm,name){
        	// Disabled when the form reports it is on the last slip; the value is read once, at
        	// construction, and a move does not update it.
        	m_disabled = m_orderForm.Last;
            ToolTip = "次の伝票を表示します。";
        }

        #endregion
        #region パブリック メソッド

        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                // Calls MoveNext on the form under the wait cursor.
                m_orderForm.MoveNext();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }

        #endregion
    }

    /// <summary>
    /// Placeholder for unused slots. The one-argument constructor passes an empty caption, which
    /// makes FunctionButton disable the button.
    /// </summary>
    public sealed class NullEventer: Eventer{
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public NullEventer( BaseOrderForm2 orderForm):this(orderForm,""){
		}
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
		public NullEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
        }
        
        /// <summary>
        /// Does nothing. With an empty caption the button is disabled, so this is reached only
        /// through FunctionButton.Execute or when a caption was given.
        /// </summary>
        public override void Execute(){
        }
    }

    /// <summary>
    /// 前の伝票への移動に対応したオブジェクトです。
    /// </summary>
    public sealed class PreviousEventer: Eventer{
        #region コンストラクタ

        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public PreviousEventer( BaseOrderForm2 orderForm,string name):base(orderForm,name){
        	// Disabled when the form reports it is on the first slip; read once, at construction,
        	// like NextEventer.
        	m_disabled = m_orderForm.First;
            ToolTip = "前の伝票を表示します。";
        }

        #endregion
        #region パブリック メソッド

        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                // Calls MovePrevious on the form under the wait cursor.
                m_orderForm.MovePrevious();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }

        #endregion
    }

    public sealed class PrintBillEventer: Eventer{
        
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public PrintBillEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            ToolTip = "伝票の単発請求書（都度請求）を印刷します。この請求は印刷のみで発行はされません。";
        }
        
        public override void Execute(){
            // Calls PrintBill directly, without the wait cursor or finally block that most other
            // actions use.
            m_orderForm.PrintBill();
        }
    }
    public sealed class RegistEventer: Eventer{
        
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public RegistEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            ToolTip = "伝票を登録します。";
        }
        
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                // Calls Regist on the form; the cursor is restored in finally.
                m_orderForm.Regist();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }
    }
    public class RequestTranportEventer: Eventer {
    	/// <summary>
    	/// 新しく初期化されたインスタンスを返します。
    	/// </summary>
    	public RequestTranportEventer( BaseOrderForm2 orderForm, string caption ): base( orderForm, caption ) {
    		ToolTip = "配車指示書設定画面を表示します。";
    	}
    	public override void Execute() {
    		var cur = m_orderForm.Cursor;
    		m_orderForm.Cursor = Cursors.WaitCursor;
    		try {
    			// Calls RequestTranport on the form under the wait cursor.
    			m_orderForm.RequestTranport();
    		} finally {
    			m_orderForm.Cursor = cur;
    		}
    	}
    }
    
    public sealed class SearchHandEventer: Eventer{
        
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public SearchHandEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            ToolTip = "ハンドによる配送の交通手段と費用を調べるため Google Map を起動します。";
        }
        
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                // Calls SearchHand on the form under the wait cursor.
                m_orderForm.SearchHand();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }
    }

    public sealed class SearchRouteEventer: Eventer{
        
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public SearchRouteEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            ToolTip = "地図経路検索画面を起動します。";
        }
        
        public override void Execute(){
        	// Calls SearchRoute directly, with no cursor change, like PrintBillEventer.
        	m_orderForm.SearchRoute();
        }
    }

    public sealed class SwapClientEventer: Eventer{
        
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public SwapClientEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            ToolTip = "依頼主と荷受先の顧客情報を入れ替えます。";
        }
        
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                // Calls SwapClientRecipt on the form under the wait cursor.
                m_orderForm.SwapClientRecipt();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }
    }
    public sealed class SwapReceiptEventer: Eventer{
        
        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public SwapReceiptEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            ToolTip = "荷受先と荷届先の顧客情報を入れ替えます。";
        }
        
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                // Calls SwapReciptDeliver on the form under the wait cursor.
                m_orderForm.SwapReciptDeliver();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }
    }

    public sealed class UpdateEventer: Eventer{

		/// <summary>
		/// Passed unchanged to UpdateData on every Execute; true when the constructor argument is
		/// omitted.
		/// </summary>
		private readonly bool _isFix;

		/// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public UpdateEventer( BaseOrderForm2 orderForm, string caption, bool isFix = true):base(orderForm,caption){
			_isFix = isFix;
        }
        
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                m_orderForm.UpdateData(_isFix);
            }finally{
                m_orderForm.Cursor = cur;
            }
        }
    }

    /// <summary>
    /// F1 に対応したオブジェクトです。
    /// </summary>
    public sealed class WaitEventer: Eventer{
        #region コンストラクタ

        /// <summary>
        /// 新しく初期化されたインスタンスを返します。
        /// </summary>
        public WaitEventer( BaseOrderForm2 orderForm,string caption):base(orderForm,caption){
            ToolTip = "待機状態に移行します。";
        }

        #endregion
        #region パブリック メソッド

        /// <summary>
        /// 関連づけられた処理を実行します。
        /// </summary>
        public override void Execute(){
            var cur = m_orderForm.Cursor;
            m_orderForm.Cursor = Cursors.WaitCursor;
            try{
                // Calls ChangeToWait on the form under the wait cursor.
                m_orderForm.ChangeToWait();
            }finally{
                m_orderForm.Cursor = cur;
            }
        }

        #endregion
    }
}
