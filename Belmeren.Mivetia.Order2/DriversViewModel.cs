/*
 * Supplies a view with the full driver list, the drivers assigned to an order and the chosen
 * assignment, raising change notifications when any of them is replaced. The constructor seeds a
 * one-entry assignment list; Initialize later fills Drivers using the inherited OperatorInfo.
 */
using System.Collections.Generic;
using System.Linq;
using Livet;
using Livet.Messaging;
using Livet.Messaging.IO;
using Livet.EventListeners;
using Livet.Messaging.Windows;
using Belmeren.Mivetia.Windows;
using Belmeren.Mivetia.Common;
using Belmeren.Database;
using Belmeren.dss.Business;
using System.Data.SqlClient;
using Belmeren.dss.Forms2;
using Microsoft.VisualBasic;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Order2
{
    public class DriversViewModel : BaseViewModel
    {
        private IEnumerable<Driver> _Drivers = null;
        public IEnumerable<Driver> Drivers
        {
            get { return _Drivers; }
            set { RaisePropertyChangedIfSet(ref _Drivers, value); }
        }

        private List<OrderDriver> _OrderDrivers = null;
        public List<OrderDriver> OrderDrivers
        {
            get { return _OrderDrivers; }
            // RaisePropertyChangedIfSet compares the new value against the stored list, so adding
            // or removing items in place raises nothing; only assigning a different list refreshes
            // bindings.
            set { RaisePropertyChangedIfSet(ref _OrderDrivers, value); }
        }

        private OrderDriver _SelectedOrderDriver = null;
        public OrderDriver SelectedOrderDriver
        {
            get { return _SelectedOrderDriver; }
            set { RaisePropertyChangedIfSet(ref _SelectedOrderDriver, value); }
        }

        public DriversViewModel()
        {
            this.OrderDrivers = new List<OrderDriver>()
            {
                new OrderDriver()
                {
                    DriverId = 386
                }
            };
        }

        /// <summary>
        /// Drivers stays null until this runs, so bindings see no driver list before it.
        /// </summary>
        public void Initialize()
        {
            this.Drivers = Belmeren.dss.Business.Drivers.Create(this.OperatorInfo, DriverAciveType.All, true, false);

        }
    }
}
