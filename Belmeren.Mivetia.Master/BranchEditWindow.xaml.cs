/*
 * Code-behind for the branch edit window; it only loads the layout defined in its XAML.
 */
using Belmeren.Mivetia.Windows;
using Belmeren.Tools;

namespace Belmeren.Mivetia.Master
{
	/// <summary>
	/// 営業所編集ウィンドウ
	/// </summary>
	public partial class BranchEditWindow : BaseWindow
	{
		public BranchEditWindow()
		{
			InitializeComponent();
		}
	}
}
