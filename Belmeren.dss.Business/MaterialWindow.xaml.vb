' Window code-behind that takes its view model from the DataContext created by the XAML, gives it
' the data grid, and routes OperatorInfo through it.
Option Explicit On
Option Strict On

Imports Infragistics.Windows.DataPresenter
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Interop

''' <summary>
''' MaterialWindow.xaml の相互作用ロジック
''' </summary>
Public NotInheritable Class MaterialWindow
	Inherits Belmeren.Mivetia.Windows.BaseWindow

	Private _viewModel As MaterialViewModel

	Public Sub New()
		' この呼び出しは、デザイナーで必要です。
		InitializeComponent()

		' Must follow InitializeComponent, because the DataContext is only set once the XAML is
		' loaded.
		_viewModel = CType(Me.DataContext, MaterialViewModel)

		If XamDataGrid1 IsNot Nothing Then _
				_viewModel.DataPresenter = XamDataGrid1
	End Sub

	''' <summary>
	''' Has no field of its own: reads and writes pass straight through to the view model.
	''' </summary>
	Public Overrides Property OperatorInfo As Belmeren.dss.Forms2.OperatorInfo
		Get
			Return _viewModel.OperatorInfo
		End Get
		Set(value As Belmeren.dss.Forms2.OperatorInfo)
			_viewModel.OperatorInfo = value
		End Set
	End Property

End Class
