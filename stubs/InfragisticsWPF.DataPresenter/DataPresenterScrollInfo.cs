// Stand-in for the scroll info of Infragistics' data presenter: only the member this program reads (ScrollOwner).
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// Scrolling of a grid's record area. ScrollOwner is the first scroll viewer in the grid's drawn tree, or a
    /// viewer of its own while the grid is not drawn.
    /// </summary>
    public sealed class DataPresenterScrollInfo
    {
        private readonly DataPresenterBase _owner;
        private ScrollViewer _detached;

        internal DataPresenterScrollInfo(DataPresenterBase owner)
        {
            _owner = owner;
        }

        public ScrollViewer ScrollOwner
        {
            get { return Find(_owner) ?? (_detached ?? (_detached = new ScrollViewer())); }
        }

        private static ScrollViewer Find(DependencyObject parent)
        {
            for (var i = 0; i < VisualTreeHelper.GetChildrenCount(parent); i++)
            {
                var child = VisualTreeHelper.GetChild(parent, i);
                var viewer = child as ScrollViewer ?? Find(child);
                if (viewer != null) return viewer;
            }
            return null;
        }
    }
}
