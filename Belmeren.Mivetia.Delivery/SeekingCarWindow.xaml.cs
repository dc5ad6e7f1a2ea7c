/*
 * Forwards the window's Delivery, Number, OperatorInfo and Payment properties directly to the
 * SeekingCarViewModel supplied as DataContext. On load, the combo box's editable text box is set
 * to prefer the IME turned on in native full-width mode. While the delivery is Received, opening
 * the driver-group drop-down disables each group whose IsSendMail is set.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Input;
using Infragistics.Controls.Editors;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Delivery.Properties;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Delivery
{
	/// <summary>
	/// 車探し
	/// </summary>
	public partial class SeekingCarWindow : BaseWindow
	{
		private readonly SeekingCarViewModel _viewModel;

		public SeekingCarWindow()
		{
			this.InitializeComponent();
			_viewModel = this.DataContext as SeekingCarViewModel;

			// The template part exists only once the template has been applied, which is why this
			// lookup waits for Loaded; if it is missing, the IME settings are skipped.
			this.Loaded += (sender, e) =>
			{
				var p = comboBox.Template.FindName("PART_EditableTextBox", comboBox) as System.Windows.Controls.TextBox;
				if (p != null)
				{
					p.SetValue(InputMethod.PreferredImeStateProperty, InputMethodState.On);
					p.SetValue(InputMethod.PreferredImeConversionModeProperty, ImeConversionModeValues.Native | ImeConversionModeValues.FullShape);
				}
			};
		}

		public SpotDelivery Delivery
		{
			get => _viewModel.Delivery;
			set => _viewModel.Delivery = value;
		}

		public string Number
		{
			get => _viewModel.Number;
			set => _viewModel.Number = value;
		}

		public override OperatorInfo OperatorInfo
		{
			get => _viewModel.OperatorInfo;
			set => _viewModel.OperatorInfo = value;
		}

		public decimal Payment
		{
			get => _viewModel.Payment;
			set => _viewModel.Payment = value;
		}

		// 配送車ステータスが送信済みまたは受注の場合、未送信の配送組だけ配送車を配信したいので、
		// 未送信以外の配送組のコンボボックスアイテムを押せないように制限する。
		private void comboDriverGroup_DropDownOpening(object sender, CancelEventArgs e)
		{
			// Items change only in Received status. In other statuses each item keeps its current
			// IsEnabled, including any that were disabled earlier.
			if (_viewModel.Delivery.Status == SlipStatus.Received)
			{
				foreach (var item in (sender as XamComboEditor).Items)
				{
					var group = item.Data as dss.Business.DriverGroup;
					item.IsEnabled = !group.IsSendMail;
				}
			}
		}
	}
}
