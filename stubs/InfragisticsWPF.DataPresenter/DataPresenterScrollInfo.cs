// Stand-in for the scroll info of Infragistics' data presenter: only the member this program reads (ScrollOwner).
using System.Windows.Controls;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// Scrolling of a grid's record area. ScrollOwner is the first scroll viewer in the grid's drawn tree, or a
    /// viewer of its own while the grid is not drawn.
    /// </summary>
    public sealed class DataPresenterScrollInfo
    {
        private readonly DataPresenterBase _owner;

        internal DataPresenterScrollInfo(DataPresenterBase owner)
        {
            _owner = owner;
        }

        public ScrollViewer ScrollOwner
        {
            get { return Utilities.GetDescendantFromType(_owner, typeof(ScrollViewer), true) as ScrollViewer ?? new ScrollViewer(); }
        }
    }
}
