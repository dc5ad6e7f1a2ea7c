Partial Public NotInheritable Class AreaTableWindow
    Inherits Global.System.Windows.Window
    Implements Belmeren.dss.Forms2.IOperatable, Global.System.Windows.Markup.IComponentConnector
    
    ''' <summary>
    ''' Guards InitializeComponent so the XAML at
    ''' /Belmeren.dss.Business;component/master/window/views/areatablewindow.xaml is loaded into this
    ''' window at most once, and any later call returns before LoadComponent runs again. The flag is
    ''' set to True before LoadComponent is called. If loading throws, the flag stays True, so a
    ''' retry through InitializeComponent returns at once and leaves the named fields, such as
    ''' gcNumber12 or bottomChiyoda, as they were after the failed load. Only InitializeComponent in
    ''' this class reads or writes it.
    ''' </summary>
    Private _contentLoaded As Boolean
    
    '''<summary>
    '''InitializeComponent メソッド。
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements Global.System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As Global.System.Uri = New Global.System.Uri("/Belmeren.dss.Business;component/master/window/views/areatablewindow.xaml", Global.System.UriKind.Relative)
        
        #ExternalSource("..\..\Master\Window\Views\AreaTableWindow.xaml",1)
        Global.System.Windows.Application.LoadComponent(Me, resourceLocater)
        
        #End ExternalSource
    End Sub
End Class
