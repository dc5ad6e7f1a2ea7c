/*
 * Walks the WPF visual tree in both directions. FindParent climbs from an element to the first
 * ancestor whose runtime type name matches. FindChild descends depth-first to the first descendant
 * of an exact type and optional name, while Children and Descendants enumerate lazily.
 * ClearAllBindings removes bindings from an element and its whole visual subtree. Every lookup
 * goes through VisualTreeHelper, so only the visual tree is seen.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows; // For DependencyObject
using System.Windows.Data; // For BindingOperations
using System.Windows.Media; // For VisualTreeHelper

namespace Belmeren.Tools.Presentation
{
    public static class UIChildFinder
    {
        /// <summary>
        /// Recurses one level per ancestor and tests Type.Name without namespace; the starting
        /// child itself is never tested. With no match, the root's GetParent returns null, and that
        /// null propagates back as the result.
        /// </summary>
        public static DependencyObject? FindParent(DependencyObject child, string typeName)
        {
            DependencyObject? parent = VisualTreeHelper.GetParent(child);
            if (parent != null)
            {
                if (parent.GetType().Name == typeName)
                {
                    return parent;
                }
                parent = FindParent(parent, typeName);
            }
            return parent;
        }

        public static DependencyObject? FindChild(this DependencyObject reference, Type childType, string? childName = null)
        {
            DependencyObject? foundChild = null;
            if (reference != null)
            {
                int childrenCount = VisualTreeHelper.GetChildrenCount(reference);
                for (int i = 0; i < childrenCount; i++)
                {
                    var child = VisualTreeHelper.GetChild(reference, i);
                    // The comparison is exact, so a subclass of childType does not match and is
                    // searched into instead.
                    if (child.GetType() != childType)
                    {
                        foundChild = FindChild(child, childType, childName);
                        if (foundChild != null)
                        {
                            break;
                        }
                    }
                    else if (!string.IsNullOrEmpty(childName))
                    {
                        // A child of the right type whose name differs is skipped, and its subtree
                        // is not searched.
                        var frameworkElement = child as FrameworkElement;
                        if (frameworkElement != null && frameworkElement.Name == childName)
                        {
                            foundChild = child;
                            break;
                        }
                    }
                    else
                    {
                        foundChild = child;
                        break;
                    }
                }
            }
            return foundChild;
        }

        public static void ClearAllBindings(DependencyObject? target)
        {
            if (target != null)
            {
                BindingOperations.ClearAllBindings(target);
                int childCount = VisualTreeHelper.GetChildrenCount(target);
                for (int i = 0; i < childCount; i++)
                {
                    var child = VisualTreeHelper.GetChild(target, i);
                    // Stops at the first null child rather than skipping it.
                    if (child == null)
                    {
                        break;
                    }
                    BindingOperations.ClearAllBindings(child);
                    ClearAllBindings(child);
                }
            }
        }

        public static IEnumerable<DependencyObject> Children(this DependencyObject obj)
        {
            // Because this is an iterator, the null check runs when enumeration starts, not when
            // Children is called.
            if (obj == null) throw new ArgumentNullException(nameof(obj));

            int count = VisualTreeHelper.GetChildrenCount(obj);
            if (count == 0)
                yield break;

            for (int i = 0; i < count; i++)
            {
                var child = VisualTreeHelper.GetChild(obj, i);
                if (child != null)
                    yield return child;
            }
        }

        public static IEnumerable<DependencyObject> Descendants(this DependencyObject obj)
        {
            if (obj == null) throw new ArgumentNullException(nameof(obj));

            // Yields in pre-order, each child followed by all its descendants before the next
            // sibling; for A with children B (holding C) and D, the order is B, C, D.
            foreach (var child in Children(obj))
            {
                yield return child;

                foreach (var grandChild in Descendants(child))
                    yield return grandChild;
            }
        }

        public static IEnumerable<T> Children<T>(this DependencyObject obj) where T : DependencyObject
        {
            // OfType keeps only direct children assignable to T, subclasses included.
            return Children(obj).OfType<T>();
        }

        public static IEnumerable<T> Descendants<T>(this DependencyObject obj) where T : DependencyObject
        {
            return Descendants(obj).OfType<T>();
        }
    }
}
