/*
 * Loads sales summaries for one target date and prints them. Search sets IsWorking, fills
 * Summaries from SalesSummaries2.Create on a worker task, and clears IsWorking when it finishes.
 * Both commands check IsWorking, so neither can run while a search is in progress. Print is
 * enabled only while the attached grid shows at least one row that passes its filters. It asks for
 * confirmation, then opens a print preview of a report built from Summaries and TergetDate. The
 * title combines the operator's division and operator name.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Presentation.Windows;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Sales.ViewModels
{
    /// <summary>
    /// Sales summary screen driven by a single target date.
    /// </summary>
    public class SalesSummary2ViewModel : BaseViewModel
    {
        /// <summary>
        /// Starts as an empty observable collection and is replaced as a whole by each search, so
        /// bindings receive a new instance rather than item-by-item changes.
        /// </summary>
        private IEnumerable<SalesSummary2> _Summaries;
        private System.DateTime _TergetDate;
        public SalesSummary2ViewModel()
        {
            this.Summaries = new ObservableCollection<SalesSummary2>();
            // Defaults the target date to the local clock at construction.
            this.TergetDate = System.DateTime.Now;
        }
        public IEnumerable<SalesSummary2> Summaries
        {
            get => _Summaries;
            set
            {
                // This is a reference comparison: assigning the same instance raises no
                // notification, but a new collection with equal contents does.
                if(_Summaries == value)
                {
                    return;
                }
                _Summaries = value;
                RaisePropertyChanged();
            }
        }
        public System.DateTime TergetDate
        {
            get => _TergetDate;
            set
            {
                // DateTime equality compares ticks, so a value that differs only in time of day
                // still counts as a change and is announced.
                if(_TergetDate == value)
                {
                    return;
                }
                _TergetDate = value;
                RaisePropertyChanged();
            }
        }
        private Livet.Commands.ViewModelCommand _PrintCommand;
        public Livet.Commands.ViewModelCommand PrintCommand
        {
            get
            {
                if (_PrintCommand == null)
                {
                    // Print shares the grid check, so it stays disabled until a search has filled
                    // the grid and its filters leave at least one row.
                    _PrintCommand = new Livet.Commands.ViewModelCommand(Print, CanGridCommandExecute);
                }
                return _PrintCommand;
            }
        }
        private Livet.Commands.ViewModelCommand _SearchCommand;
        public Livet.Commands.ViewModelCommand SearchCommand
        {
            get
            {
                if (_SearchCommand == null)
                {
                    _SearchCommand = new Livet.Commands.ViewModelCommand(Search, CanSearch);
                }
                return _SearchCommand;
            }
        }
        public bool CanSearch()
        {
            if (IsWorking)
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// Search reports any error from Create and always clears IsWorking so both commands
        /// are enabled again.
        /// </summary>
        public async void Search()
        {
            // Set before the task starts, so CanSearch and CanGridCommandExecute both return false
            // until the finally block resets it.
            IsWorking = true;
            try
            {
                // When Search is started from the UI thread, the await resumes there, so the catch
                // and finally blocks run on that thread after the worker finishes or throws.
                await System.Threading.Tasks.Task.Run(() =>
                {
                    // Summaries is assigned on a worker thread, so the change notification is raised
                    // off the UI thread.
                    Summaries = SalesSummaries2.Create(TergetDate);
                });
            }
            catch (System.Exception e)
            {
                MessageWindow.Show("検索処理時にエラーが発生しました。", "売上集計一覧", e.StackTrace, MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                IsWorking = false;
            }
        }
        /// <summary>
        /// Shared can-execute for grid commands: not busy, a grid is attached, it has records, and
        /// at least one row passes the filters.
        /// </summary>
        private bool CanGridCommandExecute()
        {
            if (IsWorking)
            {
                return false;
            }
            if (DataPresenter == null)
            {
                return false;
            }
            if (!DataPresenter.Records.Any())
            {
                return false;
            }
            return DataPresenterHelper.GetFilteredInItems<SalesSummary2>(DataPresenter).Any();
        }
        public void Initialize()
        { 
        }
        private void Print()
        {
            var message = new Livet.Messaging.ConfirmationMessage("印刷します。よろしいですか?",
                                                                    "売上集計一覧",
                                                                    MessageBoxImage.None,
                                                                    MessageBoxButton.YesNo,
                                                                    MessageBoxResult.No,
                                                                    "ConfirmBox");
            Messenger.Raise(message);
            // Either check returning ends Print here: no answer and No both return before any
            // report is built.
            if (!message.Response.HasValue)
            {
                return;
            }
            if (!message.Response.Value)
            {
                return;
            }
            try
            {
                // The report receives all Summaries, not only the filtered rows the grid shows.
                using (var report = new SalesSummary2Report(Summaries, TergetDate))
                {
                    // The using block disposes the report once PrintPreview returns, whether it
                    // returns normally or throws.
                    ReportWindow.PrintPreview(report, "売上集計一覧", OperatorInfo, false);
                }
            }
            catch (System.Exception e)
            {
                // Errors from building the report or from the preview stop here, so Print never
                // passes them on to the command.
                MessageWindow.Show("印刷処理時にエラーが発生しました。", "売上集計一覧", e.StackTrace, MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            // Re-queries both commands so their enabled state follows IsWorking and changes in the
            // grid.
            PrintCommand.RaiseCanExecuteChanged();
            SearchCommand.RaiseCanExecuteChanged();
        }
        protected override void SetTitle()
        {
            if (_OperatorInfo != null)
            {
                // For example, division A and operator B give "売上集計一覧 - [A - B]". When operator
                // info is null, Title keeps its previous value.
                Title = "売上集計一覧 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }
    }
}
