// Stand-in for the XAML namespace URI of Infragistics' WPF data presenter assembly.
using System.Windows.Markup;

[assembly: XmlnsDefinition("http://infragistics.com/DataPresenter", "Infragistics.Windows.DataPresenter")]
