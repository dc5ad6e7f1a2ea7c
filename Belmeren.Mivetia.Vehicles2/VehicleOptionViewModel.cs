/*
 * Keeps two lists of vehicle options: the collection the caller passed in, held as the baseline,
 * and a deep copy that the screen edits. Selecting an option attaches a weak listener to it. That
 * listener re-queries Delete when the option's check box changes, and on each Summary change it
 * writes or clears an "ActiveOption" error and then re-queries Update. Add and Delete change only
 * the working copy. Update asks for confirmation, hands both lists and OperatorInfo to
 * VehicleOptions.Update, makes the edited list the new baseline, and then asks the view to close
 * the window.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using Livet.Commands;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Vehicles2
{
    /// <summary>
    /// Edits a copy of the vehicle options passed in; the master is changed only by Update after
    /// confirmation.
    /// </summary>
    public sealed class VehicleOptionViewModel : BaseViewModel
    {
        /// <summary>
        /// 現在アクティブなオプション。
        /// </summary>
        private VehicleOption _ActiveOption;

        /// <summary>
        /// 現在アクティブなオプションのリスナー。
        /// </summary>
        private PropertyChangedWeakEventListener _ActiveOptionListener;

        /// <summary>
        /// 新オプション。
        /// </summary>
        private string _NewSummary;

        /// <summary>
        /// オプションリスト。
        /// </summary>
        private ObservableCollection<VehicleOption> _Options;

        /// <summary>
        /// 元のオプションリスト。
        /// </summary>
        private ObservableCollection<VehicleOption> _OriginOptions;

        /// <summary>
        /// 追加コマンド。
        /// </summary>
        private ViewModelCommand _AddCommand;

        /// <summary>
        /// 削除コマンド。
        /// </summary>
        private ViewModelCommand _DeleteCommand;

        /// <summary>
        /// 更新コマンド。
        /// </summary>
        private ViewModelCommand _UpdateCommand;

        /// <summary>
        /// 型の新しいインスタンスを初期化します。
        /// </summary>
        /// <param name="options">オプションリスト。</param>
        public VehicleOptionViewModel(ObservableCollection<VehicleOption> options)
        {
            // OriginOptions is the caller's own collection instance, not a copy.
            OriginOptions = options;
            // The deep copy keeps OriginOptions as the unchanged baseline for Update.
            Options = options.DeepCopy();
        }


        /// <summary>
        /// 現在アクティブなオプションを取得、または設定します。
        /// </summary>
        /// <returns>現在アクティブなオプション。</returns>
        public VehicleOption ActiveOption
        {
            get { return _ActiveOption; }
            set
            {
                // There is no equality check, so selecting the same option again still raises the
                // notification and rebuilds its listener.
                _ActiveOption = value;
                RaisePropertyChanged();
                if (_ActiveOptionListener != null)
                {
                    // Removing the listener from CompositeDisposable before disposing it stops
                    // that collection from holding one dead listener for every past selection.
                    this.CompositeDisposable.Remove(_ActiveOptionListener);
                    _ActiveOptionListener.Dispose();
                    _ActiveOptionListener = null;
                }
                if (_ActiveOption != null)
                {
                    // Each selection replaces the listener of the previous selection.
                    var option = _ActiveOption;
                    // The handlers read the captured local rather than _ActiveOption, so each
                    // handler always checks the option it was attached to.
                    var listener = new PropertyChangedWeakEventListener(option);
                    // Only the selected option is watched, so a check box change on any other row
                    // does not re-query Delete.
                    listener.Add("IsChecked", (sender, e) => { DeleteCommand.RaiseCanExecuteChanged(); });
                    listener.Add("Summary", (sender, e) =>
                    {
                        if (string.IsNullOrEmpty(option.Summary))
                        {
                            // Unlike the group screen, the warning is shown on every empty summary
                            // edit.
                            _errors["ActiveOption"] = "摘要は空にできません。";
                            MessageBox.Show(_errors["ActiveOption"], "車両オプション管理", MessageBoxButton.OK, MessageBoxImage.Warning);
                        }
                        else
                        {
                            // Storing null rather than removing the key marks the summary as valid
                            // again.
                            _errors["ActiveOption"] = null;
                        }

                        // CanUpdate depends on Error, so it is re-evaluated after every summary
                        // change, whether that change is valid or empty.
                        UpdateCommand.RaiseCanExecuteChanged();
                    });
                    _ActiveOptionListener = listener;
                    this.CompositeDisposable.Add(listener);
                }
            }
        }

        /// <summary>
        /// 新オプションを取得、または設定します。
        /// </summary>
        /// <returns>新オプション。</returns>
        public string NewSummary
        {
            get { return _NewSummary; }
            set
            {
                // The guard skips notifying and re-querying Add when the value has not changed.
                if (Equals(_NewSummary, value)) return;
                _NewSummary = value;
                RaisePropertyChanged();
                AddCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// オプションリストを取得、または設定します。
        /// </summary>
        /// <returns>オプションリスト。</returns>
        public ObservableCollection<VehicleOption> Options
        {
            get { return _Options; }
            // Unlike OriginOptions this setter is public; replacing the working list leaves the
            // baseline untouched.
            set { _Options = value; RaisePropertyChanged(); }
        }

        /// <summary>
        /// 元のオプションリストを取得します。
        /// </summary>
        /// <returns>元のオプションリスト。</returns>
        public ObservableCollection<VehicleOption> OriginOptions
        {
            get { return _OriginOptions; }
            private set { _OriginOptions = value; RaisePropertyChanged(); }
        }

        /// <summary>
        /// 追加コマンドを取得します。
        /// </summary>
        /// <returns>追加コマンド。</returns>
        public ViewModelCommand AddCommand
        {
            get
            {
                if (_AddCommand == null)
                {
                    // The command is created once, on first access, which may happen from the
                    // NewSummary setter.
                    _AddCommand = new ViewModelCommand(Add, CanAdd);
                }

                return _AddCommand;
            }
        }

        private bool CanAdd()
        {
            // Both null and "" disable Add, but a summary made only of spaces enables it.
            return !string.IsNullOrEmpty(NewSummary);
        }

        private void Add()
        {
            // The dialog result is ignored, so the add happens whichever way the notice is closed.
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "レコードを追加します。\nこの機能でレコードを追加しても、「更新」を実行しない限りマスタには反映されません。",
                "車両オプション管理", NativeMethods.MSGBOXPARAMS.MB_OK, 0, "Belmeren.Mivetia.Order.VehicleOptionViewModel.Add");

            // The new option takes only the typed summary; its check state and other properties
            // keep their defaults.
            var vehicleOption = new VehicleOption { Summary = NewSummary };
            if (Options.Any())
            {
                // New options go after the highest OrderNo, e.g. 2 and 7 give 8; an empty list
                // starts at 0.
                vehicleOption.OrderNo = Options.Max(o => o.OrderNo) + 1;
            }
            else
            {
                vehicleOption.OrderNo = 0;
            }

            Options.Add(vehicleOption);
            // Setting null goes through the setter, which re-queries Add and disables it until
            // another summary is typed.
            NewSummary = null;
        }

        public ViewModelCommand DeleteCommand
        {
            get
            {
                if (_DeleteCommand == null)
                {
                    _DeleteCommand = new ViewModelCommand(Delete, CanDelete);
                }

                return _DeleteCommand;
            }
        }

        private bool CanDelete()
        {
            if (Options == null) return false;

            // Delete is enabled when at least one row is checked; an empty list gives a count of 0
            // and disables it.
            return Options.Count(v => v.IsChecked) != 0;
        }

        private void Delete()
        {
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "チェックされているレコードを削除します。\nこの機能でレコードを削除しても、「更新」を実行しない限りマスタには反映されません。",
                "車両オプション管理", NativeMethods.MSGBOXPARAMS.MB_OK, 0, "Belmeren.Mivetia.Order.VehicleOptionViewModel.Delete");

            // Lazy query re-evaluated per call, so rows are removed from the end to keep indexes
            // valid.
            var list = Options.Where(option => option.IsChecked);

            // With three checked rows, i runs 2, 1, 0, and each pass removes the last checked row
            // that the re-run query still finds.
            for (int i = list.Count() - 1; i >= 0; i--)
            {
                Options.Remove(list.ElementAt(i));
            }

            // After removal no checked rows remain, so this re-query disables Delete.
            DeleteCommand.RaiseCanExecuteChanged();
        }

        public ViewModelCommand UpdateCommand
        {
            get
            {
                if (_UpdateCommand == null)
                {
                    _UpdateCommand = new ViewModelCommand(Update, CanUpdate);
                }

                return _UpdateCommand;
            }
        }

        private bool CanUpdate()
        {
            // Update is enabled only when Error is exactly the empty string; null counts as not
            // empty and disables it.
            return Error == "";
        }

        private void Update()
        {
            // ID_YES is passed as the default answer, so Yes is the preselected button.
            var result =
                NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "この内容で更新します。よろしいですか？",
                    "車両オプション管理", NativeMethods.MSGBOXPARAMS.MB_YESNO, NativeMethods.ID_YES, "Belmeren.Mivetia.Order.VehicleOptionViewModel.Update01");

            // Anything other than Yes aborts before writing.
            if (result != NativeMethods.ID_YES) return;

            // The edited list and the baseline are passed together, with the operator, to the
            // method that writes the master.
            VehicleOptions.Update(Options, OriginOptions, OperatorInfo);
            // The edited list becomes the new baseline without reloading from the master.
            OriginOptions = Options;

            // This success notice is shown only after the master update returns without throwing.
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "データは正常に更新されました。", "車両オプション管理",
                NativeMethods.MSGBOXPARAMS.MB_OK, 0, "Belmeren.Mivetia.Order.VehicleOptionViewModel.Update02");

            // The window closes after a successful save.
            Messenger.Raise(new Livet.Messaging.Windows.WindowActionMessage(Livet.Messaging.Windows.WindowAction.Close, "Close"));
        }

        protected override void SetTitle()
        {
            // Without an operator the title is left as it was.
            if (_OperatorInfo != null)
                Title = "オプション管理 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
        }
    }
}
