/*
 * Holds the state for editing the drivers assigned to one order, next to a partial window class
 * whose constructor only builds its XAML components. The view model keeps the full driver list and
 * the order's driver list as observable collections. Setting OrderId reloads the order's list, and
 * Initialize loads both lists. Each setter skips equal values and otherwise raises a change
 * notification by property name. The collections are swapped as whole instances, except when
 * OrderId drops to zero or below.
 */
using System.Collections.ObjectModel;
using System.Windows;
using Infragistics.Windows.DataPresenter;
using Belmeren.Database;
using Belmeren.Mivetia.Windows;
using System.Windows.Controls;
using Belmeren.Mivetia.Business;
using Belmeren.dss.Business;
namespace Belmeren.Mivetia.Business
{
    /// <summary>
    ///     伝票ドライバー編集画面のビューモデルです。
    /// </summary>
    public class OrderDriversViewModel : BaseViewModel
    {
        #region filed

        private ObservableCollection<Driver> _Drivers = default(ObservableCollection<Driver>);
        private ObservableCollection<OrderDriver> _OrderDrivers = default(ObservableCollection<OrderDriver>);
        private int _OrderId = 0;
        #endregion

        #region constructor

        public OrderDriversViewModel()
        {
            Drivers = new ObservableCollection<Driver>();
            OrderDrivers = new ObservableCollection<OrderDriver>();
        }
        #endregion

        #region property

        /// <summary>
        ///     ドライバーコレクションを取得、設定します。
        /// </summary>
        public ObservableCollection<Driver> Drivers
        {
            get { return _Drivers; }
            set {
                if (_Drivers == value) return;
                _Drivers = value;
                RaisePropertyChanged( "Drivers" );
            }
        }

        /// <summary>
        ///     伝票毎のドライバーコレクションを取得、設定します。
        /// </summary>
        public ObservableCollection<OrderDriver> OrderDrivers
        {
            get { return _OrderDrivers; }
            set {
                if (_OrderDrivers == value) return;
                _OrderDrivers = value;
                RaisePropertyChanged( "OrderDrivers" );
            }
        }

        /// <summary>
        ///     伝票IDを取得、設定します。
        /// </summary>
        public int OrderId
        {
            get { return _OrderId; }
            set {
                if (_OrderId == value) return;
                _OrderId = value;
                RaisePropertyChanged( "OrderId" );

                // Runs after the notification, so listeners of OrderId see the new id before
                // OrderDrivers is replaced or emptied.
                SetDrivers();
            }
        }
        #endregion
        #region method

        /// <summary>
        /// Reads OrderId as it stands, so calling this after OrderId is set loads that order's
        /// drivers a second time.
        /// </summary>
        public void Initialize()
        {
            Drivers = Belmeren.dss.Business.Drivers.Create(OperatorInfo, DriverAciveType.All, false, false);
            // Loads the assignments of OrderId, which the window's order id field sets.
            OrderDrivers = Belmeren.dss.Business.OrderDrivers.GetCollection(OrderId);
        }

        /// <summary>
        ///     ドライバー情報を設定する。
        /// </summary>
        private void SetDrivers()
        {
            // For zero or below, the current collection is emptied in place rather than replaced,
            // so the same instance stays bound and no OrderDrivers change is raised; e.g. OrderId
            // 5 loads a new collection, then OrderId 0 clears it.
            if (OrderId <= 0) {
                OrderDrivers.Clear();
                return;
            }

            OrderDrivers = Belmeren.dss.Business.OrderDrivers.GetCollection(OrderId);
        }

        /// <summary>
        /// Builds the title from the operator's division and name, e.g. division A and operator B
        /// give 伝票ドライバー編集 - [A - B].
        /// </summary>
        protected override void SetTitle()
        {
            Title = "伝票ドライバー編集 - [" + _OperatorInfo.DivisionName + " - " +
                                         _OperatorInfo.OperatorName + "]";
        }
        #endregion
    }
}
namespace Belmeren.Mivetia.Business
{
    /// <summary>
    /// OrderDriversWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class OrderDriversWindow : BaseWindow
    {
        public OrderDriversWindow()
        {
            InitializeComponent();
        }
    }
}
