/*
 * Finds ancestors and hit-tested elements of a given type, and forces bindings in a visual subtree
 * to write their target values back to the source. TryFindParent climbs through GetParentObject,
 * which also handles content elements. TryFindFromPoint starts that climb from whatever element a
 * hit test returns.
 */
using System.Windows; // For DependencyObject, DependencyProperty
using System.Windows.Data; // For BindingOperations
using System.Windows.Media; // For VisualTreeHelper

namespace Belmeren.Tools.Presentation
{
    public static class UIHelpers
    {
        public static T? TryFindParent<T>(DependencyObject child) where T : DependencyObject
        {
            DependencyObject? parentObject = GetParentObject(child);
            if (parentObject == null) return null;

            if (parentObject is T parent)
            {
                return parent;
            }
            else
            {
                return TryFindParent<T>(parentObject);
            }
        }

        public static DependencyObject? GetParentObject(DependencyObject? child)
        {
            if (child == null) return null;

            // Content elements are not visuals, so their parent comes first from ContentOperations
            // and, failing that, from the logical Parent of a FrameworkContentElement.
            if (child is ContentElement contentElement)
            {
                DependencyObject? parent = ContentOperations.GetParent(contentElement);
                if (parent != null) return parent;

                return contentElement is FrameworkContentElement fce ? fce.Parent : null;
            }
            else
            {
                return VisualTreeHelper.GetParent(child);
            }
        }

        public static void UpdateBindingSources(DependencyObject obj, params DependencyProperty[] properties)
        {
            foreach (var property in properties)
            {
                var be = BindingOperations.GetBindingExpression(obj, property);
                if (be != null)
                    be.UpdateSource();
            }

            // After updating the listed properties on obj, recurses depth-first into every visual
            // child; with no properties passed, the tree is still walked but nothing is updated.
            int nLength = VisualTreeHelper.GetChildrenCount(obj);
            for (int i = 0; i < nLength; i++)
            {
                var subObj = VisualTreeHelper.GetChild(obj, i);
                UpdateBindingSources(subObj, properties);
            }
        }

        public static T? TryFindFromPoint<T>(UIElement reference, Point point) where T : DependencyObject
        {
            // The point is in the coordinate space of reference.
            DependencyObject? hitResult = reference.InputHitTest(point) as DependencyObject;
            if (hitResult == null) return null;

            T? element = hitResult as T;
            // Returns the hit element itself if it is a T, otherwise its nearest T ancestor, or
            // null when there is none.
            return element ?? TryFindParent<T>(hitResult);
        }
    }
}
