using System;
using System.Globalization;
using System.Windows.Controls;
using System.Windows.Data;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// <see cref="T:TreeView"/>の<see cref="T:TreeViewItem"/>を変換するコンバーターです。
	/// </summary>
	public sealed class TreeViewLineConverter : IValueConverter
	{
		#region Methods

		/// <summary>
		/// 変換.
		/// </summary>
		/// <param name="value">ソース.</param>
		/// <param name="targetType">タイプ.</param>
		/// <param name="parameter">パラメータ.</param>
		/// <param name="culture">カルチャ.</param>
		/// <returns>変換したオブジェクト.</returns>
		public object Convert (object value, Type targetType, object parameter, CultureInfo culture)
		{
			var item = (TreeViewItem)value;

			var itc = ItemsControl.ItemsControlFromItemContainer(item);

			// This is true only for the last item among its siblings. The value must be a
			// TreeViewItem inside an ItemsControl.
			return itc.ItemContainerGenerator.IndexFromContainer(item) == itc.Items.Count - 1;
		}

		/// <summary>
		/// 変換.
		/// </summary>
		/// <param name="value">ソース.</param>
		/// <param name="targetType">タイプ.</param>
		/// <param name="parameter">パラメータ.</param>
		/// <param name="culture">カルチャ.</param>
		/// <returns>変換したオブジェクト.</returns>
		public object ConvertBack (object value, Type targetType, object parameter, CultureInfo culture)
		{
			return false;
		}
		#endregion
	}
}
