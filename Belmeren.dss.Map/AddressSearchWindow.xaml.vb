' Code-behind for the address search dialog, passing values between its caller and the
' AddressSearchViewModel held in DataContext. Callers set OperatorInfo and SearchAddress before
' use and read IsAccept and SelectedAddress afterwards.
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Presentation
Imports System.Windows
Imports System.Windows.Controls

Public Class AddressSearchWindow
    Inherits BaseWindow

#Region " Variables "

    Private _viewModel As AddressSearchViewModel

#End Region

#Region " Properties "

    Public Overrides Property OperatorInfo() As OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(value As OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property
#End Region

#Region " Constructors and destructor "

    ''' <summary>
    ''' The view model is read from DataContext after InitializeComponent, so the XAML must supply
    ''' an AddressSearchViewModel; any other type makes DirectCast throw InvalidCastException.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me._viewModel = DirectCast(Me.DataContext, AddressSearchViewModel)
    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property IsAccept As Boolean
        Get
            Return _viewModel.IsAccept
        End Get
    End Property

    Public Property SearchAddress As String
        Get
            Return _viewModel.SearchAddress
        End Get
        Set(value As String)
            _viewModel.SearchAddress = value
        End Set
    End Property

    Public ReadOnly Property SelectedAddress As String
        Get
            ' Returns an empty string when there is no view model or no selected node; otherwise
            ' it returns the node's full name, such as 京都府京都市北区.
            If _viewModel Is Nothing Then Return ""
            If _viewModel.SelectedAddress Is Nothing Then Return ""

            Return _viewModel.SelectedAddress.FullName
        End Get
    End Property


#End Region

#Region " Event handlers "

    ''' <summary>
    ''' TreeView のアイテム変更時に処理します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnSelectedItemChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Object))
        ' Scrolling to the bottom happens only while the view model is still in its first load,
        ' following the selections SearchAddresses makes level by level.
        If _viewModel.IsInitialized Then
            Dim tree = TryCast(sender, TreeView)
            If (tree IsNot Nothing) Then
                Dim scroller = TryCast(UIChildFinder.FindChild(tree, GetType(ScrollViewer), ""), ScrollViewer)
                If scroller IsNot Nothing Then
                    scroller.ScrollToBottom()
                End If
            End If
        End If
    End Sub

#End Region

End Class
