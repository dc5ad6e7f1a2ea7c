// Stand-in for the XAML namespace URIs of Infragistics' WPF schedule controls that this program's XAML uses.
using System.Windows.Markup;

[assembly: XmlnsDefinition("http://schemas.infragistics.com/xaml", "Infragistics.Controls.Schedules")]
[assembly: XmlnsDefinition("http://schemas.infragistics.com/xaml/primitives", "Infragistics.Controls.Schedules.Primitives")]
