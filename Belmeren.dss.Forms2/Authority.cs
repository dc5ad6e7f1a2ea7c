/*
 * Defines the access vocabulary used by the forms. It has a data-access mode, a bit-flag set of
 * work areas where Admin combines all seven flags, and a byte-sized single level whose Description
 * attributes carry Japanese display text. It also has the contract for a window that takes
 * operator info and is shown over a parent window.
 */
using System;
using System.ComponentModel;

namespace Belmeren.dss.Forms2
{
    public enum DataAccessType
    {
        Insert,
        InsertToUpdate,
        Update,
        Delete,
    }

    [Flags]
    public enum AuthorityType
    {
        None = 0 << 0,
        Order = 1 << 0,         // 受注管理
        Delivery = 1 << 1,      // 配車管理
        Bill = 1 << 2,          // 請求管理
        DriverBill = 1 << 3,    // ドライバー請求管理
        Sales = 1 << 4,         // 売上管理
        Master = 1 << 5,        // マスター管理
        Maintain = 1 << 6,      // メンテナンス
        /// <summary>
        /// Admin works out to 127 (bits 0 to 6 set), so a test such as (value &amp; Admin) == Admin
        /// succeeds only when every one of the seven areas is present.
        /// </summary>
        Admin = Order | Delivery | Bill | DriverBill | Sales | Master | Maintain, // すべて
    }
    
    /// <summary>
    /// The values here are not contiguous: Administrator is 9, not 4.
    /// </summary>
    public enum Authority : byte
    {
        [Description("なし")]
        None = 0,
        [Description("受注管理")]
        Order = 1,
        [Description("配車管理")]
        Delivery = 2,
        [Description("請求管理")]
        Bill = 3,
        [Description("管理者")]
        Administrator = 9,
    }

    public interface IOperatable : IDisposable
    {
        OperatorInfo OperatorInfo { get; set; }
        bool CloseParent { get; set; }

        void ShowWindow(System.Windows.Window parent);
    }
}
