/*
 * View model for editing one instruction. It exposes the instruction's schedule list and
 * actual-result list, plus a combined ScheduleAndActuals view that is rebuilt from the instruction
 * whenever either list changes or an item present at assignment changes a property. Commands move
 * the selected schedule or result up or down, sort each list, print a report from the combined
 * view, and save the instruction. Each command's CanExecute returns false while IsWorking is true,
 * and RaiseCanExecuteChanged re-queries all eight commands together. Moving an item raises the
 * list's CollectionChanged, which rebuilds the combined view; the move methods then re-query the
 * up and down commands themselves.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Collections.Specialized;
using System.Threading.Tasks;
using System.Windows;
using Livet;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Livet.Messaging.Windows;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// 運行指示書編集ウィンドウのビューモデルです。
    /// </summary>
    public class ReportEditViewModel : BaseViewModel
    {
        private Instruction _Instruction;

        private IEnumerable<ScheduleAndActual> _ScheduleAndActuals;

        private Schedule _SelectedResult;

        private Schedule _SelectedScedule;

        public ReportEditViewModel()
        {
            // Starting with an empty collection means bindings see a non-null list before any
            // instruction is assigned.
            ScheduleAndActuals = new ObservableCollection<ScheduleAndActual>();
        }

        /// <summary>
        /// 運行指示書情報を取得または設定します。
        /// </summary>
        public Instruction Instruction
        {
            get { return _Instruction; }
            set
            {
                // Assigning the same instruction again returns here, so its handlers and listeners
                // are not attached a second time.
                if (_Instruction == value)
                    return;

                _Instruction = value;

                if (_Instruction != null)
                {
                    // The collection handler is attached whenever the list exists, so a list that
                    // starts empty still rebuilds the combined view on later changes.
                    if (_Instruction.Schedules != null)
                    {
                        _Instruction.Schedules.CollectionChanged += ScheduleChanged;

                        // Each schedule already in the list gets a weak property-changed listener,
                        // so editing a field of one item rebuilds the combined view as well.
                        foreach (var schedule in _Instruction.Schedules)
                        {
                            // Listeners are collected in CompositeDisposable so they are disposed
                            // with the view model; when that container is null, they are not
                            // tracked.
                            var listener = new PropertyChangedWeakEventListener(
                                schedule, (sender, e) =>
                                          {
                                              // Item changes made while IsWorking is set do not
                                              // trigger a rebuild.
                                              if (IsWorking)
                                                  return;

                                              ScheduleAndActuals = Belmeren.Mivetia.Delivery.ScheduleAndActuals.Create(Instruction);
                                          });
                            CompositeDisposable?.Add(listener);
                        }
                    }

                    // The result list is hooked only when it already holds at least one item; an
                    // empty or null result list gets no collection handler and no item listeners.
                    if (_Instruction.ActualResult != null &&
                        _Instruction.ActualResult.Any())
                    {
                        _Instruction.ActualResult.CollectionChanged += ActualResultChanged;

                        foreach (var schedule in _Instruction.ActualResult)
                        {
                            var listener = new PropertyChangedWeakEventListener(
                                schedule, (sender, e) =>
                                          {
                                              if (IsWorking)
                                                  return;

                                              ScheduleAndActuals = Belmeren.Mivetia.Delivery.ScheduleAndActuals.Create(Instruction);
                                          });
                            CompositeDisposable?.Add(listener);
                        }
                    }

                    // The combined view is built once for the new instruction; assigning null
                    // skips this block, so the previous combined view stays in place.
                    ScheduleAndActuals = Belmeren.Mivetia.Delivery.ScheduleAndActuals.Create(Instruction);
                }
                
                RaisePropertyChanged();
            }
        }

        public IEnumerable<ScheduleAndActual> ScheduleAndActuals
        {
            get { return _ScheduleAndActuals; }
            set
            {
                // The comparison is by reference, so assigning a new sequence always raises
                // PropertyChanged, even when its contents are equal.
                if (_ScheduleAndActuals == value)
                    return;

                _ScheduleAndActuals = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 選択中の実績を取得または設定します。
        /// </summary>
        public Schedule SelectedResult
        {
            get { return _SelectedResult; }
            set
            {
                if (_SelectedResult == value)
                    return;

                _SelectedResult = value;
                RaisePropertyChanged();

                // A new selection can change whether the selected result is first or last, so the
                // move commands are re-queried.
                DownResultCommand.RaiseCanExecuteChanged();
                UpResultCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// 選択中の予定を取得または設定します。
        /// </summary>
        public Schedule SelectedScedule
        {
            get { return _SelectedScedule; }
            set
            {
                if (_SelectedScedule == value)
                    return;

                _SelectedScedule = value;
                RaisePropertyChanged();

                DownScheduleCommand.RaiseCanExecuteChanged();
                UpScheduleCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// Any add, remove, move or reset rebuilds the whole combined view from the instruction;
        /// unlike the item listeners, this does not check IsWorking.
        /// </summary>
        private void ActualResultChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            ScheduleAndActuals = Belmeren.Mivetia.Delivery.ScheduleAndActuals.Create(Instruction);
        }

        private void ScheduleChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            ScheduleAndActuals = Belmeren.Mivetia.Delivery.ScheduleAndActuals.Create(Instruction);
        }

        #region PrintCommand

        private ViewModelCommand _PrintCommand;

        public ViewModelCommand PrintCommand
        {
            get
            {
                if (_PrintCommand == null)
                    _PrintCommand = new ViewModelCommand(Print, CanPrint);
                return _PrintCommand;
            }
        }

        public bool CanPrint()
        {
            if (IsWorking)
                return false;

            return true;
        }

        public void Print()
        {
            var message = new ConfirmationMessage(
                "印刷します。よろしいですか?",
                "運行指示書", MessageBoxImage.None,
                MessageBoxButton.YesNo, MessageBoxResult.No, "ConfirmBox");
            Messenger.Raise(message);

            // Only an explicit Yes continues; a null or false response cancels printing.
            if (!(message.Response.HasValue && message.Response.Value))
                return;

            try
            {
                // The report is built from the current combined view and is disposed once the
                // preview call returns.
                using (var report = new InstructionReport(Instruction, ScheduleAndActuals) {OperatorInfo = OperatorInfo})
                {
                    Belmeren.Mivetia.Reports.ReportWindow.PrintPreview(
                        report, "運行指示書", OperatorInfo, false);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("印刷処理時にエラーが発生しました。\n\n" + ex.StackTrace,
                                "運行指示書", MessageBoxButton.OK, MessageBoxImage.Error);
            }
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

        public bool CanUpdate()
        {
            if (IsWorking)
                return false;

            return true;
        }

        /// <summary>
        /// async void so it can be bound as a command; exceptions from the update are caught and
        /// reported here.
        /// </summary>
        public async void Update()
        {
            ConfirmationMessage message = new ConfirmationMessage(
                "運行指示書のデータを更新します。\nよろしいですか?",
                "運行指示書更新", MessageBoxImage.None,
                MessageBoxButton.YesNo, MessageBoxResult.No, "ConfirmBox");
            Messenger.Raise(message);

            if (!(message.Response.HasValue && message.Response.Value))
                return;

            // While IsWorking is true, every CanExecute in this class returns false; the finally
            // block clears it again.
            IsWorking = true;
            
            try
            {
                // The update is marshalled onto the UI dispatcher, so Instruction.Update runs on
                // the UI thread while this method awaits. If no dispatcher is set, nothing is
                // updated, yet the success message still appears.
                await Task.Run(() =>
                    DispatcherHelper.UIDispatcher?.Invoke(() => Instruction.Update(OperatorInfo.OperatorId)));
            }
            catch (Exception ex)
            {
                MessageBox.Show("更新処理時にエラーが発生しました。\n\n" + ex.Message,
                                "運行指示書更新", MessageBoxButton.OK, MessageBoxImage.Error);
                // On failure the success message is skipped, but the finally block still clears
                // IsWorking.
                return;
            }
            finally
            {
                IsWorking = false;
            }

            Messenger.Raise(new InformationMessage(
                                "運行指示書を更新しました。",
                                "運行指示書作成", "MessageBox"));
        }

        #endregion

        #region DownScheduleCommand

        private ViewModelCommand _DownScheduleCommand;

        public ViewModelCommand DownScheduleCommand
        {
            get
            {
                if (_DownScheduleCommand == null)
                    _DownScheduleCommand = new ViewModelCommand(DownSchedule, CanDownSchedule);
                return _DownScheduleCommand;
            }
        }

        public bool CanDownSchedule()
        {
            if (IsWorking)
                return false;

            // The checks run in this order so that Schedules is null-checked before Any and Last
            // are called; the last item cannot move down.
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
            // Example: with three schedules and the second one selected, index is 1 and Move(1, 2)
            // makes it the last. CanDownSchedule has already excluded the last item, so index + 1
            // stays in range.
            var index = Instruction.Schedules.IndexOf(SelectedScedule);
            Instruction.Schedules.Move(index, index + 1);

            // The selection itself has not changed, so its setter will not re-query the commands;
            // the item's new position may enable or disable up and down.
            DownScheduleCommand.RaiseCanExecuteChanged();
            UpScheduleCommand.RaiseCanExecuteChanged();
        }

        #endregion

        #region SortScheduleCommand

        private ViewModelCommand _SortScheduleCommand;

        public ViewModelCommand SortScheduleCommand
        {
            get
            {
                if (_SortScheduleCommand == null)
                    _SortScheduleCommand = new ViewModelCommand(SortSchedule, CanSortSchedule);
                return _SortScheduleCommand;
            }
        }

        public bool CanSortSchedule()
        {
            if (IsWorking)
                return false;

            return true;
        }

        public void SortSchedule()
        {
            // IsWorking is set so that item property changes raised during the sort do not each
            // rebuild the combined view.
            IsWorking = true;

            try
            {
                Instruction.SortSchedule();
                // ScheduleChanged is subscribed to whichever collection Schedules holds after the
                // sort.
                Instruction.Schedules.CollectionChanged += ScheduleChanged;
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
                    _UpScheduleCommand = new ViewModelCommand(UpSchedule, CanUpSchedule);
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

            // Index 0 is the first item, which cannot move up; for any other item, index - 1 in
            // UpSchedule is at least 0.
            if (Instruction.Schedules.IndexOf(SelectedScedule) == 0)
                return false;

            return true;
        }

        public void UpSchedule()
        {
            // Example: a selected item at index 2 moves to index 1 through Move(2, 1).
            var index = Instruction.Schedules.IndexOf(SelectedScedule);
            Instruction.Schedules.Move(index, index - 1);

            DownScheduleCommand.RaiseCanExecuteChanged();
            UpScheduleCommand.RaiseCanExecuteChanged();
        }

        #endregion

        #region DownResultCommand

        private ViewModelCommand _DownResultCommand;

        public ViewModelCommand DownResultCommand
        {
            get
            {
                if (_DownResultCommand == null)
                    _DownResultCommand = new ViewModelCommand(DownResult, CanDownResult);
                return _DownResultCommand;
            }
        }

        public bool CanDownResult()
        {
            if (IsWorking)
                return false;

            // The same rules as CanDownSchedule apply, but against the actual-result list and the
            // selected result.
            if (SelectedResult == null)
                return false;

            if (Instruction.ActualResult == null)
                return false;

            if (!Instruction.ActualResult.Any())
                return false;

            if (Instruction.ActualResult.Last() == SelectedResult)
                return false;

            return true;
        }

        public void DownResult()
        {
            // CanDownResult has excluded the last result, so index + 1 is a valid target.
            var index = Instruction.ActualResult.IndexOf(SelectedResult);
            Instruction.ActualResult.Move(index, index + 1);

            DownResultCommand.RaiseCanExecuteChanged();
            UpResultCommand.RaiseCanExecuteChanged();
        }

        #endregion

        #region SortResultCommand

        private ViewModelCommand _SortResultCommand;

        public ViewModelCommand SortResultCommand
        {
            get
            {
                if (_SortResultCommand == null)
                    _SortResultCommand = new ViewModelCommand(SortResult, CanSortResult);
                return _SortResultCommand;
            }
        }

        public bool CanSortResult()
        {
            if (IsWorking)
                return false;

            return true;
        }

        public void SortResult()
        {
            // As in SortSchedule, item changes raised during the sort skip the per-item rebuild.
            IsWorking = true;

            try
            {
                Instruction.SortActualResult();
                // ActualResultChanged is subscribed to whichever collection ActualResult holds
                // after the sort.
                Instruction.ActualResult.CollectionChanged += ActualResultChanged;
            }
            finally
            {
                IsWorking = false;
            }
        }

        #endregion

        #region UpResultCommand

        private ViewModelCommand _UpResultCommand;

        public ViewModelCommand UpResultCommand
        {
            get
            {
                if (_UpResultCommand == null)
                    _UpResultCommand = new ViewModelCommand(UpResult, CanUpResult);
                return _UpResultCommand;
            }
        }

        public bool CanUpResult()
        {
            if (IsWorking)
                return false;

            if (SelectedResult == null)
                return false;

            if (Instruction.ActualResult == null)
                return false;

            if (!Instruction.ActualResult.Any())
                return false;

            if (Instruction.ActualResult.IndexOf(SelectedResult) == 0)
                return false;

            return true;
        }

        public void UpResult()
        {
            // CanUpResult has excluded index 0, so index - 1 is at least 0.
            var index = Instruction.ActualResult.IndexOf(SelectedResult);
            Instruction.ActualResult.Move(index, index - 1);

            DownResultCommand.RaiseCanExecuteChanged();
            UpResultCommand.RaiseCanExecuteChanged();
        }

        #endregion

        #region Method

        public void Initialize()
        {
        }

        /// <summary>
        /// Extends the base refresh to all eight commands, so a single call updates every button
        /// after IsWorking or the selection changes.
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();

            DownResultCommand.RaiseCanExecuteChanged();
            DownScheduleCommand.RaiseCanExecuteChanged();
            PrintCommand.RaiseCanExecuteChanged();
            SortResultCommand.RaiseCanExecuteChanged();
            SortScheduleCommand.RaiseCanExecuteChanged();
            UpdateCommand.RaiseCanExecuteChanged();
            UpResultCommand.RaiseCanExecuteChanged();
            UpScheduleCommand.RaiseCanExecuteChanged();
        }

        #endregion

        #region Override

        protected override void SetTitle()
        {
            Title = "運行指示書編集";

            // Example: for division A and operator B the title becomes the base text followed by "
            // - [A - B]"; without operator info, only the base text remains.
            if (_OperatorInfo != null)
                Title += " - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
        }

        #endregion
    }
}
