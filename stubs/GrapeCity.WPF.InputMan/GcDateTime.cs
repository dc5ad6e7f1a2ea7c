// Stand-in for the WPF InputMan date box: a WPF TextBox drawn inside a Border named "Bd".
using System.Windows;
using System.Windows.Controls;

namespace GrapeCity.Windows.InputMan
{
	/// <summary>Date box. Its template is a Border named "Bd" around the text.</summary>
	public class GcDateTime : TextBox
	{
		static GcDateTime ()
		{
			DefaultStyleKeyProperty.OverrideMetadata (typeof (GcDateTime), new FrameworkPropertyMetadata (typeof (GcDateTime)));
		}
	}
}
