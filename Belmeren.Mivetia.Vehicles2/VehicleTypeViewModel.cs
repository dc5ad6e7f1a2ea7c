/*
 * A WPF view model for a list of vehicle types: it keeps the collection it was given as
 * OriginTypes and edits the collection returned by CommonModule.DeepCopy, exposed as Types. Add
 * and Delete change only Types. Update passes both collections to VehicleTypes.Update and then
 * closes the window through the Livet messenger. A weak listener on the selected entry keeps
 * DeleteCommand and UpdateCommand's can-execute state in step with the entry's IsChecked and Name
 * changes.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using Livet;
using Livet.Commands;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging.Windows;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Vehicles2
{
    /// <summary>
    /// VehicleTypeViewModel
    /// </summary>
    public sealed class VehicleTypeViewModel : BaseViewModel
    {

        #region Fields

        /// <summary>
        /// These are the standard Win32 MessageBox return codes for Cancel and No, which Update
        /// compares with the result of SHMessageBoxCheck.
        /// </summary>
        private const int IDCANCEL = 2;
        private const int IDNO = 7;

        private VehicleType _ActiveType;
        private PropertyChangedWeakEventListener _ActiveTypeListener;
        private string _NewName;
        private ObservableCollection<VehicleType> _OriginTypes;
        private ObservableCollection<VehicleType> _Types;

        #endregion

        #region Constructors

        /// <summary>
		/// コンストラクタ
		/// </summary>
        public VehicleTypeViewModel(ObservableCollection<VehicleType> types)
        {
            this.OriginTypes = types;
            // Add and Delete change this collection while OriginTypes keeps the constructor
            // argument, so VehicleTypes.Update receives the edited list and the list it started
            // from.
            this.Types = CommonModule.DeepCopy(types);
        }

        #endregion

        #region Properties

        public VehicleType ActiveType
        {
            get { return _ActiveType; }
            set
            {
                _ActiveType = value;
                RaisePropertyChanged("ActiveType");
                // Only the selected entry has a weak listener; the previous one is disposed on change,
                // and the current one is added to CompositeDisposable so it is disposed along with this view model.
                if (_ActiveTypeListener != null)
                {
                    CompositeDisposable.Remove(_ActiveTypeListener);
                    _ActiveTypeListener.Dispose();
                    _ActiveTypeListener = null;
                }
                if (_ActiveType != null)
                {
                    // PropertyChangedの購読を管理
                    var listener = new PropertyChangedWeakEventListener(_ActiveType);
                    listener.Add("IsChecked", (sender,e) =>
                    {
                        DeleteCommand.RaiseCanExecuteChanged();
                    });
                    listener.Add("Name", (sender, e) =>
                    {
                        // The handler reads _ActiveType rather than sender, which is sound only
                        // because the setter disposes this listener whenever the selection
                        // changes.
                        if (string.IsNullOrEmpty(_ActiveType.Name))
                        {
                            _errors["ActiveType"] = "摘要は空にできません。";
                            MessageBox.Show((string)_errors["ActiveType"], "車種管理",
                                MessageBoxButton.OK, MessageBoxImage.Warning);
                        }
                        else
                        {
                            _errors["ActiveType"] = null;
                        }

                        // CanUpdate enables the command only while Error equals "", so the command
                        // must be re-evaluated after the error entry changes.
                        UpdateCommand.RaiseCanExecuteChanged();
                    });
                    CompositeDisposable.Add(listener);
                    _ActiveTypeListener = listener;
                }
            }
        }


        public string NewName
        {
            get { return _NewName; }
            set
            {
                // Skipping an unchanged value avoids raising property and can-execute
                // notifications for nothing.
                if (Equals(_NewName, value))
                    return;
                _NewName = value;
                RaisePropertyChanged("NewName");
                AddCommand.RaiseCanExecuteChanged();
            }
        }


        public ObservableCollection<VehicleType> OriginTypes
        {
            get { return _OriginTypes; }
            private set
            {
                _OriginTypes = value;
                RaisePropertyChanged("OriginTypes");
            }
        }


        public ObservableCollection<VehicleType> Types
        {
            get { return _Types; }
            set
            {
                _Types = value;
                RaisePropertyChanged("Types");
            }
        }

        #endregion

        #region AddCommand

        private ViewModelCommand _AddCommand;

        public ViewModelCommand AddCommand
        {
            get
            {
                if (_AddCommand == null)
                    _AddCommand = new ViewModelCommand(Add, CanAdd);

                return _AddCommand;
            }
        }

        private bool CanAdd()
        {
            return !string.IsNullOrEmpty(NewName);
        }

        private void Add()
        {
            // SHMessageBoxCheck shows a box with a "don't show again" option; the last string
            // names where that choice is stored.
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "レコードを追加します。\n" +
                        "この機能でレコードを追加しても、「更新」を実行しない限りマスタには反映されません。",
                        "車種管理", MB.OK, 0, "Belmeren.Mivetia.Order.VehicleTypeViewModel.Add");
            var t = new VehicleType() { Name = this.NewName };
            // The new entry goes after the highest existing OrderNo, not after the count: with
            // OrderNo values 0, 3 and 5 it gets 6, and in an empty list it gets 0.
            if (Types.Any()) t.OrderNo = Types.Max(x => x.OrderNo) + 1;
            else t.OrderNo = 0;
            Types.Add(t);
            // Clearing the name makes CanAdd false, so the user must type a new name before adding
            // again.
            NewName = null;
        }

        #endregion

        #region DeleteCommand

        private ViewModelCommand _DeleteCommand;

        public ViewModelCommand DeleteCommand
        {
            get
            {
                if (_DeleteCommand == null)
                    _DeleteCommand = new ViewModelCommand(Delete, CanDelete);

                return _DeleteCommand;
            }
        }

        private bool CanDelete()
        {
            if (Types == null) return false;
            // A null Types counts as nothing to delete.
            return Types.AsParallel().Count(v=>v.IsChecked) != 0;
        }

        private void Delete()
        {
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "チェックされているレコードを削除します。\n" +
                        "この機能でレコードを削除しても、「更新」を実行しない限りマスタには反映されません。",
                        "車種管理", MB.OK, 0, "Belmeren.Mivetia.Order.VehicleTypeViewModel.Delete");
            // This query is deferred, so Count and ElementAt read the current Types again after
            // each Remove.
            var v = Types.Where(t => t.IsChecked);
            // Removing from the end keeps each index valid: with checked A, B and C, index 2
            // removes C, the query shrinks to A and B, then index 1 removes B and index 0 removes
            // A.
            for (int i = v.Count() - 1; i >= 0; i--)
            {
                Types.Remove(v.ElementAt(i));
            }
            // The checked entries are gone, so this call disables the command.
            DeleteCommand.RaiseCanExecuteChanged();
        }

        #endregion

        #region UpdateCommand

        private ViewModelCommand _UpdateCommand;

        public ViewModelCommand UpdateCommand
        {
            get
            {
                if (_UpdateCommand == null)
                    _UpdateCommand = new ViewModelCommand(Update, CanUpdate);

                return _UpdateCommand;
            }
        }

        private bool CanUpdate()
        {
            return Error == "";
        }

        private void Update()
        {
            int ret = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "この内容で更新します。よろしいですか？",
                       "車種管理", MB.YESNO, 0, "Belmeren.Mivetia.Order.VehicleTypeViewModel.Update01");

            // When the prompt is suppressed, SHMessageBoxCheck returns the default value 0, which
            // is neither code, so the update goes ahead.
            if (ret == IDNO || ret == IDCANCEL)
            {
                return;
            }

            VehicleTypes.Update(Types, OriginTypes, OperatorInfo);
            // After saving, OriginTypes refers to the same collection as Types.
            OriginTypes = Types;
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "データは正常に更新されました。",
                        "車種管理", MB.OK, 0, "Belmeren.Mivetia.Order.VehicleTypeViewModel.Update02");
            // The "Close" key tells the view's message trigger to close the window.
            Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
        }

        #endregion

        protected override void SetTitle()
        {
            // Without operator information the title keeps whatever value it already had;
            // otherwise it shows the division and operator names in brackets.
            if (_OperatorInfo != null)
            {
                Title = "車種管理 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }
    }
}
