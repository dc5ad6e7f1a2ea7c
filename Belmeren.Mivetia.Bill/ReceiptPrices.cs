/*
 * Holds the amounts entered for one receipt, split by payment method, and turns them into charge
 * rows for saving. Each of the seven amount setters recomputes Total and raises change
 * notifications for binding. Draft date, draft number and transfer type travel along without
 * affecting Total. CreateChargeTable gets the charge table layout from the database, adds one
 * negated row per nonzero amount and closes with a total row.
 */
using System.Data;
using Livet;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Common;
using static Belmeren.dss.Business.PriceTypes;

namespace Belmeren.Mivetia.Bill
{
    public sealed class ReceiptPrices : NotificationObject
    {
        private decimal _Cash;
        private decimal _Discount;
        private decimal _Draft;
        private System.DateTime _DraftDate;
        private string _DraftNo;
        private decimal _Fee;
        private decimal _Offset;
        private decimal _Other;
        private decimal _Total;
        private decimal _Transfer;
        /// <summary>
        /// Stored as entered; it is shifted by one only when written as the transfer row's unit.
        /// </summary>
        private int _TransferType;

        /// <summary>
        /// Only DraftDate is initialised here, so TransferType starts at 0, whereas Clear sets it
        /// to 1.
        /// </summary>
        public ReceiptPrices()
        {
            DraftDate = System.DateTime.Today;
        }

        public decimal Cash
        {
            get { return _Cash; }
            set
            {
                if (_Cash == value) return;
                _Cash = value;
                RaisePropertyChanged();
                SetTotal();
            }
        }

        public decimal Discount
        {
            get { return _Discount; }
            set
            {
                if (_Discount == value) return;
                _Discount = value;
                RaisePropertyChanged();
                SetTotal();
            }
        }

        public decimal Draft
        {
            get { return _Draft; }
            set
            {
                if (_Draft == value) return;
                _Draft = value;
                RaisePropertyChanged();
                SetTotal();
            }
        }

        public System.DateTime DraftDate
        {
            get { return _DraftDate; }
            set
            {
                if (_DraftDate == value) return;
                _DraftDate = value;
                RaisePropertyChanged();
            }
        }

        public string DraftNo
        {
            get { return _DraftNo; }
            set
            {
                if (_DraftNo == value) return;
                _DraftNo = value;
                RaisePropertyChanged();
            }
        }

        public decimal Fee
        {
            get { return _Fee; }
            set
            {
                if (_Fee == value) return;
                _Fee = value;
                RaisePropertyChanged();
                SetTotal();
            }
        }

        public decimal Offset
        {
            get { return _Offset; }
            set
            {
                if (_Offset == value) return;
                _Offset = value;
                RaisePropertyChanged();
                SetTotal();
            }
        }

        public decimal Other
        {
            get { return _Other; }
            set
            {
                if (_Other == value) return;
                _Other = value;
                RaisePropertyChanged();
                SetTotal();
            }
        }

        /// <summary>
        /// Total can be set directly, but the next change to any of the seven amounts overwrites it
        /// through SetTotal.
        /// </summary>
        public decimal Total
        {
            get { return _Total; }
            set
            {
                if (_Total == value) return;
                _Total = value;
                RaisePropertyChanged();
            }
        }

        public decimal Transfer
        {
            get { return _Transfer; }
            set
            {
                if (_Transfer == value) return;
                _Transfer = value;
                RaisePropertyChanged();
                SetTotal();
            }
        }

        public int TransferType
        {
            get { return _TransferType; }
            set
            {
                if (_TransferType == value) return;
                _TransferType = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// Skips null or zero amounts, so a receipt with no amounts produces only the total row.
        /// Amounts are negated, e.g. Cash 3000 becomes a row with price -3000. Without a draft
        /// number the last two values are DBNull. With one, cash and draft rows turn a null
        /// draftDate into DBNull, and other types pass draftDate unchanged.
        /// </summary>
        private void AddChargeRow(
            DataRowCollection rows,
            PriceTypes priceType,
            decimal? price,
            int unit = 0,
            object draftDate = null,
            string draftNo = null)
        {
            decimal value = price ?? decimal.Zero;

            if (value == decimal.Zero) return;

            if (string.IsNullOrEmpty(draftNo))
            {
                // Values are positional, so their order must match the column order of the table
                // from GetOrderChargeStructure.
                rows.Add(0, priceType, unit, value * decimal.MinusOne, System.DBNull.Value, System.DBNull.Value);
                return;
            }

            if (priceType == ReceiptCash || priceType == ReceiptDraft)
            {
                if (draftDate == null) draftDate = System.DBNull.Value;
            }

            rows.Add(0, priceType, unit, value * decimal.MinusOne, draftDate, draftNo);
        }

        /// <summary>
        /// Each amount assignment triggers SetTotal, so Total is recomputed several times and is
        /// already zero when it is assigned explicitly.
        /// </summary>
        public void Clear()
        {
            this.Cash = decimal.Zero;
            this.Discount = decimal.Zero;
            this.Draft = decimal.Zero;
            this.DraftDate = System.DateTime.Today;
            this.DraftNo = "";
            this.Fee = decimal.Zero;
            this.Offset = decimal.Zero;
            this.Other = decimal.Zero;
            this.Total = decimal.Zero;
            this.Transfer = decimal.Zero;
            this.TransferType = 1;
        }

        public DataTable CreateChargeTable()
        {
            DataTable result;

            using (var db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString))
            {
                result = CreateChargeTable(db);
            }

            return result;
        }

        public DataTable CreateChargeTable(MySqlFacade db)
        {
            var table = DataUtilities.GetOrderChargeStructure(db);

            // TransferType + 1 is written as the unit, e.g. TransferType 1 gives unit 2.
            AddChargeRow(table.Rows, ReceiptTransfer, Transfer, TransferType + 1);
            AddChargeRow(table.Rows, ReceiptFee, Fee);
            AddChargeRow(table.Rows, ReceiptCash, Cash, 0, DraftDate, DraftNo);
            AddChargeRow(table.Rows, ReceiptDiscount, Discount);
            AddChargeRow(table.Rows, ReceiptDraft, Draft, 0, DraftDate, DraftNo);
            AddChargeRow(table.Rows, ReceiptOffset, Offset);
            AddChargeRow(table.Rows, ReceiptOther, Other);
            // The total row is added even when Total is zero. It passes four values with a DBNull
            // unit, so the remaining columns take their column defaults.
            table.Rows.Add(0, ReceiptSumTotal, System.DBNull.Value, Total * decimal.MinusOne);

            return table;
        }

        private void SetTotal()
        {
            // Adds the backing fields directly, e.g. Cash 10000, Fee 440 and Discount 0 give Total
            // 10440. The Total setter then raises its notification only if the sum changed.
            this.Total = _Cash + _Discount + _Draft + _Fee + _Offset + _Other + _Transfer;
        }
    }
}
