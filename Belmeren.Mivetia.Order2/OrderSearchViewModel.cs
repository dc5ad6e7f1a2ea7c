/*
 * Gives the order search view a BaseViewModel-derived data context whose Initialize performs no
 * work of its own.
 */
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

namespace Belmeren.Mivetia.Order2
{
    public class OrderSearchViewModel : BaseViewModel
    {
        public void Initialize()
        {
        }
    }
}
