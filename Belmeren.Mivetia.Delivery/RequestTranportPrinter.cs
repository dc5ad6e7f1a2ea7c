/*
 * Prints one transport request report for each spot delivery. For each delivery it loads stored
 * request data by order id, or builds new data from the driver and order when none is stored. It
 * then splits the order's customers into delivery stops and loading stops by StopAtType. Each
 * group is turned into caption/value Detail rows: delivery rows fill Delivers and loading rows
 * fill DataSource of the report passed to ReportWindow.Print.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Reports;

namespace Belmeren.Mivetia.Delivery
{
    public sealed class RequestTranportPrinter
    {
        #region Methods

        /// <summary>
        /// Calls ReportWindow.Print once per delivery, in enumeration order. The operator info is
        /// used only as the sender when no stored request data exists for the order.
        /// </summary>
        public static void Print(IEnumerable<SpotDelivery> deliveries, OperatorInfo info)
        {
            foreach (var delivery in deliveries)
            {
                var reqInfo = RequestTranporter.Create(delivery.OrderId);

                // A null result means no stored request for this order. The new one gets driver
                // and order data, a fixed report title and the operator's sender; stored data is
                // printed with its own title and sender.
                if (reqInfo == null)
                {
                    //new
                    reqInfo = new RequestTranporter();
                    reqInfo.SetDriverData(delivery.DriverId);
                    reqInfo.SetOrderData(delivery.OrderId);
                    //report
                    reqInfo.ReportTitle = "配車指示書";
                    reqInfo.Sender = info.Sender;
                }

                var customers = LightweightCustomers.Create(delivery.OrderId);
                // Every customer whose StopAtType is not Deliver goes to the loading section, so
                // stop types other than Deliver all end up there.
                var receiptCustomers = customers.Where(c => c.StopAtType != StopAtType.Deliver);
                var deliverCustomers = customers.Where(c => c.StopAtType == StopAtType.Deliver);

                // IssueDate is the moment of printing, formatted as year, month and day without
                // zero padding.
                ReportWindow.Print(new RequestTransportReport
                {
                    CargoText = reqInfo.CargoText,
                    CarNumber = reqInfo.CarNumber,
                    DriverInfo = reqInfo.DriverInfo,
                    IssueDate = System.DateTime.Now.ToString("yyyy年M月d日"),
                    MaterialText = reqInfo.MaterialText,
                    Number = reqInfo.Number,
                    OrderNote = reqInfo.OrderNote,
                    PackingText = reqInfo.PackingText,
                    ReportTitle = reqInfo.ReportTitle,
                    SenderInfo = reqInfo.Sender,
                    SizeText = reqInfo.SizeText,
                    VehicleCountText = reqInfo.VehicleCountText,
                    VehicleText = reqInfo.VehicleText,
                    Delivers = GetDeliverDetails(reqInfo, deliverCustomers),
                    DataSource = GetReceiptDetails(reqInfo, receiptCustomers),
                });
            }
        }

        /// <summary>
        /// Emits four rows per customer, a dashed separator before each customer after the first,
        /// and three closing rows for date, appointed time and note. Captions get a " 1", " 2"
        /// suffix only when there is more than one customer. Two customers give 4 + 1 + 4 + 3 = 12
        /// rows; no customers give just the three closing rows.
        /// </summary>
        private static IEnumerable<Detail> GetDeliverDetails(RequestTranporter req, IEnumerable<LightweightCustomer> customers)
        {
            var details = new Collection<Detail>();

            var counter = customers.Count();
            var index = 1;

            foreach (var c in customers)
            {
                if (index > 1)
                {
                    details.Add(new Detail { Caption = string.Format("--------------------------------------------------------------------------"), Value = "" });
                }

                details.Add(new Detail { Caption = "納入場所名称" + (counter == 1 ? "" : string.Format(" {0}", index)), Value = c.Name });
                details.Add(new Detail { Caption = "納入場所住所" + (counter == 1 ? "" : string.Format(" {0}", index)), Value = c.Address });
                details.Add(new Detail { Caption = "ＴＥＬ" + (counter == 1 ? "" : string.Format(" {0}", index)), Value = c.Telephone });
                details.Add(new Detail { Caption = "担当者様" + (counter == 1 ? "" : string.Format(" {0}", index)), Value = c.Person });

                index++;
            }

            // "ddd" adds the abbreviated day name from the current culture in parentheses.
            details.Add(new Detail { Caption = "納入日", Value = req.DeliverDate.ToString("yyyy年M月d日(ddd)") });
            details.Add(new Detail { Caption = "指定時間", Value = req.DeliverAppoint });
            details.Add(new Detail { Caption = "備考", Value = req.DeliverNote });

            return details;
        }

        /// <summary>
        /// Same layout as GetDeliverDetails, but with loading-place captions and the receipt date,
        /// appointed time and note; a layout change usually has to be made in both methods.
        /// </summary>
        private static IEnumerable<Detail> GetReceiptDetails(RequestTranporter req, IEnumerable<LightweightCustomer> customers)
        {
            Collection<Detail> details = new Collection<Detail>();

            var counter = customers.Count();
            var index = 1;

            foreach (var c in customers)
            {
                if (index > 1)
                {
                    details.Add(new Detail { Caption = string.Format("--------------------------------------------------------------------------"), Value = "" });
                }

                details.Add(new Detail { Caption = "積地名称" + (counter == 1 ? "" : string.Format(" {0}", index)), Value = c.Name });
                details.Add(new Detail { Caption = "積地住所" + (counter == 1 ? "" : string.Format(" {0}", index)), Value = c.Address });
                details.Add(new Detail { Caption = "ＴＥＬ" + (counter == 1 ? "" : string.Format(" {0}", index)), Value = c.Telephone });
                details.Add(new Detail { Caption = "担当者様" + (counter == 1 ? "" : string.Format(" {0}", index)), Value = c.Person });

                index++;
            }

            details.Add(new Detail { Caption = "積込日", Value = req.ReceiptDate.ToString("yyyy年M月d日(ddd)") });
            details.Add(new Detail { Caption = "指定時間", Value = req.ReceiptAppoint });
            details.Add(new Detail { Caption = "備考", Value = req.ReceiptNote });

            return details;
        }

        #endregion Methods
    }
}
