// Stand-in for Infragistics' XamDataGrid: only the members this program calls.
namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// The data grid; all of its state is held by DataPresenterBase.
    /// </summary>
    public class XamDataGrid : DataPresenterBase
    {
    }
}
