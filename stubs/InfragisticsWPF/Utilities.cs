// Stand-in for Infragistics' WPF Utilities: only the members this program calls.
using System;
using System.Windows;
using System.Windows.Media;

namespace Infragistics.Windows
{
    /// <summary>Helpers over the visual tree.</summary>
    public static class Utilities
    {
        /// <summary>
        /// The first element under <paramref name="parent" />, breadth first, of type <paramref name="type" />
        /// (or of a type derived from it when <paramref name="allowSubclass" /> is true); null when there is none.
        /// </summary>
        public static DependencyObject GetDescendantFromType(DependencyObject parent, Type type, bool allowSubclass)
        {
            if (parent == null) return null;
            var queue = new System.Collections.Generic.Queue<DependencyObject>();
            queue.Enqueue(parent);
            while (queue.Count > 0) {
                var current = queue.Dequeue();
                var count = current is Visual || current is System.Windows.Media.Media3D.Visual3D ? VisualTreeHelper.GetChildrenCount(current) : 0;
                for (var i = 0; i < count; i++) {
                    var child = VisualTreeHelper.GetChild(current, i);
                    var childType = child.GetType();
                    if (childType == type || (allowSubclass && type.IsAssignableFrom(childType))) return child;
                    queue.Enqueue(child);
                }
            }
            return null;
        }
    }
}
