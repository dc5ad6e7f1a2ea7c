/*
 * Loads driver bill histories for the month before the chosen payment month, optionally narrows
 * them to one driver group, sorts them and prints them as payment cards. Initialize fills
 * DriverGroups and selects the blank entry. Search then reads TergetDate and
 * SelectedGroup.GroupId, so Initialize must run before it. Search sets Summaries and then Bills.
 * Print reads both of these through SetSummaries, so it depends on a completed Search. The shared
 * IsWorking flag makes CanPrint and CanSearch return false while either operation runs, and each
 * operation resets it in a finally block.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Deployment.Application;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Threading;
using GrapeCity.ActiveReports;
using MySql.Data.MySqlClient;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// View model for the driver payment list. It loads the previous month's pay for a chosen group
    /// and prints payment cards.
    /// </summary>
    public class AllowanceTestViewModel : BaseViewModel
    {
        /// <summary>
        /// Holds the result of the last successful Search, already filtered by group and sorted by
        /// driver code.
        /// </summary>
        private IEnumerable<DriverBillHistory> _Bills;

        #region Bills変更通知プロパティ
        /// <summary>
        /// The setter is private, so Search is the only place that replaces the bill list that
        /// Print and SetSummaries read.
        /// </summary>
        public IEnumerable<DriverBillHistory> Bills
        {
            get
            { return this._Bills; }
            private set
            {
                if (Equals(this._Bills, value))
                    return;
                this._Bills = value;
                this.RaisePropertyChanged("Bills");
            }
        }
        #endregion

        #region DriverGroups変更通知プロパティ
        private ObservableCollection<DriverGroup> _DriverGroups;

        /// <summary>
        /// After Initialize, index 0 holds an empty DriverGroup placed ahead of the groups loaded
        /// for the operator.
        /// </summary>
        public ObservableCollection<DriverGroup> DriverGroups
        {
            get
            { return this._DriverGroups; }
            set
            {
                if (Equals(this._DriverGroups, value))
                    return;
                this._DriverGroups = value;
                this.RaisePropertyChanged("DriverGroups");
            }
        }
        #endregion

        #region SelectedGroup変更通知プロパティ
        private DriverGroup _SelectedGroup;

        /// <summary>
        /// A GroupId of 0 makes Search keep bills from every group. Any other value keeps only
        /// bills with that GroupId.
        /// </summary>
        public DriverGroup SelectedGroup
        {
            get
            { return this._SelectedGroup; }
            set
            { 
                if (Equals(this._SelectedGroup, value))
                    return;
                this._SelectedGroup = value;
                this.RaisePropertyChanged("SelectedGroup");
            }
        }
        #endregion

        #region Summaries変更通知プロパティ
        private Dictionary<string, decimal> _Summaries;

        /// <summary>
        /// Maps item names to amounts. SetSummaries turns every entry except "合計" into a card row,
        /// in the dictionary's enumeration order.
        /// </summary>
        public Dictionary<string, decimal> Summaries
        {
            get
            { return this._Summaries; }
            set
            { 
                if (Equals(this._Summaries, value))
                    return;
                this._Summaries = value;
                this.RaisePropertyChanged("Summaries");
            }
        }
        #endregion

        #region TergetDate変更通知プロパティ
        private DateTime _TergetDate;

        /// <summary>
        /// Only the year and month of this value are used. Search and SetSummaries both derive the
        /// billed month by subtracting one month.
        /// </summary>
        public DateTime TergetDate
        {
            get
            { return this._TergetDate; }
            set
            { 
                if (this._TergetDate == value)
                    return;
                this._TergetDate = value;
                this.RaisePropertyChanged("TergetDate");
            }
        }
        #endregion

        #region PrintCommand
        private Livet.Commands.ViewModelCommand _PrintCommand;

        public Livet.Commands.ViewModelCommand PrintCommand
        {
            get
            {
                if (_PrintCommand == null)
                    _PrintCommand = new Livet.Commands.ViewModelCommand(Print, CanPrint);
                return _PrintCommand;
            }
        }

        public bool CanPrint()
        {
            if (IsWorking)
                return false;
            // Printing needs at least one loaded bill.
            return this.Bills != null && this.Bills.Any();
        }

        private async void Print()
        {
            // Setting the flag before the await makes CanPrint and CanSearch return false for the
            // whole build and preview.
            IsWorking = true;
            try
            {
                // All the work is marshalled back to the UI thread at Send priority, so the UI thread
                // stays blocked while the cards are built and previewed.
                await Task.Run(() =>
                {
                    Application.Current.Dispatcher.Invoke(() =>
                    {
                        // The items are gathered bill by bill in the order of Bills, so the
                        // drivers' rows follow driver code order.
                        var driverItems = new List<DriverItem>();
                        foreach (var bill in this.Bills)
                        {
                            driverItems.AddRange(bill.GetDriverItems());
                        }
                        // The summary rows are appended after the drivers' rows, so the report gets
                        // the per-driver items followed by the totals.
                        this.SetSummaries(driverItems);

                        // A relative path like this one is resolved against the process's current
                        // directory, not against the executable's folder.
                        string rdlxDriverBillCards = @"Reports\DriverBillCardsA4.rdlx";
                        // Any setting other than "B4" falls back to A4.
                        if (SystemInfo.PrintSizeOfDriverBillCards == "B4")
                        {
                            rdlxDriverBillCards = @"Reports\DriverBillCardsB4.rdlx";
                        }

                        // For a network deployment the layout file is taken from the folder of the
                        // running assembly rather than the relative Reports path.
                        if (ApplicationDeployment.IsNetworkDeployed)
                        {
                            if (SystemInfo.PrintSizeOfDriverBillCards == "B4")
                            {
                                // Directory.GetParent of the assembly location gives the
                                // executable's folder. In this case the layout file sits directly
                                // in that folder, without the Reports subfolder.
                                rdlxDriverBillCards = $@"{Directory.GetParent(System.Reflection.Assembly.GetExecutingAssembly().Location)}\DriverBillCardsB4.rdlx";
                            }
                            else
                            {
                                rdlxDriverBillCards = $@"{Directory.GetParent(System.Reflection.Assembly.GetExecutingAssembly().Location)}\DriverBillCardsA4.rdlx";
                            }
                        }

                        // The using block disposes the report once PrintPreview returns.
                        using (var report = new PageReport(new FileInfo(rdlxDriverBillCards)))
                        {
                            PageReportWindow.PrintPreview(report, "ドライバー支払一覧", this.OperatorInfo, driverItems);
                        }
                    }, DispatcherPriority.Send);
                });
            }
            catch (Exception ex)
            {
                // Because Print is async void, every failure has to be handled here. Nothing
                // escapes to the caller.
                MessageBox.Show($"問題が発生しました。\n\n{ex.Message}\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。", "ドライバー支払一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
            finally
            {
                // IsWorking is reset even if building or previewing throws, so both commands
                // become available again.
                IsWorking = false;
            }
        }
        #endregion

        #region SearchCommand
        private Livet.Commands.ViewModelCommand _SearchCommand;

        public Livet.Commands.ViewModelCommand SearchCommand
        {
            get
            {
                if (_SearchCommand == null)
                    _SearchCommand = new Livet.Commands.ViewModelCommand(Search, CanSearch);
                return _SearchCommand;
            }
        }

        public bool CanSearch()
        {
            if (IsWorking)
                return false;
            return true;
        }

        public async void Search()
        {
            IsWorking = true;
            // The dispatcher lambda reassigns this local, and the reassigned value is read after
            // the await.
            var bills = new ObservableCollection<DriverBillHistory>();
            try
            {
                await Task.Run(() =>
                {
                    Application.Current.Dispatcher.Invoke(() =>
                    {
                        // The screen's month is the payment month, and the bills cover the
                        // previous calendar month. For March 2024 the range is 2024-02-01 through
                        // the end of 2024-02-29.
                        var targetDate = this.TergetDate.AddMonths(-1);
                        var fromTargetDate = new DateTime(targetDate.Year, targetDate.Month, 1);
                        var toTargetDate = new DateTime(targetDate.Year, targetDate.Month, DateTime.DaysInMonth(targetDate.Year, targetDate.Month)).DateEnd();
                        // 支払情報作成
                        bills = DriverBillHistories.Create(fromTargetDate, toTargetDate);
                        // ドライバー群指定
                        if (this.SelectedGroup.GroupId != 0)
                        {
                            // Wrapping the filtered query in a new collection runs it once. It
                            // also keeps bills as an ObservableCollection for the steps that
                            // follow.
                            bills = new ObservableCollection<DriverBillHistory>(bills.Where(b => b.GroupId == this.SelectedGroup.GroupId));
                        }
                        // ドライバーコード順に並び替え
                        if (bills.Any())
                        {
                            // OrderBy is a stable sort, so bills with the same DriverCode keep the
                            // order that DriverBillHistories.Create returned them in.
                            bills = new ObservableCollection<DriverBillHistory>(bills.OrderBy(b => b.DriverCode));
                        }
                    });
                });
                // A duplicate summary key surfaces as ArgumentException, which the handler below
                // reports as duplicate allowance names.
                this.Summaries = DriverBillHistories.GetSummaries(bills);
                // Bills is assigned only after GetSummaries succeeds. If anything throws, both
                // Bills and Summaries keep their previous, matching values.
                this.Bills = bills;
            }
            catch (MySqlException mysqlex)
            {
                // The error number is cast to the connector's error-code enum. Any number not
                // listed falls to the default message, which shows the raw number.
                switch ((MySqlErrorCode)mysqlex.Number)
                {
                    case MySqlErrorCode.UnableToConnectToHost:
                        MessageBox.Show("データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。", "ドライバー支払一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case MySqlErrorCode.BadFieldError:
                        MessageBox.Show($"存在しないフィールドを指定しました。開発元に連絡してください。\n\n{mysqlex.Message}", "ドライバー支払一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case MySqlErrorCode.ParseError:
                        MessageBox.Show($"不正なクエリが検出されました。開発元に連絡してください。\n\n{mysqlex.Message}", "ドライバー支払一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case MySqlErrorCode.SyntaxError:
                        MessageBox.Show($"不正なクエリが検出されました。開発元に連絡してください。\n\n{mysqlex.Message}", "ドライバー支払一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    case MySqlErrorCode.LockDeadlock:
                        MessageBox.Show("サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。", "ドライバー支払一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                    default:
                        MessageBox.Show($"データベースとの接続で問題が発生しました。 エラーコード : {mysqlex.Number}\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n{mysqlex.Message}", "ドライバー支払一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                        break;
                }
            }
            catch (WebException webex)
            {
                // A WebException raised before any reply arrives, such as a failed connection, has
                // no Response.
                if (webex.Response == null)
                {
                    MessageBox.Show("リモートへの接続に失敗しました。\nネットワークの接続を確認してください。", "ドライバー支払一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                }
                else
                {
                    // A response that is not HTTP leaves response null, and reading StatusCode
                    // then throws inside this handler.
                    var response = webex.Response as HttpWebResponse;
                    MessageBox.Show($"リモートへの接続に失敗しました。\nエラーコード : {response.StatusCode}\nネットワークに障害が発生しています。", "ドライバー支払一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                }
            }
            catch (ArgumentException)
            {
                // Every ArgumentException thrown during the search reaches this branch, including
                // ArgumentNullException and ArgumentOutOfRangeException, which derive from it.
                MessageBox.Show($"支払項目の名称が重複しています。\n\n名称が重複しないよう手当マスタを修正してください。", "ドライバー支払一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
            catch (Exception ex)
            {
                MessageBox.Show($"問題が発生しました。\n\n{ex.Message}\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。", "ドライバー支払一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
            finally
            {
                // Runs on success and on every caught failure, so the commands are not left
                // disabled.
                IsWorking = false;
            }
        }
        #endregion

        /// <summary>
        /// Without a SystemInfo instance, TergetDate keeps DateTime's default value.
        /// </summary>
        public AllowanceTestViewModel()
        {
            if (SystemInfo.HasInstance)
            {
                this.TergetDate = DateTime.Today;
            }
        }

        /// <summary>
        /// The group list is loaded for the current OperatorInfo, so OperatorInfo has to be set
        /// before this call.
        /// </summary>
        public void Initialize()
        {
            this.DriverGroups = Belmeren.dss.Business.DriverGroups.Create(OperatorInfo);
            // The blank group at index 0 has GroupId 0 and is selected by default, so a search
            // covers every driver.
            this.DriverGroups.Insert(0, new DriverGroup());
            // Selecting the inserted blank entry means the first search is unfiltered.
            this.SelectedGroup = this.DriverGroups.First();
        }

        /// <summary>
        /// 各コマンドのCanExecute値を更新します。
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            // The base commands are refreshed first, then Print and Search re-evaluate IsWorking
            // and Bills.
            base.RaiseCanExecuteChanged();
            this.PrintCommand.RaiseCanExecuteChanged();
            this.SearchCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// Appends summary rows to the list the caller passes in, so that list is changed in place
        /// and not copied.
        /// </summary>
        private void SetSummaries(List<DriverItem> drivers)
        {
            // Every summary row carries the grand total of all loaded bills. Only the Search
            // results are counted here, and the group filter has already been applied to them.
            var machingTotal = Bills.Sum(b => b.Total);
            // The card title pairs the payment month with the billed month. For example, a
            // TergetDate in March 2024 gives targetDate in February, and the title reads
            // "2024年3月末払(2月分)".
            var targetDate = this.TergetDate.AddMonths(-1);
            int count = 0;
            // The "合計" entry is skipped. Each remaining summary becomes one card row, with
            // ItemIndex numbered from 0 in dictionary order.
            foreach (var summery in Summaries.Where(s => s.Key != "合計"))
            {
                // Summary rows have an empty DriverName and all share the same Total. Only
                // ItemIndex, ItemName and Price differ from one summary row to the next.
                drivers.Add(new DriverItem
                {
                    Title = $"{this.TergetDate.Year}年{this.TergetDate.Month}月末払({targetDate.Month}月分)",
                    DriverName = "",
                    ItemIndex = count++,
                    ItemName = summery.Key,
                    Price = summery.Value,
                    Total = machingTotal,
                });
            }
        }

        /// <summary>
        /// When OperatorInfo is null, Title is not assigned here and keeps whatever value it
        /// already had.
        /// </summary>
        protected override void SetTitle()
        {
            if (this._OperatorInfo != null)
            {
                this.Title = "ドライバー支払一覧 - [" + this._OperatorInfo.DivisionName + " - " + this._OperatorInfo.OperatorName + "]";
            }
        }
    }
}
