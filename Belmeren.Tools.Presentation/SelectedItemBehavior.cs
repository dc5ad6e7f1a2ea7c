/*
 * Two-way bridge between a TreeView's read-only selected item and a bindable SelectedItem
 * property. Tree selections are copied into the property through SelectedItemChanged. Assigning
 * the property searches the generated containers recursively for the matching TreeViewItem, then
 * selects, scrolls to and focuses it. When no container is found the tree is left unchanged.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using Microsoft.Xaml.Behaviors;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// TreeView の選択されたアイテムを MVVM の ViewModel から変更できるようにする。
    /// Microsoft.Xaml.Behaviors が必要。
    /// </summary>
    public sealed class SelectedItemBehavior : Behavior<TreeView>
    {
        public static readonly DependencyProperty SelectedItemProperty =
            DependencyProperty.Register("SelectedItem",
                typeof(object),
                typeof(SelectedItemBehavior),
                new UIPropertyMetadata(null, OnSelectedItemChanged));

        public object SelectedItem {
            get { return GetValue(SelectedItemProperty); }
            set { SetValue(SelectedItemProperty, value); }
        }

        protected override void OnAttached() {
            base.OnAttached();
            AssociatedObject.SelectedItemChanged += OnTreeViewSelectedItemChanged;
        }

        protected override void OnDetaching() {
            base.OnDetaching();
            if (AssociatedObject != null) {
                AssociatedObject.SelectedItemChanged -= OnTreeViewSelectedItemChanged;
            }
        }

        /// <summary>
        /// Selecting the container raises SelectedItemChanged, which writes the same object back
        /// into SelectedItem; the property system skips the callback for an unchanged value, so the
        /// round trip ends there.
        /// </summary>
        private static void OnSelectedItemChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e) {
            var behavior = sender as SelectedItemBehavior;
            if (behavior != null) {
                var treeView = behavior.AssociatedObject;
                if (treeView != null) {
                    var treeViewItem = FindContainer(treeView, e.NewValue) as TreeViewItem;
                    if (treeViewItem != null) {
                        treeViewItem.Dispatcher.BeginInvoke((Action)(() => {
                        }), DispatcherPriority.SystemIdle);

                        treeViewItem.UpdateLayout();
                        treeViewItem.SetValue(TreeViewItem.IsSelectedProperty, true);
                        treeViewItem.BringIntoView();
                        treeViewItem.Focus();
                    }
                }
            }
        }

        private void OnTreeViewSelectedItemChanged(object sender, RoutedPropertyChangedEventArgs<object> e) {
            SelectedItem = e.NewValue;
        }

        /// <summary>
        /// Depth-first search: asks this level's generator for the target's container, then
        /// recurses into each realized child that has items. A level whose containers aren't
        /// generated yet, such as a never-expanded branch, returns null, so items there can't be
        /// selected this way.
        /// </summary>
        private static ItemsControl FindContainer(ItemsControl parent, object target) {
            if (parent.ItemContainerGenerator.Status != System.Windows.Controls.Primitives.GeneratorStatus.ContainersGenerated) {
                return null;
            }

            var container = parent.ItemContainerGenerator.ContainerFromItem(target) as ItemsControl;
            if (container != null) {
                return container;
            }

            foreach (var item in parent.Items) {
                var subContainer = parent.ItemContainerGenerator.ContainerFromItem(item) as ItemsControl;
                if (subContainer != null && subContainer.Items.Count > 0) {
                    var result = FindContainer(subContainer, target);
                    if (result != null) {
                        return result;
                    }
                }
            }

            return null;
        }
    }
}
