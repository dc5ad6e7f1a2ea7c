// Stand-in for the WPF input controls' assembly attributes: the XAML namespace URIs the program uses and where the default styles are.
using System.Windows;
using System.Windows.Markup;

[assembly: XmlnsDefinition ("http://schemas.grapecity.com/winfx/2006/xaml/inputman", "GrapeCity.Windows.InputMan")]
[assembly: XmlnsDefinition ("http://schemas.grapecity.com/windows/2010/inputman", "GrapeCity.Windows.InputMan")]
[assembly: XmlnsDefinition ("http://schemas.grapecity.com/windows/inputman/2007", "GrapeCity.Windows.InputMan")]
[assembly: XmlnsDefinition ("http://schemas.grapecity.com/windows/inputman/2016", "GrapeCity.Windows.InputMan")]
[assembly: XmlnsDefinition ("http://schemas.grapecity.com/wpf/inputman", "GrapeCity.Windows.InputMan")]
[assembly: ThemeInfo (ResourceDictionaryLocation.None, ResourceDictionaryLocation.SourceAssembly)]
