/*
 * Window code-behind whose constructor only loads the content defined in its XAML.
 */
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Order2
{
  /// <summary>
  /// TestWindow.xaml の相互作用ロジック
  /// </summary>
  public partial class TestWindow : BaseWindow
  {
    public TestWindow()
    {
      InitializeComponent();
    }
  }
}
