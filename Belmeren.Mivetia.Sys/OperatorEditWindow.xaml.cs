/*
 * Code-behind for the operator edit window: it takes the OperatorEditViewModel from the
 * DataContext, forwards OperatorInfo to it, and copies the password between the PasswordBox and
 * the view model's Password by hand, in both directions. Pressing the button shows the password in
 * a separate text element, and releasing it hides the password again.
 */
using System.Windows;
using System.Windows.Input;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Sys
{
	/// <summary>
	/// OperatorEditWindow.xaml の相互作用ロジック
	/// </summary>
	public partial class OperatorEditWindow : BaseWindow
	{
		private OperatorEditViewModel _ViewModel;

		#region 非表示プロパティ

		#region OperatorInfoプロパティ

		/// <summary>
		/// OperatorInfoプロパティ
		/// </summary>
		public override OperatorInfo OperatorInfo
		{
			get
			{
				return _ViewModel.OperatorInfo;
			}
			set
			{
				if ( _ViewModel.OperatorInfo == value )
					return;

				_ViewModel.OperatorInfo = value;
				// The loaded password is copied into the box after the view model has taken it;
				// this raises PasswordChanged, which writes the same value back, and the Password
				// setter then returns early because the value is unchanged.
				passwordBox.Password = _ViewModel.Password;
			}
		}
		#endregion

		#endregion

		#region

		#region ViewModelプロパティ

		/// <summary>
		/// ViewModelプロパティ
		/// </summary>
		public OperatorEditViewModel ViewModel
		{
			get
			{
				return _ViewModel;
			}
			set
			{
				if ( value == _ViewModel )
					return;

				_ViewModel = value;
			}
		}

		#endregion

		#endregion

		public OperatorEditWindow()
		{
            InitializeComponent();

			ViewModel = DataContext as OperatorEditViewModel;
		}

		private void passwordBox_PasswordChanged( object sender, RoutedEventArgs e )
		{
			// A PasswordBox cannot be bound, so its text is handed to the view model here.
			ViewModel.Password = passwordBox.Password;
		}

		private void Button_PreviewMouseDown( object sender, MouseButtonEventArgs e )
		{
			// While the button is held, PasswordChar is a space and the text is mirrored into
			// showPassword; mouse-up restores '*' and clears that text.
			passwordBox.PasswordChar = ' ';
			showPassword.Text = passwordBox.Password;
		}

		private void Button_PreviewMouseUp( object sender, MouseButtonEventArgs e )
		{
			passwordBox.PasswordChar = '*';
			showPassword.Text = null;
		}
	}
}
