/*
 * Second step of creating an instruction. It receives the Instruction built on the creation
 * screen, lets the user reorder its schedules, and registers it. Entries move one place up or down
 * with the selected item, or Instruction.SortSchedule orders them all. Registering re-checks the
 * period for an existing instruction, asks for yes/no confirmation, and calls Instruction.Regist
 * with the operator id. It then shows a completion message and closes. AverageSpeed, BreakTime and
 * RestInterval are seeded from SystemInfo when it has an instance; this class only stores and
 * exposes them for binding.
 */
using System;
using System.Linq;
using Livet;
using Livet.EventListeners;
using Livet.Commands;
using Livet.Messaging;
using Belmeren.Mivetia.Windows;
using System.Threading.Tasks;
using System.Windows;
using Belmeren.Mivetia.Common;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Delivery
{
    public class RouteGeneratorViewModel : BaseViewModel
    {

        #region AverageSpeed変更通知プロパティ
        private int _AverageSpeed;

        public int AverageSpeed
        {
            get
            { return _AverageSpeed; }
            set
            {
                if (_AverageSpeed == value)
                    return;
                _AverageSpeed = value;
                RaisePropertyChanged();
            }
        }
        #endregion
        #region BreakTime変更通知プロパティ
        private int _BreakTime;

        public int BreakTime
        {
            get
            { return _BreakTime; }
            set
            {
                if (_BreakTime == value)
                    return;
                _BreakTime = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region DefaultLoadingAndUnloadingTime変更通知プロパティ
        private int _DefaultLoadingAndUnloadingTime;

        public int DefaultLoadingAndUnloadingTime
        {
            get
            { return _DefaultLoadingAndUnloadingTime; }
            set
            {
                if (_DefaultLoadingAndUnloadingTime == value)
                    return;
                _DefaultLoadingAndUnloadingTime = value;
                RaisePropertyChanged();
            }
        }
        #endregion
        #region Instruction変更通知プロパティ
        /// <summary>
        /// The constructor sets a placeholder. The creating screen replaces it with its own
        /// Instruction through the object initializer.
        /// </summary>
        private Instruction _Instruction;

        public Instruction Instruction
        {
            get
            { return _Instruction; }
            set
            {
                if (_Instruction == value)
                    return;
                _Instruction = value;
                RaisePropertyChanged();
            }
        }
        #endregion

        #region RestInterval変更通知プロパティ
        private int _RestInterval;

        public int RestInterval
        {
            get
            { return _RestInterval; }
            set
            {
                if (_RestInterval == value)
                    return;
                _RestInterval = value;
                RaisePropertyChanged();
            }
        }
        #endregion
        #region SelectedScedule変更通知プロパティ
        private Schedule _SelectedScedule;

        public Schedule SelectedScedule
        {
            get
            { return _SelectedScedule; }
            set
            {
                if (_SelectedScedule == value)
                    return;
                _SelectedScedule = value;
                RaisePropertyChanged();
                // Up and down availability depends on which entry is selected, so both are
                // re-evaluated here.
                DownScheduleCommand.RaiseCanExecuteChanged();
                UpScheduleCommand.RaiseCanExecuteChanged();
            }
        }
        
        #endregion

        #region DownScheduleCommand

        private ViewModelCommand _DownScheduleCommand;

        public ViewModelCommand DownScheduleCommand
        {
            get
            {
                if (_DownScheduleCommand == null)
                {
                    _DownScheduleCommand = new ViewModelCommand(DownSchedule, CanDownSchedule);
                }
                return _DownScheduleCommand;
            }
        }

        /// <summary>
        /// Disabled for the last entry. Example: with three schedules and the entry at index 2
        /// selected, this returns false.
        /// </summary>
        public bool CanDownSchedule()
        {
            if (IsWorking)
                return false;
            if (SelectedScedule == null)
                return false;
            if (Instruction.Schedules == null)
                return false;
            if (!Instruction.Schedules.Any())
                return false;
            if (Instruction.Schedules.Last() == SelectedScedule)
                return false;
            return true;
        }

        public void DownSchedule()
        {
            // ObservableCollection.Move shifts the entry one place later, swapping it with its
            // neighbour. Because its position changed, both move commands are re-evaluated.
            var index = Instruction.Schedules.IndexOf(SelectedScedule);
            Instruction.Schedules.Move(index, index + 1);
            DownScheduleCommand.RaiseCanExecuteChanged();
            UpScheduleCommand.RaiseCanExecuteChanged();
        }
        #endregion
        
        #region RegistCommand
        private ViewModelCommand _RegistCommand;

        public ViewModelCommand RegistCommand
        {
            get
            {
                if (_RegistCommand == null)
                {
                    _RegistCommand = new ViewModelCommand(Regist, CanRegist);
                }
                return _RegistCommand;
            }
        }

        public bool CanRegist()
        {
            if (IsWorking)
                return false;
            return true;
        }

        public async void Regist()
        {
            // The overlap check is repeated at registration, so a period taken after the creation
            // screen's check is still refused.
            if (Instruction.CheckDuplicateDatePeriod())
            {
                Messenger.Raise(new InformationMessage("運行指示書は指定期間で作成済みです。確認ください。", "運行指示書作成", "MessageBox"));
                return;
            }
            var cm = new ConfirmationMessage("運行指示書のデータを登録します。\nよろしいですか?", "運行指示書作成", MessageBoxImage.None, MessageBoxButton.YesNo, MessageBoxResult.No, "ConfirmBox");
            Messenger.Raise(cm);
            // A null response, meaning the dialog was not answered, is treated as No.
            if (cm.Response ?? false)
            {
                IsWorking = true;
                try
                {
                    await Task.Run(() =>
                    {
                        // Regist runs on the UI dispatcher, and the worker task only waits for it.
                        DispatcherHelper.UIDispatcher?.Invoke(() =>
                        {
                            Instruction.Regist(OperatorInfo.OperatorId);
                        });
                    });
                }
                finally
                {
                    // IsWorking is reset even if Regist throws. In that case the success message
                    // and Close are skipped.
                    IsWorking = false;
                }
                Messenger.Raise(new InformationMessage("運行指示書を登録しました。", "運行指示書作成", "MessageBox"));
                Close();
            }
        }
        #endregion
        #region SortCommand
        private ViewModelCommand _SortCommand;

        public ViewModelCommand SortCommand
        {
            get
            {
                if (_SortCommand == null)
                {
                    _SortCommand = new ViewModelCommand(Sort, CanSort);
                }
                return _SortCommand;
            }
        }

        public bool CanSort()
        {
            if (IsWorking)
                return false;
            return true;
        }

        public void Sort()
        {
            IsWorking = true;
            try
            {
                // Runs on the calling thread. IsWorking is set only for the length of this call.
                Instruction.SortSchedule();
            }
            finally
            {
                IsWorking = false;
            }
        }
        #endregion
        #region UpScheduleCommand

        private ViewModelCommand _UpScheduleCommand;

        public ViewModelCommand UpScheduleCommand
        {
            get
            {
                if (_UpScheduleCommand == null)
                {
                    _UpScheduleCommand = new ViewModelCommand(UpSchedule, CanUpSchedule);
                }
                return _UpScheduleCommand;
            }
        }

        public bool CanUpSchedule()
        {
            if (IsWorking)
                return false;
            if (SelectedScedule == null)
                return false;
            if (Instruction.Schedules == null)
                return false;
            if (!Instruction.Schedules.Any())
                return false;
            // Disabled for the first entry, which has nowhere to move up.
            if (Instruction.Schedules.IndexOf(SelectedScedule) == 0)
                return false;
            return true;
        }

        public void UpSchedule()
        {
            var index = Instruction.Schedules.IndexOf(SelectedScedule);
            // Example: the entry at index 2 moves to index 1, and the entry that was there moves
            // to index 2.
            Instruction.Schedules.Move(index, index - 1);
            DownScheduleCommand.RaiseCanExecuteChanged();
            UpScheduleCommand.RaiseCanExecuteChanged();
        }
        #endregion

        public RouteGeneratorViewModel() : base()
        {
            // A non-null Instruction with an empty Schedules list lets the move checks run before
            // the real Instruction arrives.
            Instruction = new Instruction() { Schedules = new System.Collections.ObjectModel.ObservableCollection<Schedule>() };
            // Route settings are copied only when SystemInfo has an instance; otherwise they stay
            // 0.
            if (SystemInfo.HasInstance)
            {
                AverageSpeed = SystemInfo.AverageSpeed;
                BreakTime = SystemInfo.BreakTime;
                RestInterval = SystemInfo.RestInterval;
            }
        }

        public void Initialize()
        {

        }

        /// <summary>
        /// Re-evaluates the enabled state of every command on this screen after the base refresh.
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            DownScheduleCommand.RaiseCanExecuteChanged();
            RegistCommand.RaiseCanExecuteChanged();
            SortCommand.RaiseCanExecuteChanged();
            UpScheduleCommand.RaiseCanExecuteChanged();
        }

        protected override void SetTitle()
        {
            Title = "ルートおよび休憩場所生成";
            // Operator info is appended to the title only when it is set.
            if (_OperatorInfo != null)
                Title += $" - [{_OperatorInfo.DivisionName} - {_OperatorInfo.OperatorName}]";
        }
    }
}
