using System;

using Belmeren.dss.Forms2;

namespace Belmeren.dss.Business {
    /// <summary>
    /// CustomerChangedイベントのイベントデータを格納します。
    /// </summary>
    public sealed class CustomerEventArgs : EventArgs {

        /// <summary>
        /// 現在のインスタンスを初期化します。ID、編集状態の初期値を渡す必要あります。
        /// </summary>
        /// <param name="id"></param>
        /// <param name="state"></param>
        public CustomerEventArgs(int id, EditState state) {
            // Id can only be set here; EditState may be changed later by handlers.
            this.Id = id;
            this.EditState = state;
        }

        /// <summary>
        /// 編集状態を示す値を取得、または設定します。
        /// </summary>
        public EditState EditState {
            get;
            set;
        }

        /// <summary>
        /// 顧客IDを取得します。
        /// </summary>
        public int Id {
            get;
            private set;
        }
    }
}
