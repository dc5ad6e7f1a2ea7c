// Stand-in for Infragistics' SelectedItemHolder: only the members this program calls.
using System.Collections.ObjectModel;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// The selected records and cells of a data presenter.
    /// </summary>
    public class SelectedItemHolder
    {
        private readonly ObservableCollection<Record> _records = new ObservableCollection<Record>();
        private readonly ObservableCollection<Cell> _cells = new ObservableCollection<Cell>();

        /// <summary>
        /// 選択されたレコードを取得します。
        /// </summary>
        public ObservableCollection<Record> Records
        {
            get { return _records; }
        }

        /// <summary>
        /// 選択されたセルを取得します。
        /// </summary>
        public ObservableCollection<Cell> Cells
        {
            get { return _cells; }
        }
    }
}
