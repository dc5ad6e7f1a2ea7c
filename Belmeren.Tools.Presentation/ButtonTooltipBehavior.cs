using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

using Microsoft.Xaml.Behaviors;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// ボタン統一ビヘイビアです。
	/// </summary>
	public sealed class ButtonTooltipBehavior : Behavior<Button>
	{

		#region Methods

		/// <summary>
		/// Called after the behavior is attached to an AssociatedObject.
		/// </summary>
		/// <remarks>
		/// Override this to hook up functionality to the AssociatedObject.
		/// </remarks>
		protected override void OnAttached ()
		{
			base.OnAttached ();
			// Width is checked again on every resize. The tooltip appears when the caption gets
			// cut off and goes away when it fits again.
			AssociatedObject.SizeChanged += AssociatedObject_SizeChanged;
			// Initialized gives the first check, before any resize has happened.
			AssociatedObject.Initialized += AssociatedObject_Initialized;
		}

		/// <summary>
		/// Called when the behavior it being detached from its AssociatedObject, but before it has actually occurred.
		/// </summary>
		/// <remarks>
		/// Override this to unhook functionality from the AssociatedObject.
		/// </remarks>
		protected override void OnDetaching ()
		{
			AssociatedObject.SizeChanged -= AssociatedObject_SizeChanged;
			AssociatedObject.Initialized -= AssociatedObject_Initialized;

			base.OnDetaching ();
		}		

		/// <summary>
		/// Button.SizeChanged event handler.
		/// </summary>
		/// <param name="sender">Source button.</param>
		/// <param name="e">SizeChangedEventArgs.</param>
		private void AssociatedObject_SizeChanged (object sender, SizeChangedEventArgs e)
		{
			var button = sender as Button;
			SetTooltip (button);
		}

		/// <summary>
		/// Button Initialized event handler.
		/// </summary>
		/// <param name="sender">Source button.</param>
		/// <param name="e">EventArgs.</param>
		private void AssociatedObject_Initialized (object sender, EventArgs e)
		{
			var button = sender as Button;
			SetTooltip (button);
		}

		/// <summary>
		/// ツールチップを表示するための制御を行います。
		/// </summary>
		/// <param name="button">Button.</param>
		private void SetTooltip (Button button)
		{
			if (button == null) return;

			// Show tool tip.
			if (button.Content is string) {
				// The caption is measured with the button's own font and DPI scale, so its width
				// is in the same units as ActualWidth.
				var ft = new FormattedText (
					button.Content.ToString (),
					CultureInfo.CurrentCulture,
					FlowDirection.LeftToRight,
					new Typeface (button.FontFamily,
						button.FontStyle,
						button.FontWeight,
						button.FontStretch),
					button.FontSize,
					button.Foreground,
					VisualTreeHelper.GetDpi(button).PixelsPerDip);

				// For example, a button 60 wide with a caption 75 wide gets the caption as its
				// tooltip.
				if (button.ActualWidth < ft.Width){
					button.ToolTip = button.Content;
				}else {
					button.ToolTip = null;
				}
			}
		}
		#endregion
	}
}
