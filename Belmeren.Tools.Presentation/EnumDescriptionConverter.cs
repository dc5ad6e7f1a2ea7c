/*
 * Turns an enum value into display text for bindings. The text is the Description of the field's
 * first custom attribute when that attribute is a DescriptionAttribute, and otherwise the member
 * name. Null or non-enum input gives an empty string, and converting back always yields an empty
 * string.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Reflection;
using System.Windows.Data;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// Enumの属性（DescriptionAttribute）を取得するコンバーターです。
	/// </summary>
	public sealed class EnumDescriptionConverter : IValueConverter
	{
		#region Methods

		private string GetEnumDescription(Enum enumObj)
		{
			// A combined flags value or an undefined number has no field with its ToString text,
			// such as "A, B" or "5". In that case fi is null and that text is shown as-is.
			FieldInfo fi = enumObj.GetType().GetField(enumObj.ToString());

			if (fi == null)
			{
				return enumObj.ToString();
			}

			// Only the first custom attribute is read; when it is not a DescriptionAttribute, the
			// member's own name is shown.
			object[] attrs = fi.GetCustomAttributes(false);

			if (attrs.Length == 0)
			{
				return enumObj.ToString();
			} else
			{
				DescriptionAttribute attr = attrs[0] as DescriptionAttribute;

				return attr != null ? attr.Description : enumObj.ToString();
			}
		}

		object IValueConverter.Convert (object value, Type targetType, object parameter, CultureInfo culture)
		{
			if (value == null) {
				return "";
			} else if (!(value is Enum)) {
				return "";
			}
			Enum myEnum = (Enum) value;
			string description = GetEnumDescription (myEnum);
			return description;
		}

		object IValueConverter.ConvertBack (object value, Type targetType, object parameter, CultureInfo culture)
		{
			return string.Empty;
		}

		#endregion
	}
}
