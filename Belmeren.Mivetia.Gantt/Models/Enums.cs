/*
 * Enumerations for the Gantt models that cover sort direction, driver sort keys, delivery kinds
 * and delivery display choice; the Description attributes carry Japanese labels.
 */
using System.ComponentModel;


namespace Belmeren.Mivetia.Gantt.Models
{
    public enum SortMode : int
    {
        None,
        Ascending,
        Descending,
    }

    public enum DriverSortType : int
    {
        [Description("")] None,
        [Description("ドライバー番号")] DriverCode,
        [Description("ドライバー名")] DriverName,
        [Description("ドライバー名カナ")] DriverKana,
        [Description("売上額")] Sales,
        [Description("下払額")] Contract,
        [Description("配送件数")] DeliveriesCount,
        [Description("車両")] Vehicle1,
        [Description("荷台")] Vehicle2,

    }

    /// <summary>
    /// Collect and Delivery share the values 0 and 1 with Receipt and Deliver, so converting such a
    /// value back to a name may give either one.
    /// </summary>
    public enum DeliverType : int
    {
        Receipt = 0,
        Deliver = 1,
        Charter = 2,
        Client = 3,
        // The names other files of the part call the same kinds by.
        Collect = Receipt,
        Delivery = Deliver,
    }

    public enum DisplayDeliverInfo : int
    {
        [Description("住所")] Address,
        [Description("顧客名")] CustomerName
    }
}
