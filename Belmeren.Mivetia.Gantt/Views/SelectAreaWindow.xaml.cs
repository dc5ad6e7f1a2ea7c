/*
 * Code-behind for an area selection window that lets the user drag selected strings between two
 * list views, listAddresses and listExclusions. A left press records the item under the pointer. A
 * long enough move with the button held drags the list's selected items. Dropping on the other
 * list moves each string from the source collection into the target. _startView holds the source
 * list from drag start until the drop is handled.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Belmeren.Mivetia.Gantt.ViewModels;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Presentation;
using Livet;

namespace Belmeren.Mivetia.Gantt.Views
{
    /// <summary>
    /// SelectAreaWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class SelectAreaWindow : BaseWindow
    {
        /// <summary>
        /// WPF wraps the SelectedItems object in a DataObject whose format is the object's full
        /// type name, so dragged items arrive under this format.
        /// </summary>
        private const string _selectedItemCollection = "System.Windows.Controls.SelectedItemCollection";

        /// <summary>
        /// ViewModel
        /// </summary>
        private SelectAreaViewModel _viewModel;

        private ListView _startView;

        /// <summary>
        /// The row and position where the left button was pressed in a list.
        /// </summary>
        private DragItem _dragItem;

        public SelectAreaWindow()
        {
            // Both lists get the same four handlers, so a drag can go either way and the handlers
            // tell the lists apart by sender.
            InitializeComponent();

            //Drag dropの設定
            listAddresses.PreviewMouseLeftButtonDown += ListView_PreviewMouseLeftButtonDown;
            listAddresses.PreviewMouseMove += ListView_PreviewMouseMove;
            listAddresses.DragOver += ListView_DragOver;
            listAddresses.Drop += ListView_Drop;
            listExclusions.PreviewMouseLeftButtonDown += ListView_PreviewMouseLeftButtonDown;
            listExclusions.PreviewMouseMove += ListView_PreviewMouseMove;
            listExclusions.DragOver += ListView_DragOver;
            listExclusions.Drop += ListView_Drop;
        }

        #region BaseWindowをオーバーライド
        #region プロパティ

        /// <summary>
        /// 作業者情報
        /// </summary>
        public override OperatorInfo OperatorInfo { get => _viewModel.OperatorInfo; set { if (ReferenceEquals(value, _viewModel.OperatorInfo)) return; _viewModel.OperatorInfo = value; } }
        #endregion
        #endregion BaseWindowをオーバーライド

        #region イベント ハンドラー

        private void ListView_DragOver(object sender, DragEventArgs e)
        {
            // Move is offered only for data in the selected-item format; other data keeps the
            // default effect.
            if (e.Data.GetDataPresent(_selectedItemCollection))
            {
                e.Effects = DragDropEffects.Move;
            }
        }

        private void ListView_Drop(object sender, DragEventArgs e)
        {
            var dragItems = e.Data.GetData(_selectedItemCollection) as System.Collections.IList;
            if(dragItems == null)
            {
                return;
            }

            var dragSource = sender as ListView;

            // Reversing and then walking the index from the end cancel out, so items move in
            // selection order: for A, B, C the reversed list is C, B, A, and indexes 2, 1, 0 give
            // A, B, C.
            var itemSources = dragItems.Cast<string>().Reverse();

            // MoveItem clears _startView in its finally block, so the source list is saved here
            // and restored before each item.
            var startView = _startView;
            for(int i = itemSources.Count() - 1; i >= 0 ; i--)
            {
                var item = itemSources.ElementAt(i);
                _startView = startView;
                MoveItem(dragSource, item);
            }
        }

        private void ListView_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            var item = sender as ListView;
            var element = e.OriginalSource as DependencyObject;
            // Cleared on every press, so a press outside any item leaves nothing to drag.
            _dragItem = null;
            if (item != null && element != null)
            {
                _dragItem = new DragItem
                {
                    Item = ItemsControl.ContainerFromElement(item, element) as ListViewItem,
                    Position = e.GetPosition(item)
                };
            }
        }

        private void ListView_PreviewMouseMove(object sender, MouseEventArgs e)
        {
            // A drag starts only if the press was on an item of this same list, the button is
            // still down, the pointer has moved the minimum drag distance and the list has a
            // selection.
            var item = sender as ListView;
            if (item == null
                || _dragItem == null
                || _dragItem.Item == null
                || e.LeftButton != MouseButtonState.Pressed
                || ItemsControl.ItemsControlFromItemContainer(_dragItem.Item) != item
                || !CheckDistance(_dragItem.Position, e.GetPosition(item), SystemParameters.MinimumHorizontalDragDistance)
                || item.SelectedItem == null)
            {
                return;
            }
            _dragItem = null;
            _startView = item;
            // DoDragDrop runs until the drop ends; _dragItem is cleared first, so moves during
            // that time fail the check and start no second drag.
            DragDrop.DoDragDrop(item, item.SelectedItems, DragDropEffects.Move);
        }

        /// <summary>
        /// DataContextChanged
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            _viewModel = DataContext as SelectAreaViewModel;
        }

        /// <summary>
        /// Enabled only when the ListView passed as command parameter has at least one item;
        /// without such a parameter the command stays disabled.
        /// </summary>
        private void SelectAllCommand_CanExecute(object sender, CanExecuteRoutedEventArgs e)
        {
            var canExecute = false;
            var listView = e.Parameter as ListView;
            if(listView != null)
            {
                canExecute = listView.Items.Count != 0;
            }
            e.CanExecute = canExecute;
        }

        private void SelectAllCommand_Executed(object sender, ExecutedRoutedEventArgs e)
        {
            var listView = e.Parameter as ListView;
            if(listView != null)
            {
                listView.SelectAll();
                listView.Focus();
            }
        }

        private void OnSelectedItemChanged(object sender, RoutedPropertyChangedEventArgs<object> e)
        {
            if(_viewModel.IsInitialized)
            {
                var treeView = sender as TreeView;
                if(treeView == null)
                {
                    return;
                }
                // Scrolling the tree's inner ScrollViewer to the bottom keeps the end of the tree
                // in view after each selection change.
                System.Windows.Controls.ScrollViewer scroll = UIChildFinder.FindChild(treeView, typeof(ScrollViewer), "") as ScrollViewer;
                if(scroll == null)
                {
                    return;
                }
                scroll.ScrollToBottom();
            }
        }

        #endregion イベント ハンドラー

        #region privateメソッド
        /// <summary>
        /// True once the pointer has moved at least distance along either axis. With distance 4, a
        /// move from (10,10) to (12,15) gives 2 and 5, so it passes on the vertical change.
        /// </summary>
        private bool CheckDistance(Point x ,Point y, double distance)
        {
            return Math.Abs(x.X - y.X) >= distance
                || Math.Abs(x.Y - y.Y) >= distance;
        }

        /// <summary>
        /// Moves one string from the _startView list to lb. It does nothing when either list is
        /// missing, when both are the same list, or when lb already holds the string.
        /// </summary>
        private void MoveItem(ListView lb, string item)
        {
            try
            {
                if (lb == null)
                {
                    return;
                }
                if (_startView == null)
                {
                    return;
                }
                if (lb == _startView)
                {
                    return;
                }

                var source = lb.ItemsSource as ObservableCollection<string>;
                if(source.Contains(item))
                {
                    return;
                }

                var original = _startView.ItemsSource as ObservableCollection<string>;
                original.Remove(item);

                if (lb.SelectedItem == null)
                {
                    source.Add(item);
                }
                else
                {
                    // With a selection in the target, the string goes in at the selected position;
                    // otherwise it is appended.
                    source.Insert(lb.SelectedIndex, item);
                }
            }
            finally
            {
                // Runs on every exit, including the early returns, so each call ends with no
                // source list.
                _startView = null;
            }
        }
        #endregion privateメソッド

        #region サブ クラス

        private sealed class DragItem
        {
            public ListViewItem Item { get; set; }
            public System.Windows.Point Position { get; set; }
        }
        #endregion
    }
}
