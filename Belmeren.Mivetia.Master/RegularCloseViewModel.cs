/*
 * Backs a confirmation window that ends a monthly regular contract partway through. The caller
 * supplies the MySqlFacade and sets Regular, and the user enters Price. Regist then confirms,
 * passes the database handle, Regular, operator info and price to
 * RegularManager.RegistCloseManthly, stores the result in IsRegist and closes the window.
 * RegistCommand stays disabled while no Regular is set or work is in progress.
 */
using Livet;
using Livet.EventListeners;
using Livet.Messaging;
using Livet.Messaging.Windows;
using System.Windows;
using System.Windows.Threading;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2.Calendar;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Master
{
    public class RegularCloseViewModel : BaseViewModel
    {
        /// <summary>
        /// Database handle from the constructor, passed unchanged to RegistCloseManthly.
        /// </summary>
        private MySqlFacade _db;
        private bool _IsRegist;
        private decimal _Price;
        private Regular _Regular;
        private Livet.Commands.ViewModelCommand _RegistCommand;

        public RegularCloseViewModel(MySqlFacade db)
            : base()
        {
            this._db = db;
        }

        /// <summary>
        /// 登録完了
        /// </summary>
        public bool IsRegist
        {
            get { return _IsRegist; }
            // Only Regist writes this, and no change notification is raised, so bindings do not
            // see updates; it holds the outcome of the last Regist call.
            private set
            {
                if (_IsRegist == value)
                    return;
                _IsRegist = value;
            }
        }

        /// <summary>
        /// 請求額
        /// </summary>
        public decimal Price
        {
            get { return this._Price; }
            set
            {
                if (this._Price == value)
                    return;
                this._Price = value;
                this.RaisePropertyChanged("Price");
            }
        }
        /// <summary>
        /// 定期便情報
        /// </summary>
        public Regular Regular
        {
            get { return _Regular; }
            set
            {
                if (this._Regular == value)
                    return;
                this._Regular = value;
                this.RaisePropertyChanged("Regular");
            }
        }

        /// <summary>
        /// 登録コマンド
        /// </summary>
        public Livet.Commands.ViewModelCommand RegistCommand
        {
            get
            {
                if (_RegistCommand == null)
                    _RegistCommand = new Livet.Commands.ViewModelCommand(Regist, CanRegist);
                return _RegistCommand;
            }
        }

        /// <summary>
        /// 登録コマンドを実行可能か
        /// </summary>
        /// <returns></returns>
        public bool CanRegist()
        {
            if (IsWorking)
                return false;
            // Regist reads Regular.SlipType straight away, so the command stays off until a
            // Regular is assigned.
            if (Regular == null)
                return false;
            return true;
        }

        /// <summary>
        /// 登録処理
        /// </summary>
        public void Regist()
        {
            // Any SlipType other than RegularMonthly is labelled 常駐便 in the prompt.
            var slipType = this.Regular.SlipType == SlipTypes.RegularMonthly ? "定期便" : "常駐便";
            var message = new ConfirmationMessage($"月極{slipType}を途中解約します。よろしいですか?", "月極途中解約", MessageBoxImage.None, MessageBoxButton.YesNo, MessageBoxResult.No, "ConfirmBox");
            this.Messenger.Raise(message);
            if (message.Response.HasValue && message.Response.Value)
            {
                this.IsWorking = true;
                try
                {
                    // IsWorking is reset even if the call throws; in that case the exception skips
                    // the window close below.
                    this.IsRegist = RegularManager.RegistCloseManthly(this._db, this.Regular, this.OperatorInfo, this.Price);
                }
                finally
                {
                    this.IsWorking = false;
                }

                // Closes whether RegistCloseManthly returned true or false; the caller can read
                // IsRegist to tell which.
                this.Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
            }
        }

        public void Initialize()
        {
        }

        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            // Adds RegistCommand to the commands refreshed by the base class.
            this.RegistCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// ウインドウのタイトルを設定する
        /// </summary>
        protected override void SetTitle()
        {
            // The title is fixed text but is assigned only once operator info exists.
            if (this._OperatorInfo != null)
                this.Title = $"月極途中解約";
        }
    }
}
