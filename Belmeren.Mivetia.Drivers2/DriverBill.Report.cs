namespace Belmeren.Mivetia.Drivers2
{
	/// <summary>
	/// The bill as part 009's bill interface, which 009's DriverBillReport prints from. The amounts
	/// that the bill works out itself are set through the interface as through their own setters.
	/// </summary>
	public sealed partial class DriverBill : Belmeren.Mivetia.Drivers.IDriverBill
	{
		decimal Belmeren.Mivetia.Drivers.IDriverBill.AgreedDiscount { get => AgreedDiscount; set => AgreedDiscount = value; }
		decimal Belmeren.Mivetia.Drivers.IDriverBill.ContractSubtotal { get => ContractSubtotal; set => ContractSubtotal = value; }
		decimal Belmeren.Mivetia.Drivers.IDriverBill.AdvanceAllowanceTotal { get => AdvanceAllowanceTotal; set => AdvanceAllowanceTotal = value; }
		decimal Belmeren.Mivetia.Drivers.IDriverBill.SalesAllowanceTotal { get => SalesAllowanceTotal; set => SalesAllowanceTotal = value; }
		decimal Belmeren.Mivetia.Drivers.IDriverBill.ExtraSubtotal { get => ExtraSubtotal; set => ExtraSubtotal = value; }
		decimal Belmeren.Mivetia.Drivers.IDriverBill.SalesTax { get => SalesTax; set => SalesTax = value; }
		decimal Belmeren.Mivetia.Drivers.IDriverBill.SubTotal { get => SubTotal; set => SubTotal = value; }
		decimal Belmeren.Mivetia.Drivers.IDriverBill.TaxRate { get => TaxRate; set => TaxRate = value; }
	}
}
