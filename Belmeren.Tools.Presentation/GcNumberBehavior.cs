/*
 * Adds three independent attached properties to GcNumber controls. IsEditBackground tints the
 * template Border "Bd" LemonChiffon while the control has focus and restores the earlier brush
 * from the Border's Tag when focus leaves. IsLimitMaxValue and IsLimitMinValue each hook
 * TextChanging with their own handler, which cancels an edit whose resulting text parses beyond
 * MaxValue, or below a negative MinValue. Each change callback first unhooks its handler and then
 * rehooks it only for true.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

using GrapeCity.Windows.InputMan;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// <see cref="GcNumber" />の添付ビヘイビアです。
	/// </summary>
	public sealed class GcNumberBehavior
	{
		#region EditBackground

		/// <summary>
		/// 編集モード時に背景色を設定する添付プロパティです。
		/// </summary>
		public static readonly DependencyProperty IsEditBackgroundProperty = DependencyProperty.RegisterAttached (
			"IsEditBackground",
			typeof (bool),
			typeof (GcNumberBehavior),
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
			// Only GcNumber instances react; on other elements the value is stored but nothing is
			// hooked.
			if (!(sender is GcNumber gcNumber)) return;

			// Removing first keeps at most one subscription per handler, however often the
			// property is set to true.
			gcNumber.GotFocus -= OnGotFocus;
			gcNumber.LostFocus -= OnLostFocus;

			// On
			if ((bool)e.NewValue) {
				gcNumber.GotFocus += OnGotFocus;
				gcNumber.LostFocus += OnLostFocus;
			}
		}

		private static void OnGotFocus (object sender, RoutedEventArgs e)
		{
			if (!(sender is GcNumber gcNumber)) return;
			if (gcNumber.IsReadOnly) return;

			var bd = UIChildFinder.FindChild (gcNumber, typeof (Border), "Bd") as Border;
			// The current brush is saved in Tag before it is replaced, so OnLostFocus can put it
			// back; the cast there needs a SolidColorBrush or null.
			bd.Tag = bd.Background;
			bd.Background = new SolidColorBrush (Colors.LemonChiffon);
		}

		private static void OnLostFocus (object sender, RoutedEventArgs e)
		{
			if (!(sender is GcNumber gcNumber)) return;
			if (gcNumber.IsReadOnly) return;

			// Unlike the other focus handlers, this one returns quietly when no Border named "Bd"
			// is found in the template.
			if (!(UIChildFinder.FindChild (gcNumber, typeof (Border), "Bd") is Border bd)) return;

			bd.Background = (SolidColorBrush)bd.Tag;
		}
		#endregion

		#region MaxValueOfTextChanging

		/// <summary>
		/// テキスト変更中に最大値を制御する添付プロパティです。
		/// </summary>
		public static readonly DependencyProperty IsLimitMaxValueProperty = DependencyProperty.RegisterAttached (
			"IsLimitMaxValue",
			typeof (bool),
			typeof (GcNumberBehavior),
			new UIPropertyMetadata (false, OnIsLimitMaxValueOfTextChanging)
		);

		/// <summary>
		/// テキスト変更中に最大値を制御する添付プロパティを取得します。
		/// </summary>
		/// <param name="obj">プロパティを読み取る対象となるオブジェクト。</param>
		/// <returns>
		/// テキスト変更中に最大値を制御するかどうか。
		/// </returns>
		public static bool GetIsLimitMaxValue (DependencyObject obj)
		{
			if (obj == null) {
				throw new ArgumentNullException ("obj");
			}

			return (bool)obj.GetValue (IsLimitMaxValueProperty);
		}

		/// <summary>
		/// テキスト変更中に最大値を制御する添付プロパティを設定します。
		/// </summary>
		/// <param name="obj">プロパティを書き込む対象となるオブジェクト。</param>
		/// <param name="value">テキスト変更中に最大値を制御するかどうか。</param>
		public static void SetIsLimitMaxValue (DependencyObject obj, bool value)
		{
			if (obj == null) {
				throw new ArgumentNullException ("obj");
			}

			obj.SetValue (IsLimitMaxValueProperty, value);
		}

		/// <summary>
		/// IsLimitMaxValueOfTextChangingプロパティの値が変更された時に呼び出されるコールバック。
		/// </summary>
		/// <param name="sender">プロパティが変更された依存関係オブジェクト。</param>
		/// <param name="e">イベントの情報を格納しているオブジェクト。</param>
		private static void OnIsLimitMaxValueOfTextChanging (DependencyObject sender, DependencyPropertyChangedEventArgs e)
		{
			if (!(sender is GcNumber gcNumber)) return;

			// Max and min limits use separate handlers on the same TextChanging event, so turning
			// one off leaves the other in place.
			gcNumber.TextChanging -= OnMaxValueChanging;

			// On
			if ((bool)e.NewValue) {
				gcNumber.TextChanging += OnMaxValueChanging;
			}
		}

		private static void OnMaxValueChanging (object sender, TextChangingEventArgs e)
		{
			if (!(sender is GcNumber gcNumber)) return;

			// e.Result is the text the edit would produce; text that does not parse as a decimal,
			// such as a lone "-" or an empty string, passes unchecked.
			if (decimal.TryParse (e.Result, out var value)) {
				// With MaxValue 100, typing a further "0" after "100" gives the result "1000",
				// which is greater than 100, so the edit is cancelled and the text stays "100".
				if (value > gcNumber.MaxValue) {
					e.Cancel = true;
				}
			}
		}
		#endregion

		#region MinValueOfTextChanging

		/// <summary>
		/// テキスト変更中に最小値を制御する添付プロパティです。
		/// </summary>
		public static readonly DependencyProperty IsLimitMinValueProperty = DependencyProperty.RegisterAttached (
			"IsLimitMinValue",
			typeof (bool),
			typeof (GcNumberBehavior),
			new UIPropertyMetadata (false, OnIsLimitMinValueOfTextChanging)
		);

		/// <summary>
		/// テキスト変更中に最小値を制御する添付プロパティを取得します。
		/// </summary>
		/// <param name="obj">プロパティを読み取る対象となるオブジェクト。</param>
		/// <returns>
		/// テキスト変更中に最小値を制御するかどうか。
		/// </returns>
		public static bool GetIsLimitMinValue (DependencyObject obj)
		{
			if (obj == null) {
				throw new ArgumentNullException ("obj");
			}

			return (bool)obj.GetValue (IsLimitMinValueProperty);
		}

		/// <summary>
		/// テキスト変更中に最小値を制御する添付プロパティを設定します。
		/// </summary>
		/// <param name="obj">プロパティを書き込む対象となるオブジェクト。</param>
		/// <param name="value">テキスト変更中に最小値を制御するかどうか。</param>
		public static void SetIsLimitMinValue (DependencyObject obj, bool value)
		{
			if (obj == null) {
				throw new ArgumentNullException ("obj");
			}

			obj.SetValue (IsLimitMinValueProperty, value);
		}

		/// <summary>
		/// IsLimitMinValueOfTextChangingプロパティの値が変更された時に呼び出されるコールバック。
		/// </summary>
		/// <param name="sender">プロパティが変更された依存関係オブジェクト。</param>
		/// <param name="e">イベントの情報を格納しているオブジェクト。</param>
		private static void OnIsLimitMinValueOfTextChanging (DependencyObject sender, DependencyPropertyChangedEventArgs e)
		{
			if (!(sender is GcNumber gcNumber)) return;

			// Removing first keeps this handler subscribed at most once.
			gcNumber.TextChanging -= OnMinValueChanging;

			// On
			if ((bool)e.NewValue) {
				gcNumber.TextChanging += OnMinValueChanging;
			}
		}

		private static void OnMinValueChanging (object sender, TextChangingEventArgs e)
		{
			if (!(sender is GcNumber gcNumber)) return;

			// Every intermediate text is checked. With MinValue 10, typing "1" on the way to "15"
			// is compared as 1 and let through: only a negative value below the minimum is
			// rejected, since further digits can only take it lower.
			if (decimal.TryParse (e.Result, out var value)) {
				// With MinValue -10, the text "-15" is refused while "-5" passes. With MinValue
				// 10, every negative text is refused.
				if (value < gcNumber.MinValue && value < 0) {
					e.Cancel = true;
				}
			}
		}
		#endregion
	}
}
