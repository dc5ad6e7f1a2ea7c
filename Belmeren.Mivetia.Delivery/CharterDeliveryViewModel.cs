/*
 * Lists charter delivery slips, narrows them by status and pattern checkboxes, and dispatches or
 * opens the selected one. Each of the four status flags calls SetDeliveries when it changes. The
 * overridden Filter keeps a slip by its status and its checked pattern, and Update reloads the
 * unfiltered OriginDeliveries. Alocate asks for confirmation, then dispatches the selected slip on
 * a worker thread while IsWorking is set. Detail opens one CharterOrderForm per order and keeps
 * each form in Forms so that Dispose can close it.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.Editors;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Win32;

using Livet.Commands;
using MessageBox = System.Windows.MessageBox;
using Livet.Messaging.IO;
using Belmeren.Mivetia.Reports;

namespace Belmeren.Mivetia.Delivery
{
    public sealed class CharterDeliveryViewModel : BaseDeliveryViewModel<CharterDelivery>
    {
        #region プロパティ

        #region Forms

        /// <summary>
        /// Order forms opened by Detail; Detail checks them to avoid a second window for the same
        /// order, and Dispose closes and disposes them.
        /// </summary>
        private List<CharterOrderForm> _Forms;

        public List<CharterOrderForm> Forms
        {
            get { return _Forms; }
            set
            {
                if (Equals(_Forms, value)) return;
                _Forms = value;
                RaisePropertyChanged("Forms");
            }
        }

        #endregion Forms

        #region Business

        private bool _Business;

        public bool IsBusiness
        {
            get { return _Business; }
            set
            {
                if (_Business == value)
                    return;

                _Business = value;
                RaisePropertyChanged("IsBusiness");
                SetDeliveries();
            }
        }

        #endregion Business

        #region Finish

        private bool _IsFinish;

        public bool IsFinish
        {
            get { return _IsFinish; }
            set
            {
                if (_IsFinish == value)
                    return;

                _IsFinish = value;
                RaisePropertyChanged("IsFinish");
                SetDeliveries();
            }
        }

        #endregion Finish

        #region Fixed

        private bool _IsFixed;

        public bool IsFixed
        {
            get { return _IsFixed; }
            set
            {
                if (_IsFixed == value)
                    return;

                _IsFixed = value;
                RaisePropertyChanged("IsFixed");
                SetDeliveries();
            }
        }

        #endregion IsFixed

        #region IsModified

        private bool _IsModified;

        public bool IsModified
        {
            get { return _IsModified; }
            private set
            {
                if (_IsModified == value)
                    return;

                _IsModified = value;
                RaisePropertyChanged("IsModified");
            }
        }

        #endregion IsModified

        #region Notyet

        private bool _Notyet;

        public bool IsNotyet
        {
            get { return _Notyet; }
            set
            {
                if (Equals(_Notyet, value))
                    return;

                _Notyet = value;
                RaisePropertyChanged("IsNotyet");
                SetDeliveries();
            }
        }

        #endregion Notyet

        #endregion

        #region コンストラクタ

        /// <summary>
        /// IsNotyet and IsBusiness each switch on and call SetDeliveries; IsFinish = false equals
        /// the field's default, so its setter returns without refreshing, and IsFixed stays off.
        /// </summary>
        public CharterDeliveryViewModel()
        {
            Forms = new List<CharterOrderForm>();
            IsNotyet = true;
            IsBusiness = true;
            IsFinish = false;
            Deliveries = new ObservableCollection<CharterDelivery>();
        }
        #endregion

        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);

            // Each tracked form is closed and disposed before the list is emptied; nothing is done
            // to the forms when disposing is false.
            if (disposing && (Forms != null))
            {
                foreach (var form in Forms)
                {
                    form.Close();
                    form.Dispose();
                }
                Forms.Clear();
            }
        }

        /// <summary>
        /// Dispatch is allowed only when no work is running, a slip is selected and its status is
        /// neither Dispatched nor Fixed; any other status, such as NotYet or Start, passes.
        /// </summary>
        public override bool CanAlocate()
        {
            if (IsWorking) return false;
            if (SelectedDelivery == null) return false;
            var status = SelectedDelivery.Status;

            if (status == SlipStatus.Dispatched) return false;
            if (status == SlipStatus.Fixed) return false;

            return true;
        }

        public async override void Alocate()
        {
            // The default button is No, so pressing Enter does not dispatch.
            var result = MessageBox.Show("配車します。よろしいですか?", "配車",
                MessageBoxButton.YesNo,
                MessageBoxImage.None,
                MessageBoxResult.No);

            if (result == MessageBoxResult.Yes)
            {
                // IsWorking stays true for the whole dispatch, which makes CanAlocate return false
                // until it is over.
                IsWorking = true;
                await Task.Run(() =>
                {
                    // The selection is captured first because a successful dispatch clears
                    // SelectedDelivery before the notice reads the order and driver codes.
                    var delivery = SelectedDelivery;
                    if (delivery.Alocate(OperatorInfo))
                    {
                        SelectedDelivery = null;
                        Update();
                        // SHMessageBoxCheck takes a registry value name as its last argument and
                        // uses it to remember when the user suppresses this notice.
                        NativeMethods.SHMessageBoxCheck
                        (
                            System.IntPtr.Zero,
                            $"配車しました。\n\n伝票番号 = [{delivery.OrderCode}]\nドライバーコード = [{delivery.DriverCode}]",
                            "登録完了",
                            0, 0,
                            "Belmeren.dss.Business.DeliveryForm.RunDeliverSpot02"
                        );
                    }
                    else
                    {
                        MessageBox.Show("配車に失敗しました。", "配車", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    }
                });

                IsWorking = false;
            }
        }

        public override void Detail()
        {
            // The finally block resets the wait cursor on every exit, including the early return
            // after an already open form is found.
            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                // Null and disposed forms are skipped, so an order whose form has been disposed
                // can be opened anew.
                foreach (var form in Forms.Where(f => (f != null) && (f.IsDisposed == false)))
                {
                    if (form.OrderId == SelectedDelivery.OrderId)
                    {
                        var handle = WindowHelper.GetCurrentWindowHandle();
                        NativeMethods.SHMessageBoxCheck
                        (
                            handle, "選択された伝票はすでに開かれています。",
                            "伝票詳細", 0, 0,
                            "Belmeren.dss.Business.DeliveryForm.ShowOrderEditForm"
                        );
                        // If the form was disposed while the notice was up, the loop stops and a
                        // new form is opened below instead of activating that one.
                        if (form.IsDisposed)
                            break;
                        // FLASHWINFO requires cbSize to be the structure's size; uCount 5 and
                        // dwTimeout 400 flash the window five times at 400-millisecond intervals.
                        var item = new NativeMethods.FLASHWINFO();
                        item.cbSize = (uint)Marshal.SizeOf(item);
                        item.hwnd = handle;
                        item.dwFlags = (uint)handle;
                        item.dwTimeout = 400;
                        item.uCount = 5;

                        NativeMethods.FlashWindowEx(ref item);
                        form.Activate();

                        return;
                    }
                }

                // The new form gets the operator and the first order matching the selected
                // OrderId, or null when the search finds none, and it is added to Forms before
                // being shown.
                var frm = new CharterOrderForm();
                frm.OperatorInfo = OperatorInfo;
                var searcher = new OrderSearcher();
                searcher.OrderId = SelectedDelivery.OrderId;
                frm.Current = searcher.GetCollection().FirstOrDefault();
                Forms.Add(frm);
                frm.Show();
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        #region メソッド

        protected override ObservableCollection<CharterDelivery> Filter(IEnumerable<CharterDelivery> origin)
        {
            // Without loaded patterns, every slip passes unfiltered, and the status flags are
            // ignored as well.
            if (Patterns == null)
            {
                return new ObservableCollection<CharterDelivery>(origin);
            }
            var patterns = Patterns.Where(p => p.IsChecked);

            // A slip stays when its status matches a switched-on flag; for example, with only
            // IsNotyet and IsBusiness on, NotYet and Start slips stay while Finish and Fixed ones
            // drop.
            var deliveries = origin.Where(d =>
            {
                var status = d.Status;
                if (IsNotyet && (status == SlipStatus.NotYet)) return true;
                if (IsBusiness && (status == SlipStatus.Start)) return true;
                if (IsFinish && (status == SlipStatus.Finish)) return true;
                if (IsFixed && (status == SlipStatus.Fixed)) return true;
                return false;
            });

            return new ObservableCollection<CharterDelivery>
            (
                deliveries.Join(patterns, d => d.PatternId, p => p.Id, (d, p) => d)
            );
        }

        /// <summary>更新</summary>
        public override void Update()
        {
            // Replaces OriginDeliveries with a freshly loaded set of charter slips.
            OriginDeliveries = CharterDeliveries.Create();
        }
        #endregion メソッド
    }
}
