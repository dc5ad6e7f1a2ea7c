' Code-behind that connects the navigator view model from the XAML DataContext to a WebView2
' control, which shows a news page built from the operator info. The constructor marks the view
' model as working and showing information, then subscribes weak listeners for the information
' button and the Loaded event. OnContentRendered initializes the web view and calls SetFrame.
' Switching the information panel back on calls SetFrame again, which does nothing until the web
' view exists or after a page has been loaded. Closing saves the view model's config section.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports Livet
Imports Livet.EventListeners.WeakEvents
Imports Livet.Messaging.Windows

Imports Belmeren.dss
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows

Public NotInheritable Class NavigatorWindow

    Inherits Windows.BaseWindow

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Every later access casts this Target, so InitializeComponent must have set a
        ' NavigatorViewModel as DataContext before this line.
        _weakViewModel = New WeakReference(DataContext)
        CType(_weakViewModel.Target, NavigatorViewModel).IsWorking = True
        CType(_weakViewModel.Target, NavigatorViewModel).Window = Me
        CType(_weakViewModel.Target, NavigatorViewModel).IsShowInfomation = True
        System.Windows.Forms.Application.EnableVisualStyles()

        AddListeners()
    End Sub

    Private ReadOnly _weakViewModel As WeakReference
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return DirectCast(_weakViewModel.Target, NavigatorViewModel).OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            DirectCast(_weakViewModel.Target, NavigatorViewModel).OperatorInfo = value
        End Set
    End Property

    Private Sub ButtonInfomation_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        With CType(_weakViewModel.Target, NavigatorViewModel)
            Dim isShow As Boolean = Not .IsShowInfomation
            .IsShowInfomation = isShow
            If isShow Then
                ' Queued on the dispatcher, so SetFrame runs after this click handler returns
                ' rather than inside it.
                Me.Dispatcher.BeginInvoke(Sub()
                                              SetFrame()
                                          End Sub)
            End If
        End With
    End Sub

    Protected Overrides Sub OnClosing(e As CancelEventArgs)
        MyBase.OnClosing(e)
        ' Reads DataContext directly instead of going through the weak reference.
        CType(DataContext, NavigatorViewModel).SaveConfigSection()
    End Sub

    Private Sub OnLoaded(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Clears any application-wide cursor override once the window has loaded.
        Mouse.OverrideCursor = Nothing
    End Sub

    Protected Overrides Sub AddListeners()
        ' Collect a Disposable object 
        ' it can unsubscribe easily with only one Dispose.
        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, RoutedEventArgs)(
                                 Function(h) New EventHandler(Function() h),
                                 Sub(h) AddHandler ButtonInfomation.Click, AddressOf ButtonInfomation_Click,
                                 Sub(h) RemoveHandler ButtonInfomation.Click, AddressOf ButtonInfomation_Click,
                                 AddressOf ButtonInfomation_Click))

        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, RoutedEventArgs)(
                                 Function(h) New EventHandler(Function() h),
                                 Sub(h) AddHandler Me.Loaded, AddressOf OnLoaded,
                                 Sub(h) RemoveHandler Me.Loaded, AddressOf OnLoaded,
                                 AddressOf OnLoaded))

    End Sub

    ''' <summary>
    ''' Set once HTML has been handed to the web view, so later SetFrame calls do not reload it. An
    ''' empty page source leaves it False, so a later call retries.
    ''' </summary>
    Dim _IsNavigationCompleted As Boolean


    Private Sub SetFrame()


        ' Until the web view is initialized, OnContentRendered loads the page itself.
        If wv2.CoreWebView2 Is Nothing Then Return

        If Not _IsNavigationCompleted Then

            Dim cmt As String = Infomation.GetNewsPageSource(OperatorInfo)


            If Not String.IsNullOrEmpty(cmt) Then

                Try
                    Dim path As String = System.AppDomain.CurrentDomain.BaseDirectory & "Resources\"
                    wv2.CoreWebView2.SetVirtualHostNameToFolderMapping(
                        "MyFiles", path, Microsoft.Web.WebView2.Core.CoreWebView2HostResourceAccessKind.Allow)
                    cmt = cmt.Replace(path, "http://MyFiles/")
                    wv2.NavigateToString(cmt)


                Catch ex As Exception
                    ' If mapping or navigation throws, navigation is tried again with cmt as it
                    ' stands at that point.
                    wv2.NavigateToString(cmt)
                End Try

                _IsNavigationCompleted = True

            End If
        End If

    End Sub


    Protected Overrides Async Sub OnContentRendered(e As EventArgs)
        MyBase.OnContentRendered(e)

        ' Passing Nothing for all three arguments uses the default browser location, user data
        ' folder and options.
        Dim cwe2Env As Microsoft.Web.WebView2.Core.CoreWebView2Environment =
            Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(Nothing, Nothing, Nothing)


        Await wv2.EnsureCoreWebView2Async(cwe2Env)
        SetFrame()

    End Sub


End Class
