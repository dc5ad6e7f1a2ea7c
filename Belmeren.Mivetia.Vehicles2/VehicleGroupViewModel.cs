/*
 * Backs a screen for managing vehicle groups. Setting OperatorInfo loads OriginGroups and builds
 * Groups from it with DeepCopy. Add and Delete change only Groups. Update passes both collections
 * to VehicleGroups.Update and reloads them. A weak listener on the selected ActiveGroup refreshes
 * the Delete and Update commands when that group's check mark or name changes.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using Livet;
using Livet.Commands;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Vehicles2
{
    public sealed class VehicleGroupViewModel : BaseViewModel
    {
        /// <summary>
        /// 現在アクティブな車両グループ。
        /// </summary>
        private VehicleGroup _ActiveGroup;

        /// <summary>
        /// 現在アクティブな車両グループのリスナー。
        /// </summary>
        private PropertyChangedWeakEventListener _ActiveGroupListener;

        /// <summary>
        /// 車両グループ。
        /// </summary>
        private ObservableCollection<VehicleGroup> _Groups;

        /// <summary>
        /// 新名称。
        /// </summary>
        private string _NewName;

        /// <summary>
        /// 元の車両グループ。
        /// </summary>
        private ObservableCollection<VehicleGroup> _OriginGroups;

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
        /// Without a SystemInfo instance, Groups starts as an empty collection. Otherwise it stays
        /// null until the OperatorInfo setter loads it, which is why CanDelete checks for null.
        /// </summary>
        public VehicleGroupViewModel()
        {
            if (!SystemInfo.HasInstance) { Groups = new ObservableCollection<VehicleGroup>(); };
        }

        public VehicleGroup ActiveGroup
        {
            get { return _ActiveGroup; }
            set
            {
                _ActiveGroup = value;
                RaisePropertyChanged();
                // The previous selection's listener is taken out of CompositeDisposable and
                // disposed before a new one is made, so at most one group drives the command
                // refreshes below.
                if (_ActiveGroupListener != null)
                {
                    this.CompositeDisposable.Remove(_ActiveGroupListener);
                    _ActiveGroupListener.Dispose();
                    _ActiveGroupListener = null;
                }
                if (_ActiveGroup != null)
                {
                    // Each selection replaces the listener of the previous selection.
                    var listener = new PropertyChangedWeakEventListener(_ActiveGroup);
                    // Toggling a check mark can change whether any group is checked, which is what
                    // CanDelete counts.
                    listener.Add("IsChecked", (sender, e) => { DeleteCommand.RaiseCanExecuteChanged(); });
                    listener.Add("Name", (sender, e) =>
                    {
                        if (string.IsNullOrEmpty(_ActiveGroup.Name))
                        {
                            // The warning appears only when no ActiveGroup message is recorded
                            // yet, so a name that stays empty across several edits warns once. A
                            // non-empty name resets the entry to null, which lets the next empty
                            // name warn again.
                            if (!_errors.ContainsKey("ActiveGroup") || string.IsNullOrEmpty(_errors["ActiveGroup"]))
                            {
                                _errors["ActiveGroup"] = "グループ名は空にできません。";
                                MessageBox.Show(_errors["ActiveGroup"], "ドライバーグループ管理", MessageBoxButton.OK, MessageBoxImage.Warning);
                            }
                        }
                        else
                        {
                            _errors["ActiveGroup"] = null;
                        }

                        // Runs after every name change, empty or not, so CanUpdate re-reads Error
                        // once _errors is current.
                        UpdateCommand.RaiseCanExecuteChanged();
                    });
                    _ActiveGroupListener = listener;
                    this.CompositeDisposable.Add(listener);
                }
            }
        }

        public ObservableCollection<VehicleGroup> Groups
        {
            get { return _Groups; }
            private set { _Groups = value; RaisePropertyChanged(); }
        }

        public string NewName
        {
            get { return _NewName; }
            set
            {
                if (Equals(_NewName, value)) return;
                _NewName = value;
                RaisePropertyChanged();
                AddCommand.RaiseCanExecuteChanged();
            }
        }

        public override OperatorInfo OperatorInfo
        {
            get { return _OperatorInfo; }
            set
            {
                _OperatorInfo = value;
                RaisePropertyChanged();
                // A null OperatorInfo is stored and announced, but the title and both collections
                // stay as they were.
                if (_OperatorInfo == null) return;
                SetTitle();
                // OriginGroups keeps the loaded groups, and Groups, built from it by DeepCopy, is
                // what the screen edits. Both are later handed to VehicleGroups.Update.
                OriginGroups = VehicleGroups.Create();
                Groups = OriginGroups.DeepCopy();
            }
        }

        public ObservableCollection<VehicleGroup> OriginGroups
        {
            get { return _OriginGroups; }
            private set { _OriginGroups = value; RaisePropertyChanged(); }
        }

        public ViewModelCommand AddCommand
        {
            get
            {
                if (_AddCommand == null)
                {
                    _AddCommand = new ViewModelCommand(Add, CanAdd);
                }

                return _AddCommand;
            }
        }

        private bool CanAdd()
        {
            return !string.IsNullOrEmpty(NewName);
        }

        private void Add()
        {
            // The last argument names this dialog for SHMessageBoxCheck. The record is added
            // whatever the dialog returns.
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "レコードを追加します。\nこの機能でレコードを追加しても、「更新」を実行しない限りマスタには反映されません。",
                "車両グループ管理", NativeMethods.MSGBOXPARAMS.MB_OK, 0, "Belmeren.Mivetia.Vehicles2.VehicleGroupViewModel.Add");

            var vehicleGroup = new VehicleGroup { Name = NewName };
            // A new group goes after the highest OrderNo; for example, existing values 0, 3 and 5
            // give 6, and an empty list starts at 0.
            if (Groups.Any())
            {
                vehicleGroup.OrderNo = Groups.Max(g => g.OrderNo) + 1;
            }
            else
            {
                vehicleGroup.OrderNo = 0;
            }

            Groups.Add(vehicleGroup);
            // Clearing NewName through the property re-runs CanAdd, which disables Add until
            // another name is typed.
            NewName = null;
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
            if (Groups == null) return false;

            // Delete is enabled when at least one group has IsChecked set.
            return Groups.AsParallel().Count(v => v.IsChecked) != 0;
        }

        private void Delete()
        {
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "チェックされているレコードを削除します。\nこの機能でレコードを削除しても、「更新」を実行しない限りマスタには反映されません。",
                "車両グループ管理", NativeMethods.MSGBOXPARAMS.MB_OK, 0, "Belmeren.Mivetia.Vehicles2.VehicleGroupViewModel.Delete");

            // list is a deferred query, so Count and each ElementAt re-run it over the current
            // Groups. Walking from the last match down keeps i valid after each removal; with
            // three checked groups it removes the third match, then the second, then the first.
            var list = Groups.Where(group => group.IsChecked);

            for (int i = list.Count() - 1; i >= 0; i--)
            {
                Groups.Remove(list.ElementAt(i));
            }

            // No checked group is left at this point, so Delete becomes disabled.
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
            // Update is enabled only when Error is exactly the empty string, so a null Error
            // disables it too.
            return Error == "";
        }

        private void Update()
        {
            var result = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "この内容で更新します。よろしいですか？", "車両グループ管理",
                NativeMethods.MSGBOXPARAMS.MB_YESNO, 0, "Belmeren.Mivetia.Vehicles2.VehicleGroupViewModel.Update01");

            // Only an explicit No or Cancel stops the update; any other result goes ahead.
            if (result == NativeMethods.ID_NO || result == NativeMethods.ID_CANCEL) return;

            VehicleGroups.Update(Groups, OriginGroups, OperatorInfo);

            //更新内容を読み込み直す
            OriginGroups = VehicleGroups.Create();
            // Both collections are rebuilt from VehicleGroups.Create, so the next Update compares
            // against the state just saved.
            Groups = OriginGroups.DeepCopy();

            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "データは正常に更新されました。", "ドライバーグループ管理",
                NativeMethods.MSGBOXPARAMS.MB_OK, 0, "Belmeren.Mivetia.Vehicles2.VehicleGroupViewModel.Update02");
        }

        protected override void SetTitle()
        {
            // The title is left unchanged while no operator is set.
            if (_OperatorInfo != null)
                Title = "車両グループ管理 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
        }
    }
}
