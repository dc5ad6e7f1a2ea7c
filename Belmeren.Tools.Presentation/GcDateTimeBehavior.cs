/*
 * Supplies an IsEditBackground attached property for GcDateTime controls. When it is true, the
 * control's template Border named "Bd" turns LemonChiffon on focus, and its earlier background
 * comes back on losing focus. The original brush is kept in the Border's Tag between the two
 * events, so the handlers work as a pair. Read-only controls are left unchanged.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

using GrapeCity.Windows.InputMan;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// <see cref="GcDateTime" />の添付ビヘイビアです。
	/// </summary>
	public sealed class GcDateTimeBehavior
	{
		/// <summary>
		/// 編集モード時に背景色を設定する添付プロパティです。
		/// </summary>
		public static readonly DependencyProperty IsEditBackgroundProperty = DependencyProperty.RegisterAttached (
			"IsEditBackground",
			typeof (bool),
			typeof (GcDateTimeBehavior),
			new UIPropertyMetadata (false, OnIsEditBackground)
		);

		/// <summary>
		/// 編集モード時に背景色を設定する添付プロパティを取得します。
		/// </summary>
		/// <param name="obj">プロパティを読み取る対象となるオブジェクト。</param>
		/// <returns>
		/// 編集モード時に背景色を設定するかどうか。
		/// </returns>
		public static bool GetIsEditBackground (DependencyObject obj)
		{
			if (obj == null) {
				throw new ArgumentNullException ("obj");
			}

			return (bool)obj.GetValue (IsEditBackgroundProperty);
		}

		/// <summary>
		/// 編集モード時に背景色を設定する添付プロパティを設定します。
		/// </summary>
		/// <param name="obj">プロパティを書き込む対象となるオブジェクト。</param>
		/// <param name="value">編集モード時に背景色を設定するかどうか。</param>
		public static void SetIsEditBackground (DependencyObject obj, bool value)
		{
			if (obj == null) {
				throw new ArgumentNullException ("obj");
			}

			obj.SetValue (IsEditBackgroundProperty, value);
		}

		/// <summary>
		/// IsEditBackgroundプロパティの値が変更された時に呼び出されるコールバック。
		/// </summary>
		/// <param name="sender">プロパティが変更された依存関係オブジェクト。</param>
		/// <param name="e">イベントの情報を格納しているオブジェクト。</param>
		private static void OnIsEditBackground (DependencyObject sender, DependencyPropertyChangedEventArgs e)
		{
			// Only GcDateTime instances react; on any other element the value is stored but has no
			// effect.
			if (!(sender is GcDateTime gcDateTime)) return;

			// Handlers are removed before any are added, so setting true again never subscribes
			// twice, and setting false leaves none attached.
			gcDateTime.GotFocus -= OnGotFocus;
			gcDateTime.LostFocus -= OnLostFocus;

			// On
			if ((bool)e.NewValue) {
				gcDateTime.GotFocus += OnGotFocus;
				gcDateTime.LostFocus += OnLostFocus;
			}
		}

		private static void OnGotFocus (object sender, RoutedEventArgs e)
		{
			if (!(sender is GcDateTime gcDateTime)) return;
			if (gcDateTime.IsReadOnly) return;

			var bd = UIChildFinder.FindChild (gcDateTime, typeof (Border), "Bd") as Border;
			// Tag keeps the brush to restore; OnLostFocus casts it back to SolidColorBrush, so the
			// template background must be one or null.
			bd.Tag = bd.Background;
			bd.Background = new SolidColorBrush (Colors.LemonChiffon);
		}

		private static void OnLostFocus (object sender, RoutedEventArgs e)
		{
			if (!(sender is GcDateTime gcDateTime)) return;
			if (gcDateTime.IsReadOnly) return;

			var bd = UIChildFinder.FindChild (gcDateTime, typeof (Border), "Bd") as Border;
			bd.Background = (SolidColorBrush)bd.Tag;
		}
	}
}
