// Stand-in for the XAML namespace URI under which this program's XAML uses the XamComboEditor.
using System.Windows.Markup;

[assembly: XmlnsDefinition("http://schemas.infragistics.com/xaml", "Infragistics.Controls.Editors")]
