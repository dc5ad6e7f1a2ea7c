/*
 * Attached IsFocus property that, once set true on a Control, moves keyboard focus to it when the
 * control raises Loaded.
 */
using System;
using System.Windows;
using System.Windows.Controls;

namespace Belmeren.Tools.Presentation {
    public sealed class ControlFocusBehavior {
        public static readonly DependencyProperty IsFocusProperty =
            DependencyProperty.RegisterAttached("IsFocus",
                typeof(bool),
                typeof(ControlFocusBehavior),
                new UIPropertyMetadata(false, OnLoaded));

        public static bool GetIsFocus(DependencyObject obj) {
            if (obj == null) {
                throw new ArgumentNullException("obj");
            }
            return (bool)obj.GetValue(IsFocusProperty);
        }

        public static void SetIsFocus(DependencyObject obj, bool value) {
            if (obj == null) {
                throw new ArgumentNullException("obj");
            }
            obj.SetValue(IsFocusProperty, value);
        }

        /// <summary>
        /// Despite its name this is the property-changed callback; each change adds its own Loaded
        /// handler that checks the value captured at that change, so focus happens only on Loaded
        /// events after a true value was set.
        /// </summary>
        private static void OnLoaded(DependencyObject sender, DependencyPropertyChangedEventArgs args) {
            Control control = sender as Control;
            if (control == null) return;
            control.Loaded += (s, e) => {
                if ((bool)args.NewValue)
                    control.Focus();
            };
        }
    }
}
