using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Sys.ViewModels;
using Belmeren.Tests.Bill;
using Xunit;

namespace Belmeren.Tests.Sys
{
    /// <summary>
    /// The system settings (SystemWindow, menu 19090, and EasySystemWindow, menu 19093): their view
    /// models as the windows bind them, on the settings (m_system) that SystemInfo reads.
    /// </summary>
    [Collection("Database")]
    public class SystemSettingsTests
    {
        private readonly OperatorInfo _operator;

        public SystemSettingsTests()
        {
            _operator = BillTesting.Prepare();
        }

        private static void ReadSettings()
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                SystemInfo.Reset(db);
            }
        }

        /// <summary>
        /// The settings shown by the system window, as name and value.
        /// </summary>
        private static Dictionary<string, object> Shown(SystemViewModel vm)
        {
            return typeof(SystemViewModel).GetProperties(BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly)
                .Where(p => p.PropertyType == typeof(string) || p.PropertyType.IsPrimitive || p.PropertyType.IsEnum)
                .ToDictionary(p => p.Name, p => p.GetValue(vm));
        }

        /// <summary>
        /// Settings changed in the system window and saved are what SystemInfo reads afterwards:
        /// the window opened again shows every setting as it was saved. Saving closes the window
        /// and the navigator.
        /// </summary>
        [Fact]
        public void SavedSystemSettingsAreReadBack()
        {
            using (SysTesting.KeepSettings())
            {
                var view = new View();
                Dictionary<string, object> saved;
                using (var vm = new SystemViewModel { OperatorInfo = _operator, Window = view })
                {
                    vm.DriverBillTitle1 = "配送員請求書";
                    vm.IsVisibleTotalTaxOnFooter = !vm.IsVisibleTotalTaxOnFooter;
                    vm.IsValidateDuplicateCustomer = !vm.IsValidateDuplicateCustomer;
                    vm.UseReceiptAdjustment = !vm.UseReceiptAdjustment;
                    vm.DriverComboBoxSortType = DriverComboBoxSortType.Kana;
                    vm.DefaultAccountDateType = DefaultAccountDateType.FinishDate;
                    vm.OrderHistoryTerm = vm.HistoryTerms.Single(t => t.Term == 12);
                    vm.CsvSeparator = 1;
                    vm.StartHour = "08";
                    Assert.True(vm.UpdateCommand.CanExecute);

                    vm.UpdateCommand.Execute();

                    Assert.True(view.CloseParent);
                    saved = Shown(vm);
                }
                ReadSettings();

                Assert.Equal("配送員請求書", SystemInfo.DriverBillTitle1);
                Assert.Equal(DriverComboBoxSortType.Kana, SystemInfo.DriverComboBoxSortType);
                Assert.Equal(12, SystemInfo.OrderHistoryTerm);
                using (var vm = new SystemViewModel { OperatorInfo = _operator })
                {
                    Assert.Equal(saved, Shown(vm));
                }
            }
        }

        /// <summary>
        /// An opening time that is not an hour, or that ends before it starts, can't be saved.
        /// </summary>
        [Fact]
        public void TheOpeningTimeMustBeHoursInOrder()
        {
            using (var vm = new SystemViewModel { OperatorInfo = _operator })
            {
                Assert.True(vm.UpdateCommand.CanExecute);
                vm.StartHour = "25";
                Assert.False(vm.UpdateCommand.CanExecute);
                vm.StartHour = "10";
                vm.EndHour = "09";
                Assert.False(vm.UpdateCommand.CanExecute);
                vm.EndHour = "18";
                Assert.True(vm.UpdateCommand.CanExecute);
            }
        }

        /// <summary>
        /// A value changed in the hidden settings list and saved is what SystemInfo reads afterwards.
        /// </summary>
        [Fact]
        public void AHiddenSettingChangedInTheListIsSaved()
        {
            using (SysTesting.KeepSettings())
            {
                var shown = new List<string>();
                using (var vm = new EasySystemViewModel { OperatorInfo = _operator })
                {
                    var receiver = BillTesting.Answer(vm, true, shown);
                    vm.Items.Single(i => i.Name == "DriverBillTitle2").Value = "配送員明細";

                    vm.UpdateCommand.Execute();

                    GC.KeepAlive(receiver);
                    Assert.Equal(new[] { "設定項目を更新しますか?", "システム設定を更新しました。\n更新された設定は、" + SystemInfo.ApplicationName + "をログインし直した後に反映されます。" }, shown);
                }
                ReadSettings();
                Assert.Equal("配送員明細", SystemInfo.Value("DriverBillTitle2"));
            }
        }

        /// <summary>
        /// Saving the hidden settings without a change says that nothing was saved.
        /// </summary>
        [Fact]
        public void SavingUnchangedHiddenSettingsSaysSo()
        {
            var shown = new List<string>();
            using (var vm = new EasySystemViewModel { OperatorInfo = _operator })
            {
                var receiver = BillTesting.Answer(vm, true, shown);

                vm.UpdateCommand.Execute();

                GC.KeepAlive(receiver);
                Assert.Equal("システム設定の変更がないため更新されませんでした。", shown.Last());
            }
        }

        /// <summary>
        /// The window the system view model closes: it keeps what it is told.
        /// </summary>
        private sealed class View : IOperatable
        {
            public OperatorInfo OperatorInfo { get; set; }

            public bool CloseParent { get; set; }

            public void ShowWindow(System.Windows.Window parent)
            {
            }

            public void Dispose()
            {
            }
        }
    }
}
