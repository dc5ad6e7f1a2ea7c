/*
 * Drives a customer list screen that holds search criteria as a single Customer, fills Customers
 * from a CustomerSearcher and prints the rows the grid still shows after its own filters.
 * Initialize must run first if the prefecture picker is to get a blank leading entry and the
 * criteria are to start on it. Search and Print both depend on IsWorking, which Search sets for
 * the length of the query. RaiseCanExecuteChanged re-checks both commands whenever state from the
 * base class changes.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Sales.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Presentation.Windows;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Sales.ViewModels
{
    public class CustomerSummaryViewModel : BaseViewModel
    {
        /// <summary>
        /// Criteria object handed to CustomerSearcher on each search; the view edits its fields in
        /// place, so those edits do not pass through the Customer setter.
        /// </summary>
        private Customer _Customer;
        private IEnumerable<Customer> _Customers;
        private Collection<Prefecture> _Prefectures;
        /// <summary>
        /// Starts with empty criteria and an empty result list, so neither is null before the first
        /// search.
        /// </summary>
        public CustomerSummaryViewModel()
        {
            Customer = new Customer();
            Customers = new ObservableCollection<Customer>();
        }
        public Customer Customer
        {
            get => _Customer;
            set
            {
                // Reference comparison: assigning the same instance again raises no change
                // notification.
                if(_Customer == value)
                {
                    return;
                }
                _Customer = value;
                RaisePropertyChanged();
            }
        }
        public IEnumerable<Customer> Customers
        {
            get => _Customers;
            set
            {
                if(_Customers == value)
                {
                    return;
                }
                _Customers = value;
                RaisePropertyChanged();
            }
        }
        public Collection<Prefecture> Prefectures
        {
            get => _Prefectures;
            set
            {
                if(_Prefectures == value)
                {
                    return;
                }
                _Prefectures = value;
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
                    // Created lazily on first read and then reused; CanPrint is queried by Livet
                    // each time RaiseCanExecuteChanged is called.
                    _PrintCommand = new Livet.Commands.ViewModelCommand(Print, CanPrint);
                }
                return _PrintCommand;
            }
        }
        /// <summary>
        /// Printing needs an idle screen, an attached grid, at least one record and at least one
        /// record left after filtering; for example, ten records all hidden by a filter give false.
        /// </summary>
        public bool CanPrint()
        {
            if (IsWorking)
            {
                return false;
            }
            if (DataPresenter == null)
            {
                return false;
            }
            // Cheap emptiness check before enumerating the filtered items.
            if (!DataPresenter.Records.Any())
            {
                return false;
            }
            return DataPresenterHelper.GetFilteredInItems<Customer>(DataPresenter).Any();
        }
        public void Print()
        {
            // The default answer is No, and the message is routed by the "ConfirmBox" key, so the
            // view must handle that key for the prompt to appear.
            var message = new Livet.Messaging.ConfirmationMessage("印刷します。よろしいですか?",
                                                                    "顧客一覧",
                                                                    MessageBoxImage.None,
                                                                    MessageBoxButton.YesNo,
                                                                    MessageBoxResult.No,
                                                                    "ConfirmBox");
            Messenger.Raise(message);
            // Response stays null when nothing answered; null and No both end here without
            // printing.
            if(!message.Response.HasValue)
            {
                return;
            }
            if(!message.Response.Value)
            {
                return;
            }
            try
            {
                // ToList takes a snapshot of the filtered rows, so the report matches what the
                // grid shows at this moment; the report is disposed once the preview returns.
                using (var report = new CustomerSummaryReport(DataPresenterHelper.GetFilteredInItems<Customer>(DataPresenter).ToList()))
                {
                    ReportWindow.PrintPreview(report, "顧客一覧発行", OperatorInfo, false);
                }
            }
            catch(Exception e)
            {
                // The error is shown with the stack trace as detail and is not rethrown.
                MessageWindow.Show("印刷処理時にエラーが発生しました。", "顧客一覧", e.StackTrace, MessageBoxButton.OK, MessageBoxImage.Error);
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
        /// Async void, so exceptions are not observed by any caller: they are shown here, and the
        /// finally block still clears IsWorking.
        /// </summary>
        public async void Search()
        {
            IsWorking = true;
            try
            {
                // The query runs on the UI thread through Dispatcher.Invoke; the thread-pool task
                // only waits for it, and an exception inside reaches the catch below through
                // Invoke and the awaited task.
                await System.Threading.Tasks.Task.Run(() =>
                {
                    Application.Current.Dispatcher.Invoke(new Action(() =>
                    {
                        var searcher = new CustomerSearcher(Customer);
                        // The result replaces Customers as a whole, so one property change
                        // refreshes the bound list.
                        Customers = searcher.GetCollection(false, true, 31, false);
                    }));
                });
            }
            catch (Exception e)
            {
                MessageWindow.Show("検索処理時にエラーが発生しました。", "顧客一覧", e.StackTrace, MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                IsWorking = false;
            }
        }
        public void Initialize()
        {
            // Without a SystemInfo instance, Prefectures stays null and the criteria's
            // PrefectureId is left as it is.
            if (SystemInfo.HasInstance)
            {
                Prefectures = SystemInfo.PrefectureCollection;
                // PrefectureCollection hands out a new copy on each read, so the blank entry goes
                // into this screen's list alone, once per call.
                Prefectures.Insert(0, new Prefecture(-1, ""));
                // After the insert at index 0, First() is the blank entry, so the criteria start
                // with PrefectureId -1.
                Customer.PrefectureId = Prefectures.First().Id;
            }
        }
        /// <summary>
        /// Lets the base class re-check first, then both commands re-query their CanExecute
        /// methods.
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            PrintCommand.RaiseCanExecuteChanged();
            SearchCommand.RaiseCanExecuteChanged();
        }
        protected override void SetTitle()
        {
            // The title stays unchanged until an operator is known.
            if(_OperatorInfo != null)
            {
                Title = "顧客一覧- [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }
    }
}
