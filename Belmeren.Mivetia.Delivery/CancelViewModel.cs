/*
 * Backs a dialog that cancels one delivery slip. Assigning Delivery looks up a cancellation Price
 * for its pattern. AcceptCommand passes the operator and that price to the delivery's Cancel,
 * records success in IsAccept, reports the result through a "MessageBox" message and then closes
 * the window. CloseCommand closes the window without cancelling. The view reacts to the
 * "MessageBox" and "Close" message keys, and a caller can read IsAccept after the window closes to
 * learn whether the slip was cancelled.
 */
using Livet.Commands;
using Livet.Messaging.Windows;

using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Win32;
using Livet.Messaging;
using System.Windows;

namespace Belmeren.Mivetia.Delivery
{
    public sealed class CancelViewModel:Livet.ViewModel
    {
        #region プロパティ

        #region Delivery

        private Delivery _Delivery;

        /// <summary>
        /// Deliveryを変更を取得または設定します。
        /// </summary>
        public Delivery Delivery
        {
            get { return _Delivery; }
            set
            {
                // Equals(object, object) makes a null-to-null assignment a no-op; a null value is
                // stored but leaves Price at its previous amount.
                if (Equals(_Delivery, value))
                    return;

                _Delivery = value;
                RaisePropertyChanged("Delivery");
                if (value != null)
                {
                    // Each time a different delivery is assigned, the price is recomputed from its
                    // PatternId; going through the Price setter also raises that property's change
                    // notice and refreshes AcceptCommand.
                    Price = Delivery.GetCencelPrice(value.PatternId);
                }
            }
        }
        #endregion Delivery
        #region IsAccept

        private bool _IsAccept;

        /// <summary>
        /// IsAcceptを変更を取得または設定します。
        /// </summary>
        public bool IsAccept
        {
            get { return _IsAccept; }
            set
            {
                if (_IsAccept == value)
                    return;

                _IsAccept = value;
                RaisePropertyChanged("IsAccept");
            }
        }

        #endregion
        #region OperatorInfo

        private OperatorInfo _OperatorInfo;

        /// <summary>
        /// OperatorInfoを変更を取得または設定します。
        /// </summary>
        public OperatorInfo OperatorInfo
        {
            get { return _OperatorInfo; }
            set
            {
                if (Equals(_OperatorInfo, value))
                    return;

                _OperatorInfo = value;
                RaisePropertyChanged("OperatorInfo");

            }
        }
        #endregion OperatorInfo

        #region Price
        /// <summary>
        /// Price
        /// </summary>
        private decimal _Price;
        public decimal Price
        {
            get
            {
                return _Price;
            }
            set
            {
                if (_Price == value)
                    return;
                _Price = value;
                RaisePropertyChanged("Price");
                // Lets controls bound to AcceptCommand requery their state whenever the amount
                // changes.
                AcceptCommand.RaiseCanExecuteChanged();
            }
        }



        #endregion

        #endregion プロパティ

        #region コマンド
        #region AcceptCommand

        private ViewModelCommand _AcceptCommand;

        public ViewModelCommand AcceptCommand
        {
            get
            {
                if (_AcceptCommand == null)
                    _AcceptCommand = new ViewModelCommand(Accept);
                return _AcceptCommand;
            }
        }
        public void Accept()
        {
            // Cancel receives the Price currently held, which the Delivery setter filled, so
            // Delivery must already be set when Accept runs.
            if (Delivery.Cancel(OperatorInfo, Price))
            {
                // A failed cancel leaves IsAccept at false.
                IsAccept = true;
                Messenger.Raise(new InformationMessage
                (
                    "伝票をキャンセルしました。",
                    "配車",
                    "MessageBox"
                ));
            }
            else
            {
                Messenger.Raise(new InformationMessage
                (
                    "伝票のキャンセルに失敗しました。",
                    "配車",
                    "MessageBox"
                ));
            }
            // The window is closed after either message has been raised, whatever the outcome of
            // Cancel.
            Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
        }
        #endregion

        #region CloseCommand

        private ViewModelCommand _CloseCommand;

        public ViewModelCommand CloseCommand
        {
            get
            {
                if (_CloseCommand == null)
                    _CloseCommand = new ViewModelCommand(Close);
                return _CloseCommand;
            }
        }

        public void Close()
        {
            Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
        }
        #endregion
        #endregion コマンド

        #region メソッド
        public void Initialize()
        {
        }
        #endregion
    }
}
