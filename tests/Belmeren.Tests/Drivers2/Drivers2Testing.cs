using System;
using System.Linq;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Drivers2;
using Belmeren.Tests.Delivery;

namespace Belmeren.Tests.Drivers2
{
    /// <summary>
    /// Rows the drivers' report, sales and payment tests insert: a driver group and drivers (codes
    /// starting with "D2") and their salary rows, finished slips they drove, stored daily reports, the daily inspection's
    /// check points ("D2" keys), allowances and billers ("D2" names) and drivers' bills; the delivery tests' orders and stops.
    /// </summary>
    internal static class Drivers2Testing
    {
        /// <summary>The day the report tests look at.</summary>
        public static readonly DateTime Day = new DateTime(2024, 6, 12);

        /// <summary>
        /// Signs in (with WPF's stand-ins), takes the Japanese culture the program runs in (the
        /// reports print amounts in it) and clears earlier test rows; returns the operator.
        /// </summary>
        public static OperatorInfo Prepare()
        {
            DeliveryTesting.Prepare();
            System.Threading.Thread.CurrentThread.CurrentCulture = Sales.SalesData.Japanese;
            Clear();
            return DeliveryTesting.SignedIn;
        }

        public static void Clear()
        {
            const string riders = "(select id from m_rider where rider_code like 'D2%')";
            const string bills = "(select id from d_seikyuu_rider where rider_id in " + riders + ")";
            Execute("delete from d_seikyuu_rider_to_denpyou where rider_seikyuu_id in " + bills);
            Execute("delete from d_seikyuu_driver_allowance where driver_id in " + riders);
            Execute("delete from m_rider_allowance where rider_id in " + riders);
            Execute("delete from d_seikyuu_rider where rider_id in " + riders);
            Execute("delete from d_report where rider_id in " + riders);
            Execute("delete from d_denpyou_kokyaku where denpyou_id in (select id from d_denpyou where denpyou_code like 'D2%')");
            Execute("delete from d_denpyou_ryoukin where denpyou_id in (select id from d_denpyou where denpyou_code like 'D2%')");
            Execute("delete from d_denpyou_rider where rider_id in " + riders);
            Execute("delete from d_denpyou where denpyou_code like 'D2%'");
            Execute("delete from d_rider where rider_id in " + riders);
            Execute("delete from m_rider_salary where rider_id in " + riders);
            Execute("delete from m_rider where rider_code like 'D2%'");
            Execute("delete from m_driver_group where group_mei like 'D2%'");
            Execute("delete from m_daily_inspection where `key` like 'D2%'");
            Execute("delete from m_rider_allowance where allowance_id in (select allowance_id from m_allowance where allowance_name like 'D2%')");
            Execute("delete from m_allowance where allowance_name like 'D2%'");
            Execute("delete from m_seikyuu_info where name like 'D2%'");
        }

        public static void Execute(string sql, params object[] values)
        {
            DeliveryTesting.Execute(sql, values);
        }

        public static object Scalar(string sql, params object[] values)
        {
            return DeliveryTesting.Scalar(sql, values);
        }

        /// <summary>
        /// The bill submit window's view model showing the driver's bill of May 2024, as the bill
        /// search opens it (with the period's bills and the driver).
        /// </summary>
        public static DriverBillSubmitViewModel Submit(OperatorInfo info, int driverId)
        {
            var bills = DriverBills.Create(new DateTime(2024, 5, 1), new DateTime(2024, 5, 31), driverId);
            var viewModel = new DriverBillSubmitViewModel { OperatorInfo = info };
            viewModel.Initialize();
            viewModel.Bills = bills;
            viewModel.Bill = bills.Single();
            viewModel.Driver = dss.Business.Driver.Create(driverId);
            return viewModel;
        }

        /// <summary>
        /// The driver's bill of May 2024 issued on the day given, as the submit window's issue command
        /// stores it before it previews the bill; returns the view model.
        /// </summary>
        public static DriverBillSubmitViewModel Issue(OperatorInfo info, int driverId, DateTime submitDate)
        {
            var viewModel = Submit(info, driverId);
            viewModel.SubmitDate = submitDate;
            viewModel.Bill.SubmitDate = submitDate;
            viewModel.Bill.DriverType = viewModel.Driver.DriverType;
            if (!new DriverBillRegister(viewModel.Bill).Regist(info.OperatorId))
            {
                throw new InvalidOperationException("The bill was not stored.");
            }
            return viewModel;
        }

        /// <summary>A biller (the company the bills are made out to) in Tokyo.</summary>
        public static void NewBiller(string name)
        {
            Execute("insert into m_seikyuu_info (name, zip_code, prefecture_id, address2, address3, tel_no, fax_no, bank_account_area1, information_area1, invoice_number) " +
                    "values (@p0, '1000005', 13, '千代田区丸の内1-1', '', '03-1111-2222', '', '', '', '')", name);
        }

        public static int NewGroup(string name)
        {
            Execute("insert into m_driver_group (group_mei, order_no) values (@p0, 1)", name);
            return Convert.ToInt32(Scalar("select max(id) from m_driver_group where group_mei = @p0", name));
        }

        /// <summary>A driver of the group, with the vehicle the master gives.</summary>
        public static int NewDriver(string code, string name, int groupId, string vehicleNo = "")
        {
            var id = DeliveryTesting.NewDriver(code, name, vehicleNo);
            Execute("update m_rider set group_id = @p0 where id = @p1", groupId, id);
            return id;
        }

        /// <summary>
        /// A slip of the type and status the driver drove for the sales and agreed pay given, picked up
        /// (stop 0) at pickedUp and delivered (stop 19) an hour later, finished then and accounted that
        /// day; returns its id (its code is "D2" and the id).
        /// </summary>
        public static int NewSlip(int driverId, DateTime pickedUp, decimal sales, decimal agreed, int status = 60, int slipType = 100)
        {
            var id = DeliveryTesting.NewOrder(status, slipType);
            Execute("update d_denpyou set denpyou_code = concat('D2', id), account_date = @p1 where id = @p0", id, pickedUp.Date);
            Execute("update d_denpyou_kokyaku set yotei_date = @p1, kanryou_date = @p1 where denpyou_id = @p0 and order_no = 0", id, pickedUp);
            Execute("update d_denpyou_kokyaku set yotei_date = @p1, kanryou_date = @p1 where denpyou_id = @p0 and order_no = 19", id, pickedUp.AddHours(1));
            Execute("insert into d_denpyou_rider (denpyou_id, rider_id, rider_order_no, sales, agreed_value, advance, rate) values (@p0, @p1, 1, @p2, @p3, 0, 100)",
                id, driverId, sales, agreed);
            return id;
        }
    }
}
