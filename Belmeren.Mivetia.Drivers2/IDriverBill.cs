/*
 * Declares the contract for a driver bill: identity and period fields, status flags, settable
 * money inputs, getter-only amounts, three allowance collections and a method that returns
 * labelled summary values. Callers can assign only the settable members; implementations supply
 * the rest.
 */
using System;
using System.Collections.Generic;
using Belmeren.Mivetia.Common;
using Belmeren.dss.Business;

namespace Belmeren.Mivetia.Drivers2 {
	public interface IDriverBill {

		#region Bill

		string AccountGroup { get; set; }
		int BillId { get; set; }
		int DriverId { get; set; }
		string DriverName { get; set; }
		DriverType DriverType { get; set; }
		DateTime BeginDate { get; set; }
		DateTime EndDate { get; set; }
		int GroupId { get; set; }
		bool IsChecked { get; set; }
		bool IsHistory { get; set; }
		bool IsIssued { get; set; }
		bool IsPaid { get; set; }
		bool IsTaxInclude { get; set; }
		string Memo { get; set; }
		DateTime SubmitDate { get; set; }


		/// <summary>
		/// Members with only a getter, such as AgreedDiscount and the subtotals, cannot be assigned
		/// through this interface.
		/// </summary>
		decimal AgreedDiscount { get; }
		decimal AgreedPercent { get; set; }
		decimal AgreedTotal { get; }
		decimal Allowance1 { get; set; }
		decimal Allowance2 { get; set; }
		decimal ContractBase { get; set; }
		decimal ContractSubtotal { get; }
		decimal Extra1 { get; }
		decimal Extra2 { get; }
		decimal Extra3 { get; }
		decimal Extra4 { get; }
		decimal SalesSubtotal { get; }
		decimal Deduction { get; set; }
		decimal Discount1 { get; set; }
		decimal Discount2 { get; set; }
		decimal Discount3 { get; set; }
		decimal Discount4 { get; set; }


		/// <summary>
		/// The advance and sales allowance lists each have a getter-only total beside them, but
		/// OriginAllowances has none.
		/// </summary>
		IEnumerable<BillAllowance> AdvanceAllowances { get; set; }
		decimal AdvanceAllowanceTotal { get; }

		IEnumerable<BillAllowance> OriginAllowances { get; set; }
		IEnumerable<BillAllowance> SalesAllowances { get; set; }
		decimal SalesAllowanceTotal { get; }

		decimal Adjustment { get; set; }
		decimal Advance { get; set; }
		decimal AdvanceSubtotal { get; }
		decimal ExtraSubtotal { get; }
		decimal SalesTax { get; }
		decimal SubTotal { get; }
		decimal TaxRate { get; }
		/// <summary>
		/// Total is settable, while SubTotal, SalesTax and TaxRate are getter-only.
		/// </summary>
		decimal Total { get; set; }

		/// <summary>
		/// Each pair holds a string key and an untyped value, kept in list order.
		/// </summary>
		List<KeyValuePair<string, object>> GetSummaries();
		#endregion

	}
}
