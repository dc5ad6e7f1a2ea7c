/*
 * Backs the spot delivery list screen: it filters the loaded deliveries by status, by day or by
 * period, and by pattern, and runs commands on the selected delivery. Each status and day flag
 * setter calls SetDeliveries when its value changes, and Filter reads those flags together with
 * IsPeriodMode, BeginDate, EndDate and the checked Patterns. Most actions share one order of
 * steps: a Can method checks IsWorking and SelectedDelivery.Status, the user confirms, IsWorking
 * is raised, and a business call runs on a worker task. On success the action clears
 * SelectedDelivery and calls Update, which reloads OriginDeliveries from SpotDeliveries.Create().
 * Order edit windows opened by Detail are kept in Forms so that Dispose can close them.
 */
using Livet;
using Livet.Commands;
using Livet.EventListeners;
using Livet.Messaging;
using Livet.Messaging.IO;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// スポット配車のビューモデルです。
    /// </summary>
    public sealed class SpotDeliveryViewModel : BaseDeliveryViewModel<SpotDelivery>
    {
        #region プロパティ

        /// <summary>
        /// スポット配車表スケジュールフォーマットを取得または設定します。
        /// </summary>
        public DateTimeFormatType DeliverySpotScheduleFormat
        {
            // The setter raises PropertyChanged only on a real change. SetDateTimeFormat switches
            // on SystemInfo.DeliverySpotScheduleFormat, not on this property, so setting this
            // alone leaves ScheduleFormat and ScheduleMask as they are.
            set
            {
                if (_DeliverySpotScheduleFormat != value)
                {
                    _DeliverySpotScheduleFormat = value;
                    RaisePropertyChanged("DeliverySpotScheduleFormat");
                }
            }
            get { return _DeliverySpotScheduleFormat; }
        }
        /// <summary>
        /// Starts as DateTime, the case that shows both date and time.
        /// </summary>
        private DateTimeFormatType _DeliverySpotScheduleFormat = DateTimeFormatType.DateTime;

        /// <summary>
        /// スポット配車表スケジュール表示形式を取得または設定します。
        /// </summary>
        public String ScheduleFormat
        {
            // Holds a .NET date format string chosen by SetDateTimeFormat. For example, "MM/dd
            // HH:mm" renders 3 July at 14:05 as "07/03 14:05".
            set
            {
                if (_ScheduleFormat != value)
                {
                    _ScheduleFormat = value;
                    RaisePropertyChanged("ScheduleFormat");
                }
            }
            get { return _ScheduleFormat; }
        }
        private String _ScheduleFormat;

        /// <summary>
        /// スポット配車表スケジュール入力マスクを取得または設定します。
        /// </summary>
        public String ScheduleMask
        {
            // Paired with ScheduleFormat by SetDateTimeFormat. It stays null when SystemInfo has
            // no instance or when the format type matches none of the three cases.
            set
            {
                if (_ScheduleMask != value)
                {
                    _ScheduleMask = value;
                    RaisePropertyChanged("ScheduleMask");
                }
            }
            get { return _ScheduleMask; }
        }
        private String _ScheduleMask;

        /// <summary>
        /// フォームリストを取得または設定します。
        /// </summary>
        public List<OrderEditForm> Forms
        {
            // object.Equals on a List compares references, so assigning the same list instance
            // raises nothing, even if its contents changed. Detail adds each order edit window it
            // opens here, and Dispose closes and disposes every window in the list.
            set
            {
                if (!object.Equals(_Forms, value))
                {
                    _Forms = value;
                    RaisePropertyChanged("Forms");
                }
            }
            get { return _Forms; }
        }
        private List<OrderEditForm> _Forms;

        /// <summary>
        /// 翌日以降を取得または設定します。
        /// </summary>
        public Boolean IsAfter
        {
            // In day mode, Filter uses this flag to match receipt schedule dates two or more days
            // after today. Like every status and day flag, it calls SetDeliveries only when the
            // value actually changes.
            set
            {
                if (_IsAfter != value)
                {
                    _IsAfter = value;
                    RaisePropertyChanged("IsAfter");
                    SetDeliveries();
                }
            }
            get { return _IsAfter; }
        }
        private Boolean _IsAfter;

        /// <summary>
        /// 昨日を取得または設定します。
        /// </summary>
        public Boolean IsYesterday
        {
            // Filter matches every date before today with this flag, not only yesterday. A
            // delivery with no ReceiptSchedule falls into this group, because its date becomes
            // DateTime.MinValue.
            set
            {
                if (_IsYesterday != value)
                {
                    _IsYesterday = value;
                    RaisePropertyChanged("IsYesterday");
                    SetDeliveries();
                }
            }
            get { return _IsYesterday; }
        }
        private Boolean _IsYesterday;

        /// <summary>
        /// 今日を取得または設定します。
        /// </summary>
        public Boolean IsToday
        {
            // In day mode, matches receipt schedule dates equal to DateTime.Today.
            set
            {
                if (_IsToday != value)
                {
                    _IsToday = value;
                    RaisePropertyChanged("IsToday");
                    SetDeliveries();
                }
            }
            get { return _IsToday; }
        }
        private Boolean _IsToday;

        /// <summary>
        /// 明日を取得または設定します。
        /// </summary>
        public Boolean IsTomorrow
        {
            // In day mode, matches dates exactly one day after today; later dates belong to
            // IsAfter.
            set
            {
                if (_IsTomorrow != value)
                {
                    _IsTomorrow = value;
                    RaisePropertyChanged("IsTomorrow");
                    SetDeliveries();
                }
            }
            get { return _IsTomorrow; }
        }
        private Boolean _IsTomorrow;

        /// <summary>
        /// 未配車を取得または設定します。
        /// </summary>
        public Boolean IsArrange
        {
            // Filter keeps deliveries whose status is SlipStatus.Arrange while this flag is on.
            set
            {
                if (_IsArrange != value)
                {
                    _IsArrange = value;
                    RaisePropertyChanged("IsArrange");
                    SetDeliveries();
                }
            }
            get { return _IsArrange; }
        }
        private Boolean _IsArrange;

        /// <summary>
        /// 配送中を取得または設定します。
        /// </summary>
        public Boolean IsDeliver
        {
            // Filter keeps deliveries whose status is SlipStatus.Deliver while this flag is on.
            set
            {
                if (_IsDeliver != value)
                {
                    _IsDeliver = value;
                    RaisePropertyChanged("IsDeliver");
                    SetDeliveries();
                }
            }
            get { return _IsDeliver; }
        }
        private Boolean _IsDeliver;

        /// <summary>
        /// 配送完了を取得または設定します。
        /// </summary>
        public Boolean IsFinish
        {
            // Filter keeps deliveries whose status is SlipStatus.Finish while this flag is on; the
            // constructor leaves it off.
            set
            {
                if (_IsFinish != value)
                {
                    _IsFinish = value;
                    RaisePropertyChanged("IsFinish");
                    SetDeliveries();
                }
            }
            get { return _IsFinish; }
        }
        private Boolean _IsFinish;

        /// <summary>
        /// 確定を取得または設定します。
        /// </summary>
        public Boolean IsFixed
        {
            // In Filter this flag selects SlipStatus.Cancel. The constructor leaves it off, so
            // cancelled slips are hidden at first.
            set
            {
                if (_IsFixed != value)
                {
                    _IsFixed = value;
                    RaisePropertyChanged("IsFixed");
                    SetDeliveries();
                }
            }
            get { return _IsFixed; }
        }
        private Boolean _IsFixed;

        /// <summary>
        /// 更新されたかどうかを取得または設定します。
        /// </summary>
        public Boolean IsModified
        {
            // Only code inside this class can assign the setter; the getter is public.
            private set
            {
                if (_IsModified != value)
                {
                    _IsModified = value;
                    RaisePropertyChanged("IsModified");
                }
            }
            get { return _IsModified; }
        }
        private Boolean _IsModified;

        /// <summary>
        /// 未受付を取得または設定します。
        /// </summary>
        public Boolean IsNotyet
        {
            // Filter keeps deliveries whose status is SlipStatus.NotYet while this flag is on.
            set
            {
                if (_IsNotyet != value)
                {
                    _IsNotyet = value;
                    RaisePropertyChanged("IsNotyet");
                    SetDeliveries();
                }
            }
            get { return _IsNotyet; }
        }
        private Boolean _IsNotyet;

        /// <summary>
        /// 受付済みを取得または設定します。
        /// </summary>
        public Boolean IsReceipt
        {
            // Filter keeps deliveries whose status is SlipStatus.Receipt while this flag is on.
            set
            {
                if (_IsReceipt != value)
                {
                    _IsReceipt = value;
                    RaisePropertyChanged("IsReceipt");
                    SetDeliveries();
                }
            }
            get { return _IsReceipt; }
        }
        private Boolean _IsReceipt;

        /// <summary>
        /// 予約済みを取得または設定します。
        /// </summary>
        public Boolean IsReserve
        {
            // Filter keeps deliveries whose status is SlipStatus.Reserve while this flag is on.
            set
            {
                if (_IsReserve != value)
                {
                    _IsReserve = value;
                    RaisePropertyChanged("IsReserve");
                    SetDeliveries();
                }
            }
            get { return _IsReserve; }
        }
        private Boolean _IsReserve;

        /// <summary>
        /// 求車中を取得または設定します。
        /// </summary>
        public Boolean IsSeekingCar
        {
            // Filter keeps deliveries whose status is SlipStatus.SeekingCar while this flag is on.
            // A change also calls SetDeliveries.
            set
            {
                if (_IsSeekingCar != value)
                {
                    _IsSeekingCar = value;
                    RaisePropertyChanged("_IsSeekingCar");
                    SetDeliveries();
                }
            }
            get { return _IsSeekingCar; }
        }
        private Boolean _IsSeekingCar;

        /// <summary>
        /// 配送地方面ありを取得または設定します。
        /// </summary>
        public Boolean UseHighwayClient
        {
            // This and the next three Use flags are copied from SystemInfo in the constructor.
            // None of their setters calls SetDeliveries, so changing them does not re-filter the
            // list.
            set
            {
                if (_UseHighwayClient != value)
                {
                    _UseHighwayClient = value;
                    RaisePropertyChanged("UseHighwayClient");
                }
            }
            get { return _UseHighwayClient; }
        }
        private Boolean _UseHighwayClient;

        /// <summary>
        /// 長距離深夜割増ありを取得または設定します。
        /// </summary>
        public Boolean UseHighwayNight
        {
            set
            {
                if (_UseHighwayNight != value)
                {
                    _UseHighwayNight = value;
                    RaisePropertyChanged("UseHighwayNight");
                }
            }
            get { return _UseHighwayNight; }
        }
        private Boolean _UseHighwayNight;

        /// <summary>
        /// 配送送り状ありを取得または設定します。
        /// </summary>
        public Boolean UsePrintTransport
        {
            set
            {
                if (_UsePrintTransport != value)
                {
                    _UsePrintTransport = value;
                    RaisePropertyChanged("UsePrintTransport");
                }
            }
            get { return _UsePrintTransport; }
        }
        private Boolean _UsePrintTransport;

        /// <summary>
        /// 求車機能ありを取得または設定します。
        /// </summary>
        public Boolean UseSeekingCar
        {
            set
            {
                if (_UseSeekingCar != value)
                {
                    _UseSeekingCar = value;
                    RaisePropertyChanged("UseSeekingCar");
                }
            }
            get { return _UseSeekingCar; }
        }
        private Boolean _UseSeekingCar;

        #endregion プロパティ

        #region コンストラクタ

        /// <summary>
        /// 初期化します。
        /// </summary>
        public SpotDeliveryViewModel()
        {
            // Forms is created first, so Detail and Dispose never meet a null list on a newly
            // built instance.
            Forms = new List<OrderEditForm>();

            // Each true assignment changes the field from its default false, so its setter raises
            // PropertyChanged and calls SetDeliveries. The false assignments match the default and
            // do nothing. The result is that every status except Finish and Cancel is shown at
            // first.
            IsNotyet = true;
            IsSeekingCar = true;
            IsArrange = true;
            IsReserve = true;
            IsReceipt = true;
            IsDeliver = true;
            IsFinish = false;
            IsFixed = false;

            // By default, day mode shows today and every earlier date, including slips with no
            // schedule.
            IsYesterday = true;
            IsToday = true;
            IsTomorrow = false;
            IsAfter = false;

            // Starts with an empty list until Update or the base class fills it.
            Deliveries = new ObservableCollection<SpotDelivery>();

            // Without a SystemInfo instance, the format strings stay null and all four Use flags
            // keep false.
            if (SystemInfo.HasInstance)
            {
                SetDateTimeFormat();
                UsePrintTransport = SystemInfo.UsePrintTransport;
                UseSeekingCar = SystemInfo.UseSeekingCar;
                UseHighwayClient = SystemInfo.IsHighwayClient;
                UseHighwayNight = SystemInfo.IsHighwayNight;
            }
        }

        #endregion コンストラクタ

        #region IDisposableインターフェース

        /// <summary>
        /// アンマネージ リソースの解放、またはリセットに関連付けられているアプリケーション定義のタスクを実行します。
        /// </summary>
        /// <param name="disposing">すべてのオブジェクトを解放するかどうか。</param>
        protected override void Dispose(Boolean disposing)
        {
            // The base class is disposed first. The order edit windows are handled afterwards, and
            // only for an explicit dispose.
            base.Dispose(disposing);

            // すべてのオブジェクトを解放する場合
            if ((disposing) && (Forms != null))
            {
                // Each window is closed before it is disposed. Clearing the list afterwards means
                // a second Dispose call finds nothing left to close.
                foreach (var form in Forms)
                {
                    form.Close();
                    form.Dispose();
                }
                Forms.Clear();
            }
        }

        #endregion IDisposableインターフェース

        #region メソッド

        /// <summary>
        /// 時間と日付のフォーマットを初期化します。
        /// </summary>
        private void SetDateTimeFormat()
        {
            // There is no default branch, so any other format type leaves ScheduleFormat and
            // ScheduleMask unchanged.
            switch (SystemInfo.DeliverySpotScheduleFormat)
            {
                case DateTimeFormatType.Time:
                    // Time only; 14:05 is shown as "14:05".
                    ScheduleFormat = "HH:mm";
                    ScheduleMask = "{time}";
                    break;
                case DateTimeFormatType.Date:
                    // Date only; 3 July is shown as "07/03".
                    ScheduleFormat = "MM/dd";
                    ScheduleMask = "mm/dd";
                    break;
                case DateTimeFormatType.DateTime:
                    // Date and time together; 3 July at 14:05 is shown as "07/03 14:05".
                    ScheduleFormat = "MM/dd HH:mm";
                    ScheduleMask = "mm/dd hh:mm";
                    break;
            }
        }

        #endregion メソッド

        #region タスク操作メソッド

        /// <summary>
        /// 配車処理が可能かどうかを取得します。
        /// </summary>
        /// <returns>配車処理が可能であれば OK を、不可能であれば NG を返します。</returns>
        public override Boolean CanAlocate()
        {
            // 作業中の場合
            if (IsWorking)
                return false;

            // 未選択の場合
            if (SelectedDelivery == null)
                return false;

            // ドライバーの指定が無い場合
            if (String.IsNullOrEmpty(SelectedDelivery.DriverInput))
                return false;

            // 状態で判定
            switch (SelectedDelivery.Status)
            {
                // Finished and cancelled slips cannot be allocated. Every other status passes, as
                // long as a driver code has been typed into DriverInput.
                case SlipStatus.Finish:
                case SlipStatus.Cancel:
                    return false;
            }

            // Reached only when work is idle, a row is selected, a driver is entered and the
            // status is neither Finish nor Cancel.
            return true;
        }

        /// <summary>
        /// 配車処理を行います。
        /// </summary>
        public override async void Alocate()
        {
            // メッセージを取得し、NO の場合
            Int32 ret = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(),
                                                        "配車します。よろしいですか?",
                                                        "配車",
                                                        (Int32)NativeConstants.MB_YESNO,
                                                        0,
                                                        $"{GetType().FullName}.{nameof(Alocate)}");
            // SHMessageBoxCheck offers a do-not-show-again option stored under the key given in
            // the last argument. Once the user ticks it, the call returns the default value 0
            // without asking. Because 0 is not IDNO, allocation then proceeds without a prompt.
            if (ret == NativeConstants.IDNO)
                return;

            // While IsWorking is true, every Can method that checks it returns false, which
            // disables those commands.
            IsWorking = true;

            // 選択データ取得
            String orderCode = SelectedDelivery.OrderCode;
            // The order and driver codes are copied before the task starts, because the task
            // clears SelectedDelivery before it shows the completion message that uses them.
            String driverCode = SelectedDelivery.DriverInput;

            // ドライバコードが無い場合
            if (String.IsNullOrEmpty(driverCode))
            {
                // This repeats the driver check from CanAlocate, in case the selection changed
                // after the command was enabled.
                MessageBox.Show(WindowHelper.GetCurrentWindow(), "ドライバーが設定されていません。", "配車", System.Windows.MessageBoxButton.OK);
                return;
            }

            // 配車処理実施
            await Task.Run(() =>
            {
                // 配車処理
                if (SelectedDelivery.Alocate(OperatorInfo))
                {
                    // 選択行の初期化
                    SelectedDelivery = null;

                    // 表示更新
                    Update();

                    // 完了メッセージ
                    NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), $"配車しました。\n\n伝票番号 = [{orderCode}]\nドライバーコード = [{driverCode}]", "登録完了", 0, 0, "Belmeren.dss.Business.DeliveryForm.RunDeliverSpot02");
                    // Returning here skips the failure message below. The selection has already
                    // been cleared and the list reloaded.
                    return;
                }

                // Reached only when SelectedDelivery.Alocate returns false. The selection and the
                // list are left as they were.
                MessageBox.Show("配車に失敗しました。", "配車", System.Windows.MessageBoxButton.OK, MessageBoxImage.Exclamation);
            });

            // Runs after the worker task finishes, on the context that awaited it, and re-enables
            // the commands.
            IsWorking = false;
        }

        #region CancelCommand

        /// <summary>
        /// キャンセル実行コマンドを取得します。
        /// </summary>
        public ViewModelCommand CancelCommand
        {
            get
            {
                // Each command is created on first access and reused afterwards.
                // RaiseCanExecuteChanged relies on reaching the same instance through this getter.
                if (_CancelCommand == null)
                    _CancelCommand = new ViewModelCommand(Cancel, CanCancel);
                return _CancelCommand;
            }
        }
        private ViewModelCommand _CancelCommand;

        /// <summary>
        /// キャンセル処理が可能かどうかを返します。
        /// </summary>
        /// <returns>処理が可能であれば OK を、不可能であれば NG を返します。</returns>
        public Boolean CanCancel()
        {
            // 作業中の場合
            if (IsWorking)
                return false;

            // 未選択の場合
            if (SelectedDelivery == null)
                return false;

            // Unlike most actions here, cancelling does not look at the slip status. Any selected
            // row can be cancelled while work is idle.
            return true;
        }

        /// <summary>
        /// キャンセル を実行します。
        /// </summary>
        public async void Cancel()
        {
            // vm作成
            var vm = new CancelViewModel()
            {
                Delivery = SelectedDelivery,
                OperatorInfo = OperatorInfo,
            };
            // The cancel view model is disposed when this block ends, after the message has been
            // handled.
            using (vm)
            {
                // IsAccept is read immediately after Raise, so the result is only meaningful if
                // the view has shown and closed the cancel window by the time Raise returns.
                Messenger.Raise(new TransitionMessage(vm, "CancelCommand"));

                // 入力回答が OK の場合
                if (vm.IsAccept)
                {
                    // 選択行の初期化
                    SelectedDelivery = null;

                    // 実行中の状態にする
                    IsWorking = true;

                    // Only the reload runs on a worker task; the cancellation itself is left to
                    // the cancel view model. No completion message is shown here.
                    await Task.Run(() =>
                    {
                        // 表示更新
                        Update();
                    });

                    // 未処理状態にする
                    IsWorking = false;
                }
            }
        }

        #endregion CancelCommand

        #region ChangeArrangeCommand

        /// <summary>
        /// 未配車実行コマンドを取得します。
        /// </summary>
        public ViewModelCommand ChangeArrangeCommand
        {
            get
            {
                // Created on first access and reused; its can-execute test is CanChangeArrange.
                if (_ChangeArrangeCommand == null)
                    _ChangeArrangeCommand = new ViewModelCommand(ChangeArrange, CanChangeArrange);
                return _ChangeArrangeCommand;
            }
        }
        private ViewModelCommand _ChangeArrangeCommand;

        /// <summary>
        /// 未配車処理が可能かどうかを返します。
        /// </summary>
        /// <returns>処理が可能であれば OK を、不可能であれば NG を返します。</returns>
        public Boolean CanChangeArrange()
        {
            // 作業中の場合
            if (IsWorking)
                return false;

            // 未選択の場合
            if (SelectedDelivery == null)
                return false;

            // 状態で判定
            switch (SelectedDelivery.Status)
            {
                // A slip cannot be moved to the status it already has, and cancelled slips are
                // excluded. The other four status commands follow the same pattern with their own
                // target status.
                case SlipStatus.Arrange:
                case SlipStatus.Cancel:
                    return false;
            }

            // Reached for any selected slip whose status is neither Arrange nor Cancel.
            return true;
        }

        /// <summary>
        /// 未配車処理を実行します。
        /// </summary>
        public async void ChangeArrange()
        {
            // All confirmation, the finish warning and the reload are handled by ChangeStatus.
            await ChangeStatus(SlipStatus.Arrange);
        }

        #endregion ChangeArrangeCommand

        #region ChangeDeliverCommand

        /// <summary>
        /// 配送中実行コマンドを取得します。
        /// </summary>
        public ViewModelCommand ChangeDeliverCommand
        {
            get
            {
                // Created on first access and reused; its can-execute test is CanChangeDeliver.
                if (_ChangeDeliverCommand == null)
                    _ChangeDeliverCommand = new ViewModelCommand(ChangeDeliver, CanChangeDeliver);
                return _ChangeDeliverCommand;
            }
        }
        private ViewModelCommand _ChangeDeliverCommand;

        /// <summary>
        /// 配送中処理が可能かどうかを返します。
        /// </summary>
        /// <returns>処理が可能であれば OK を、不可能であれば NG を返します。</returns>
        public Boolean CanChangeDeliver()
        {
            // 作業中の場合
            if (IsWorking)
                return false;

            // 未選択の場合
            if (SelectedDelivery == null)
                return false;

            // 状態で判定
            switch (SelectedDelivery.Status)
            {
                // A slip that is already in delivery, or cancelled, cannot be switched to Deliver.
                case SlipStatus.Deliver:
                case SlipStatus.Cancel:
                    return false;
            }

            // Reached for any selected slip whose status is neither Deliver nor Cancel.
            return true;
        }

        /// <summary>
        /// 配送中処理を実行します。
        /// </summary>
        public async void ChangeDeliver()
        {
            // Delegates to ChangeStatus with the Deliver target status.
            await ChangeStatus(SlipStatus.Deliver);
        }

        #endregion ChangeDeliverCommand

        #region ChangeFinishCommand

        /// <summary>
        /// 配送完了実行コマンドを取得します。
        /// </summary>
        public ViewModelCommand ChangeFinishCommand
        {
            get
            {
                // Created on first access and reused; its can-execute test is CanChangeFinish.
                if (_ChangeFinishCommand == null)
                    _ChangeFinishCommand = new ViewModelCommand(ChangeFinish, CanChangeFinish);
                return _ChangeFinishCommand;
            }
        }
        private ViewModelCommand _ChangeFinishCommand;

        /// <summary>
        /// 配送完了処理が可能かどうかを返します。
        /// </summary>
        /// <returns>処理が可能であれば OK を、不可能であれば NG を返します。</returns>
        public Boolean CanChangeFinish()
        {
            // 作業中の場合
            if (IsWorking)
                return false;

            // 未選択の場合
            if (SelectedDelivery == null)
                return false;

            // 状態で判定
            switch (SelectedDelivery.Status)
            {
                // A slip that is already finished, or cancelled, cannot be force-completed.
                case SlipStatus.Finish:
                case SlipStatus.Cancel:
                    return false;
            }

            // Reached for any selected slip whose status is neither Finish nor Cancel.
            return true;
        }

        /// <summary>
        /// 配送完了処理実行します。
        /// </summary>
        public async void ChangeFinish()
        {
            // メッセージを取得し、NO の場合
            MessageBoxResult ret = MessageBox.Show("選択された伝票を強制完了します。よろしいですか?",
                                                   "配車",
                                                   MessageBoxButton.YesNo,
                                                   MessageBoxImage.None,
                                                   MessageBoxResult.No);
            // No is the default button. Any answer other than Yes, including closing the box,
            // aborts before IsWorking is touched.
            if (ret != MessageBoxResult.Yes)
                return;

            // Set only after confirmation, so a declined prompt leaves the commands enabled.
            IsWorking = true;

            // 実行
            Boolean result = false;
            // The result is written from the worker task and read after the await, so the outcome
            // message is shown once the task has finished.
            await Task.Run(() =>
            {
                // Force completion goes through TerminateOrder, not through ChangeStatus, so the
                // cancel warning and the finish warning are not shown.
                result = SelectedDelivery.TerminateOrder(OperatorInfo);

                // The selection is cleared and the list reloaded only on success. On failure the
                // row stays selected, so the user can retry.
                if (result)
                {
                    // 表示更新
                    SelectedDelivery = null;
                    // The list is reloaded on the worker task before the success message appears.
                    Update();
                }
            });

            // A false result is reported as the slip having been changed by another user; that is
            // the only failure message this method gives.
            if (result)
                MessageBox.Show("伝票を強制完了しました。", "配車");
            else
                MessageBox.Show("伝票の強制完了に失敗しました。\n対象となる伝票が他のユーザーにより更新されています。", "配車", System.Windows.MessageBoxButton.OK, MessageBoxImage.Exclamation);

            // Reset after either message, which re-enables the commands.
            IsWorking = false;
        }

        #endregion ChangeFinishCommand

        #region ChangeNotYetCommand

        /// <summary>
        /// 未受付状態実行コマンドを取得します。
        /// </summary>
        public ViewModelCommand ChangeNotYetCommand
        {
            get
            {
                // Created on first access and reused; its can-execute test is CanChangeNotYet.
                if (_ChangeNotYetCommand == null)
                    _ChangeNotYetCommand = new ViewModelCommand(ChangeNotYet, CanChangeNotYet);
                return _ChangeNotYetCommand;
            }
        }
        private ViewModelCommand _ChangeNotYetCommand;

        /// <summary>
        /// 未受付処理が可能かどうかを返します。
        /// </summary>
        /// <returns>処理が可能であれば OK を、不可能であれば NG を返します。</returns>
        public Boolean CanChangeNotYet()
        {
            // 作業中の場合
            if (IsWorking)
                return false;

            // 未選択の場合
            if (SelectedDelivery == null)
                return false;

            // 状態で判定
            switch (SelectedDelivery.Status)
            {
                // A slip already at NotYet, or cancelled, cannot be moved back to NotYet.
                case SlipStatus.NotYet:
                case SlipStatus.Cancel:
                    return false;
            }

            // Reached for any selected slip whose status is neither NotYet nor Cancel.
            return true;
        }

        /// <summary>
        /// 未受付処理を実行します。
        /// </summary>
        public async void ChangeNotYet()
        {
            // Delegates to ChangeStatus with the NotYet target status.
            await ChangeStatus(SlipStatus.NotYet);
        }

        #endregion ChangeNotYetCommand

        #region ChangeReceiptCommand

        /// <summary>
        /// 受付済み実行コマンドを取得します。
        /// </summary>
        public ViewModelCommand ChangeReceiptCommand
        {
            get
            {
                // Created on first access and reused; its can-execute test is CanChangeReceipt.
                if (_ChangeReceiptCommand == null)
                    _ChangeReceiptCommand = new ViewModelCommand(ChangeReceipt, CanChangeReceipt);
                return _ChangeReceiptCommand;
            }
        }
        private ViewModelCommand _ChangeReceiptCommand;

        /// <summary>
        /// 受付済み処理が可能かどうかを返します。
        /// </summary>
        /// <returns>処理が可能であれば OK を、不可能であれば NG を返します。</returns>
        public Boolean CanChangeReceipt()
        {
            // 作業中の場合
            if (IsWorking)
                return false;

            // 未選択の場合
            if (SelectedDelivery == null)
                return false;

            // 状態で判定
            switch (SelectedDelivery.Status)
            {
                // A slip already at Receipt, or cancelled, is excluded.
                case SlipStatus.Receipt:
                case SlipStatus.Cancel:
                    return false;
            }

            // Reached for any selected slip whose status is neither Receipt nor Cancel.
            return true;
        }

        /// <summary>
        /// 受付済み処理を実行します。
        /// </summary>
        public async void ChangeReceipt()
        {
            // Delegates to ChangeStatus with the Receipt target status.
            await ChangeStatus(SlipStatus.Receipt);
        }

        #endregion ChangeReceiptCommand

        #region ChangeReserveCommand

        /// <summary>
        /// 予約済み実行コマンドを取得します。
        /// </summary>
        public ViewModelCommand ChangeReserveCommand
        {
            get
            {
                // Created on first access and reused; its can-execute test is CanChangeReserve.
                if (_ChangeReserveCommand == null)
                    _ChangeReserveCommand = new ViewModelCommand(ChangeReserve, CanChangeReserve);
                return _ChangeReserveCommand;
            }
        }
        private ViewModelCommand _ChangeReserveCommand;

        /// <summary>
        /// 予約済み処理が可能かどうかを返します。
        /// </summary>
        /// <returns>処理が可能であれば OK を、不可能であれば NG を返します。</returns>
        public Boolean CanChangeReserve()
        {
            // 作業中の場合
            if (IsWorking)
                return false;

            // 未選択の場合
            if (SelectedDelivery == null)
                return false;

            // 状態で判定
            switch (SelectedDelivery.Status)
            {
                // A slip already at Reserve, or cancelled, is excluded.
                case SlipStatus.Reserve:
                case SlipStatus.Cancel:
                    return false;
            }

            // Reached for any selected slip whose status is neither Reserve nor Cancel.
            return true;
        }

        /// <summary>
        /// 予約済み処理を実行します。
        /// </summary>
        public async void ChangeReserve()
        {
            // Delegates to ChangeStatus with the Reserve target status.
            await ChangeStatus(SlipStatus.Reserve);
        }

        #endregion ChangeReserveCommand

        #region DetailCommand

        /// <summary>
        /// 詳細処理を行います。
        /// </summary>
        public override void Detail()
        {
            // 変更カーソル
            Mouse.OverrideCursor = Cursors.Wait;
            // The wait cursor and IsWorking cover only the search and the opening of the window,
            // not the time the window stays open.
            IsWorking = true;
            // The overlay text set here is replaced with a different text in the finally block.
            OverlayText = "ユーザー情報を選択してください。";
            // The finally block restores the cursor, IsWorking and the overlay text on every exit,
            // including the early return when the order is already open.
            try
            {
                // 開いている場合
                foreach (var f in Forms.Where(f => f != null && !f.IsDisposed))
                {
                    // Each order gets at most one window. Disposed windows stay in Forms but are
                    // skipped by the Where filter above.
                    if (f.OrderId == SelectedDelivery.OrderId)
                    {
                        // 後ろのウェンドウに移らないようにする。
                        var handle = WindowHelper.GetCurrentWindowHandle();
                        // The current window handle is passed as owner, so the message box stays
                        // in front of this window.
                        NativeMethods.SHMessageBoxCheck(handle, "選択された伝票はすでに開かれています。", "伝票詳細", 0, 0, "Belmeren.dss.Business.DeliveryForm.ShowOrderEditForm");
                        // The existing form may have been closed while the message box was open.
                        // Leaving the loop then lets the code below open a fresh window for the
                        // same order.
                        if (f.IsDisposed)
                            break;

                        // ウィンドウを一時点滅させる。
                        NativeMethods.FLASHWINFO winfo;
                        // FlashWindowEx needs cbSize set to the size of the structure.
                        winfo = new NativeMethods.FLASHWINFO();
                        winfo.cbSize = (UInt32)Marshal.SizeOf(winfo);
                        winfo.hwnd = handle;
                        winfo.dwFlags = (UInt32)(Int32)handle;
                        // Each flash lasts 400 milliseconds.
                        winfo.dwTimeout = 400;
                        // The window flashes five times.
                        winfo.uCount = 5;
                        NativeMethods.FlashWindowEx(ref winfo);

                        // ウィンドウをアクティブにする。
                        f.Activate();
                        // This return skips opening a second window; the finally block still runs.
                        return;
                    }
                }

                // フォーム表示
                var form = new OrderEditForm(SelectedDelivery.OrderId, OperatorInfo);
                // The form is added before Show, so Dispose closes it even if it is still open
                // when this view model is disposed.
                Forms.Add(form);
                form.Show();
            }
            finally
            {
                // デフォルトカーソルに戻す
                Mouse.OverrideCursor = null;
                // Cleared here, so the commands are enabled again as soon as the window has been
                // shown.
                IsWorking = false;
                OverlayText = "問い合わせ書を選択してください。";
            }
        }

        #endregion DetailCommand

        #region InstructionCommand

        /// <summary>
        /// 配車指示書実行コマンドを取得します。
        /// </summary>
        public ViewModelCommand InstructionCommand
        {
            get
            {
                // Created on first access and reused; its can-execute test is CanInstruction.
                if (_InstructionCommand == null)
                    _InstructionCommand = new ViewModelCommand(Instruction, CanInstruction);
                return _InstructionCommand;
            }
        }
        private ViewModelCommand _InstructionCommand;

        /// <summary>
        /// 配車指示書処理が可能かどうかを返します。
        /// </summary>
        /// <returns>処理が可能であれば OK を、不可能であれば NG を返します。</returns>
        public Boolean CanInstruction()
        {
            // 未選択の場合
            if (SelectedDelivery == null)
                return false;

            // Unlike most Can methods here, this one checks only the selection, not IsWorking or
            // the status.
            return true;
        }

        /// <summary>
        /// 配車指示書を印刷します。
        /// </summary>
        public void Instruction()
        {
            // メッセージを取得し、NO の場合
            Int32 ret = NativeMethods.SHMessageBoxCheck(IntPtr.Zero,
                                                        "配車指示書を印刷します。よろしいですか?\n\n注： 印刷するプリンターを指定したい場合、「通常使うプリンター」の設定を変更ください。",
                                                        "配車",
                                                        (Int32)NativeConstants.MB_YESNO,
                                                        0,
                                                        $"{GetType().FullName}.{nameof(Instruction)}");
            // The prompt has no owner window. If the do-not-show option was ticked, the default 0
            // is returned, which is not IDNO, so printing goes ahead.
            if (ret == NativeConstants.IDNO)
                return;

            // Printing runs on the calling thread, so IsWorking stays true for the whole print
            // call.
            IsWorking = true;
            try
            {
                // The finally block resets IsWorking even if Print throws.
                DeliveryPrinter.Print(SelectedDelivery, OperatorInfo);
            }
            finally
            {
                IsWorking = false;
            }
        }

        #endregion InstructionCommand

        #region RequestTransportCommand

        /// <summary>
        /// 依頼送り状再発行実行コマンドを取得します。
        /// </summary>
        public ViewModelCommand RequestTranportCommand
        {
            get
            {
                // Created on first access and reused; its can-execute test is CanRequestTranport.
                if (_RequestTranportCommand == null)
                    _RequestTranportCommand = new ViewModelCommand(RequestTranport, CanRequestTranport);
                return _RequestTranportCommand;
            }
        }
        private ViewModelCommand _RequestTranportCommand;

        /// <summary>
        /// 依頼送り状再発行処理が可能かどうかを返します。
        /// </summary>
        /// <returns>処理が可能であれば OK を、不可能であれば NG を返します。</returns>
        public Boolean CanRequestTranport()
        {
            // 未選択の場合
            if (SelectedDelivery == null)
                return false;

            // Only a selection is needed, whatever the slip status or IsWorking.
            return true;
        }

        /// <summary>
        /// 依頼送り状再発行処理を実行します。
        /// </summary>
        public void RequestTranport()
        {
            // Held true for as long as the modal dialog below stays open.
            IsWorking = true;
            try
            {
                // The dialog's view model is taken from its DataContext, so the window must create
                // a RequestTransportViewModel itself.
                var wind = new RequestTransportWindow() { OperatorInfo = OperatorInfo };
                using (wind)
                {
                    // viewModel作成
                    var vm = (RequestTransportViewModel)wind.DataContext;
                    // The order ID and driver data are set before ShowDialog, so the dialog opens
                    // with them already filled in.
                    vm.OrderId = SelectedDelivery.OrderId;
                    vm.RequestTranporter.SetDriverData(SelectedDelivery.DriverId);

                    // ShowDialog blocks until the dialog closes; the window is then disposed by
                    // the using block.
                    wind.ShowDialog();
                    // Leaves the method after the dialog closes; the finally block then resets
                    // IsWorking.
                    return;
                }
            }
            finally
            {
                IsWorking = false;
            }
        }

        #endregion RequestTransportCommand

        #region ModeChangeCommand

        /// <summary>
        /// 検索モード変更実行コマンドを取得します。
        /// </summary>
        public ViewModelCommand ModeChangeCommand
        {
            get
            {
                // This command has no can-execute test, so it is always enabled;
                // RaiseCanExecuteChanged leaves it out.
                if (_ModeChangeCommand == null)
                    _ModeChangeCommand = new ViewModelCommand(ModeChange);
                return _ModeChangeCommand;
            }
        }
        private ViewModelCommand _ModeChangeCommand;

        /// <summary>
        /// 検索モード変更処理を実行します。
        /// </summary>
        public void ModeChange()
        {
            // Filter uses IsPeriodMode to choose between the BeginDate to EndDate range and the
            // day flags.
            IsPeriodMode = !IsPeriodMode;
        }

        #endregion ModeChangeCommand

        #region SeekingCarCommand

        /// <summary>
        /// 求車依頼登録実行コマンドを取得します。
        /// </summary>
        public ViewModelCommand SeekingCarCommand
        {
            get
            {
                // Created on first access and reused; its can-execute test is CanSeekingCar.
                if (_SeekingCarCommand == null)
                    _SeekingCarCommand = new ViewModelCommand(SeekingCar, CanSeekingCar);
                return _SeekingCarCommand;
            }
        }
        private ViewModelCommand _SeekingCarCommand;

        /// <summary>
        /// 求車依頼登録処理が可能かどうかを返します。
        /// </summary>
        /// <returns>処理が可能であれば OK を、不可能であれば NG を返します。</returns>
        public Boolean CanSeekingCar()
        {
            // 作業中の場合
            if (IsWorking)
                return false;

            // 未選択の場合
            if (SelectedDelivery == null)
                return false;

            // 状態チェック
            switch (SelectedDelivery.Status)
            {
                // Unlike the other status checks, this one allows only the listed statuses: a car
                // request is possible only for a slip at NotYet or one that is already seeking a
                // car.
                case SlipStatus.NotYet:
                case SlipStatus.SeekingCar:
                    return true;
            }

            // Any other status disables the command.
            return false;
        }

        /// <summary>
        /// 求車依頼登録処理を実行します。
        /// </summary>
        public void SeekingCar()
        {
            // SpotDelivery 取得
            var delivery = SelectedDelivery;

            // ウィンドウ切り替え
            var wind = new SeekingCarWindow();

            // パラメーター設定
            wind.OperatorInfo = OperatorInfo;
            // The window gets the selected delivery and its car number before it is shown.
            wind.Delivery = delivery;
            // CarNumber is passed as given; the window decides what it does with it.
            wind.Number = delivery.CarNumber;

            // This action leaves IsWorking untouched, and it calls Update on the calling thread
            // rather than on a worker task.
            using (wind)
            {
                // ウィンドウ表示
                wind.ShowDialog();

                // 更新されていたら再表示
                if ((wind.DataContext as SeekingCarViewModel).IsUpdated)
                {
                    // 再表示
                    Update();

                    // 完了メッセージ
                    NativeMethods.SHMessageBoxCheck(IntPtr.Zero, "伝票状態を求車中に更新しました。", "配車", 0, 0, $"{GetType().FullName}.{nameof(SeekingCarWindow)}");
                }
            }
        }

        #endregion SeekingCarCommand

        #region SendMailCommand

        /// <summary>
        /// メール送信指示書実行コマンドを取得します。
        /// </summary>
        public ViewModelCommand SendMailCommand
        {
            get
            {
                // Created on first access and reused; its can-execute test is CanSendMail.
                if (_SendMailCommand == null)
                    _SendMailCommand = new ViewModelCommand(SendMail, CanSendMail);
                return _SendMailCommand;
            }
        }
        private ViewModelCommand _SendMailCommand;

        /// <summary>
        /// メール送信指示書送信処理が可能かどうかを返します。
        /// </summary>
        /// <returns>処理が可能であれば OK を、不可能であれば NG を返します。</returns>
        public Boolean CanSendMail()
        {
            // 作業中の場合
            if (IsWorking)
                return false;

            // 未選択の場合
            if (SelectedDelivery == null)
                return false;

            // 状態で判定
            switch (SelectedDelivery.Status)
            {
                // 未受け、完了はメール送信不可
                case SlipStatus.NotYet:
                // Besides NotYet, finished and cancelled slips cannot receive a dispatch mail
                // either.
                case SlipStatus.Finish:
                case SlipStatus.Cancel:
                    return false;
            }

            // Reached for any selected slip at SeekingCar, Arrange, Reserve, Receipt or Deliver,
            // and for any other status not listed above.
            return true;
        }

        /// <summary>
        /// 配車指示メールを送信します。
        /// </summary>
        public async void SendMail()
        {
            // メッセージを取得し、YES の場合
            MessageBoxResult ret = MessageBox.Show("配車指示メールを送信します。よろしいですか?",
                                                   "配車",
                                                   MessageBoxButton.YesNo,
                                                   MessageBoxImage.None,
                                                   MessageBoxResult.No);
            // No is the default button; anything other than Yes aborts before IsWorking is set.
            if (ret != MessageBoxResult.Yes)
                return;

            IsWorking = true;

            // 選択データ取得
            String orderCode = SelectedDelivery.OrderCode;
            // The driver code shown in the message comes from DriverCode, whereas Alocate reads
            // DriverInput.
            String driverCode = SelectedDelivery.DriverCode;

            // 配車処理実施
            await Task.Run(() =>
            {
                // メール送信
                if (SelectedDelivery.SendMail(OperatorInfo))
                {
                    // 完了メッセージ
                    NativeMethods.SHMessageBoxCheck(IntPtr.Zero, $"配車指示メールを送信しました。\n\n伝票番号 = [{orderCode}]\nドライバーコード = [{driverCode}]", "登録完了", 0, 0, "Belmeren.dss.Business.DeliveryForm.SendMail");
                    // A successful send leaves the selection and the list as they are; no reload
                    // happens.
                    return;
                }

                // Reached only when SendMail returns false.
                MessageBox.Show("配車指示メールの送信に失敗しました。", "配車", System.Windows.MessageBoxButton.OK, MessageBoxImage.Exclamation);
            });

            // Reset once the worker task has finished, whichever message was shown.
            IsWorking = false;
        }

        #endregion SendMailCommand

        /// <summary>
        /// チェックされた伝票を完了にします。
        /// </summary>
        public Int32 AllFinish()
        {
            // The count stays 0 when no row is checked or when there is no UI dispatcher.
            Int32 ret = 0;
            // Invoke runs the whole batch on the UI dispatcher and waits for it. If UIDispatcher
            // is null, nothing runs and 0 is returned.
            DispatcherHelper.UIDispatcher?.Invoke(() =>
            {
                // Only rows that pass the grid's current filter are considered. Checked rows that
                // are hidden by the filter are not finished.
                IEnumerable<SpotDelivery> items = DataPresenter.GetFilteredInItems<SpotDelivery>();
                // This check avoids a reload when nothing is checked.
                if (items.Any(d => d.IsChecked))
                {
                    foreach (var d in items.Where(d => d.IsChecked))
                    {
                        // The result of TerminateOrder is not checked, so the count reflects
                        // attempts. For example, three checked rows with one failure still return
                        // 3.
                        d.TerminateOrder(OperatorInfo);
                        ret++;
                    }
                    // The list is reloaded once, after every checked row has been processed.
                    Update();
                }
            });
            // The value returned is the number of rows on which TerminateOrder was called.
            return ret;
        }

        #endregion タスク操作メソッド

        #region プライベートメソッド

        /// <summary>
        /// 伝票状態の状態変更処理を行います。
        /// </summary>
        /// <param name="status">伝票状態。</param>
        private async Task ChangeStatus(SlipStatus status)
        {
            // キャンセルされた指示書を完了以前に選択変更した場合、確認メッセージを表示する
            if (SelectedDelivery.IsCanceld)
            {
                // メッセージを取得し、YES 以外の場合
                MessageBoxResult ret = MessageBox.Show("キャンセルされた伝票です。\n完了以前に状態変更すると料金設定が初期化されますが、実行してよろしいですか?",
                                                       "伝票状態変更",
                                                       MessageBoxButton.YesNo,
                                                       MessageBoxImage.Exclamation,
                                                       MessageBoxResult.No);
                // Cancelled slips get an extra warning that their charge settings will be reset.
                // Declining stops here, before the general prompt is shown.
                if (ret != MessageBoxResult.Yes)
                    return;
            }

            // メッセージを取得し、YES 以外の場合
            MessageBoxResult result = MessageBox.Show($"伝票状態を{EnumUtilities.GetDescription(status)}に変更します。よろしいですか?",
                                                   "伝票状態変更",
                                                   MessageBoxButton.YesNo,
                                                   MessageBoxImage.None,
                                                   MessageBoxResult.No);
            // The target status is shown by its enum description. No is the default, and any
            // answer other than Yes aborts.
            if (result != MessageBoxResult.Yes)
                return;

            // 警告処理（完了を戻す）
            if (!WarningFix())
                return;

            // Set only after every prompt and warning has been accepted, so a declined prompt
            // leaves the commands enabled.
            IsWorking = true;

            // 更新処理実行
            await Task.Run(() =>
            {
                // 状態を更新
                if (SelectedDelivery.UpdateOrderStatus(OperatorInfo, status))
                {
                    // 表示更新処理
                    SelectedDelivery = null;
                    // Clearing the selection first means the reloaded list starts with no row
                    // selected.
                    Update();

                    // 完了メッセージ
                    NativeMethods.SHMessageBoxCheck(IntPtr.Zero, $"伝票状態を{EnumUtilities.GetDescription(status)}に更新しました。", "配車", 0, 0, $"{GetType().FullName}.{nameof(ChangeStatus)}");
                    // Returning here skips the conflict message below.
                    return;
                }

                // A false result from UpdateOrderStatus is reported as the slip having been
                // changed by another user.
                MessageBox.Show("伝票状態の更新に失敗しました。\n対象となる伝票が他のユーザーにより更新されています。", "配車", System.Windows.MessageBoxButton.OK, MessageBoxImage.Exclamation);
            });

            // Reset once the worker task has finished, on success or failure.
            IsWorking = false;
        }

        /// <summary>
        /// 指定された伝票一覧から検索条件に合致したデータのみを抽出します。
        /// </summary>
        /// <param name="origin">全てのデータ。</param>
        /// <returns>抽出されたデータ一覧。</returns>
        protected override ObservableCollection<SpotDelivery> Filter(IEnumerable<SpotDelivery> origin)
        {
            // 何も指定される場合
            if (Patterns == null)
                return new ObservableCollection<SpotDelivery>(origin);

            // 初期化
            var query = from p in Patterns
                        where p.IsChecked
                        select p;
            // Both boundaries are taken once per call, from midnight of the current day. On the
            // 10th, tomorrow is the 11th and after is the 12th.
            var tomorrow = DateTime.Today.AddDays(1);
            var after = DateTime.Today.AddDays(2);

            // フィルター
            return new ObservableCollection<SpotDelivery>(origin.Where(d =>
            {
                // A delivery is kept only if both a status flag and a date test set this to true.
                Boolean result = false;

                // 状態
                SlipStatus stat = d.Status;
                if (d != null)
                {
                    // A missing schedule becomes DateTime.MinValue. That date counts as before
                    // today in day mode, and in period mode it passes only if BeginDate is no
                    // later than MinValue.
                    DateTime? s = d.ReceiptSchedule;
                    DateTime date = s.GetValueOrDefault().Date;
                    // The status flags are combined with OR: a slip passes if the flag for its own
                    // status is on. For example, with only IsDeliver on, a Receipt slip is
                    // dropped.
                    if ((IsNotyet && stat == SlipStatus.NotYet) ||
                        (IsSeekingCar && stat == SlipStatus.SeekingCar) ||
                        (IsArrange && stat == SlipStatus.Arrange) ||
                        (IsReserve && stat == SlipStatus.Reserve) ||
                        (IsReceipt && stat == SlipStatus.Receipt) ||
                        (IsDeliver && stat == SlipStatus.Deliver) ||
                        (IsFinish && stat == SlipStatus.Finish) ||
                        (IsFixed && stat == SlipStatus.Cancel))
                    {

                        // 伝票日
                        if (IsPeriodMode)
                        {
                            // 期間コントロールの場合
                            result = BeginDate != null && BeginDate <= date && date <= EndDate; // 該当するかどうかを返す
                        }
                        else
                        {
                            // 伝票日
                            result = (IsYesterday && date < DateTime.Today) ||
                                     (IsToday && date == DateTime.Today) ||
                                     (IsTomorrow && date == tomorrow) ||
                                     (IsAfter && date >= after);
                        }
                    }
                }
                // The Join below keeps only deliveries whose PatternId equals the Id of a checked
                // pattern. If two checked patterns share an Id, a delivery appears twice.
                return result;
            }).Join(query, d => d.PatternId, p => p.Id, (d, p) => d));
        }

        /// <summary>
        /// すべてのコマンドの実行変更通知を試みます。
        /// </summary>>
        public override void RaiseCanExecuteChanged()
        {
            // The base class's commands are refreshed first. AlocateCommand and DetailCommand come
            // from the base class as well.
            base.RaiseCanExecuteChanged();
            // Each command re-queries its Can method, so a change in IsWorking or in the selection
            // enables or disables its button.
            AlocateCommand.RaiseCanExecuteChanged();
            CancelCommand.RaiseCanExecuteChanged();
            ChangeArrangeCommand.RaiseCanExecuteChanged();
            ChangeDeliverCommand.RaiseCanExecuteChanged();
            ChangeFinishCommand.RaiseCanExecuteChanged();
            ChangeNotYetCommand.RaiseCanExecuteChanged();
            ChangeReceiptCommand.RaiseCanExecuteChanged();
            ChangeReserveCommand.RaiseCanExecuteChanged();
            DetailCommand.RaiseCanExecuteChanged();
            InstructionCommand.RaiseCanExecuteChanged();
            RequestTranportCommand.RaiseCanExecuteChanged();
            SeekingCarCommand.RaiseCanExecuteChanged();
            SendMailCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// 表示更新処理を行います。
        /// </summary>
        public override void Update()
        {
            // The list is rebuilt from SpotDeliveries.Create(); nothing is merged with the old
            // contents. Several callers run this on a worker task.
            OriginDeliveries = SpotDeliveries.Create();
        }

        /// <summary>
        /// 警告メッセージを表示します。
        /// </summary>
        /// <returns>次の処理を実行するなら true 、していないなら false 。</returns>
        private Boolean WarningFix()
        {
            // Any status other than Finish passes through without a prompt.
            Boolean result = true;

            // 完了を戻す場合、注意メッセージを表示
            if (SelectedDelivery.Status == SlipStatus.Finish)
            {
                // The result starts as false, so anything other than an explicit Yes blocks the
                // change.
                result = false;
                // NO の場合
                if (NativeMethods.SHMessageBoxCheck(IntPtr.Zero,
                                                    "完了より前の状態にもどす場合、配送完了時刻は自動的に初期化されません。\n詳細画面にて初期化する必要がありますが、よろしいですか?",
                                                    "伝票状態変更",
                                                    (Int32)NativeConstants.MB_YESNO,
                                                    0,
                                                    "Belmeren.dss.Business.OrderSpotStateForm.UpdateData03") == NativeConstants.IDYES)
                {
                    // If the do-not-show option was ticked earlier, SHMessageBoxCheck returns the
                    // default 0. Since 0 is not IDYES, moving a finished slip back stays blocked.
                    result = true;
                }
            }

            return result;
        }

        #endregion プライベートメソッド
    }
}
