// Stand-in for the number editor's fields: the parts a number is written in, and the settings the program gives them.
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace GrapeCity.Win.Editors.Fields
{
	/// <summary>A part of the number shown while the editor is not focused.</summary>
	public abstract class NumberDisplayField
	{
		internal abstract string Write (NumberParts parts);
	}

	/// <summary>Minus sign of a negative value.</summary>
	public class NumberSignDisplayField : NumberDisplayField
	{
		internal override string Write (NumberParts parts)
		{
			return parts.Negative ? "-" : "";
		}
	}

	/// <summary>Integer digits, grouped by GroupSizes and padded to MinDigits.</summary>
	public class NumberIntegerPartDisplayField : NumberDisplayField
	{
		public int[] GroupSizes { get; set; } = new int[] { 0 };

		public int MinDigits { get; set; } = 1;

		internal override string Write (NumberParts parts)
		{
			return NumberParts.Group (NumberParts.PadInteger (parts.Integer, MinDigits), GroupSizes);
		}
	}

	/// <summary>The decimal point, written only when decimal digits follow.</summary>
	public class NumberDecimalSeparatorDisplayField : NumberDisplayField
	{
		internal override string Write (NumberParts parts)
		{
			return parts.Decimal.Length > 0 ? "." : "";
		}
	}

	/// <summary>Decimal digits: at least MinDigits, at most MaxDigits.</summary>
	public class NumberDecimalPartDisplayField : NumberDisplayField
	{
		public int MaxDigits { get; set; } = 2;

		public int MinDigits { get; set; }

		internal override string Write (NumberParts parts)
		{
			return NumberParts.FitDecimals (parts.Decimal, MinDigits, MaxDigits);
		}
	}

	/// <summary>The display fields of a number editor, in writing order.</summary>
	public sealed class NumberDisplayFieldCollection : Collection<NumberDisplayField>
	{
		public void AddRange (NumberDisplayField[] fields)
		{
			foreach (var field in fields) {
				Add (field);
			}
		}
	}

	/// <summary>The edit fields of a number editor: how the number reads while it is edited.</summary>
	[TypeConverter (typeof (ExpandableObjectConverter))]
	public sealed class NumberFieldCollection
	{
		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public NumberIntegerPartField IntegerPart { get; } = new NumberIntegerPartField ();

		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public NumberDecimalPartField DecimalPart { get; } = new NumberDecimalPartField ();

		[DesignerSerializationVisibility (DesignerSerializationVisibility.Content)]
		public NumberSignField SignPrefix { get; } = new NumberSignField ();
	}

	/// <summary>Integer part while editing: at most MaxDigits digits may be typed.</summary>
	[TypeConverter (typeof (ExpandableObjectConverter))]
	public sealed class NumberIntegerPartField
	{
		public int MaxDigits { get; set; } = 9;

		public int MinDigits { get; set; } = 1;

		public int[] GroupSizes { get; set; } = new int[] { 0 };
	}

	/// <summary>Decimal part while editing: at most MaxDigits digits may be typed.</summary>
	[TypeConverter (typeof (ExpandableObjectConverter))]
	public sealed class NumberDecimalPartField
	{
		public int MaxDigits { get; set; } = 2;

		public int MinDigits { get; set; }
	}

	/// <summary>Sign written before a negative value while editing.</summary>
	[TypeConverter (typeof (ExpandableObjectConverter))]
	public sealed class NumberSignField
	{
		public string NegativePattern { get; set; } = "-";
	}

	/// <summary>A value split into sign, integer digits and decimal digits.</summary>
	internal sealed class NumberParts
	{
		public bool Negative;
		public string Integer = "0";
		public string Decimal = "";

		public static NumberParts Of (decimal value, int maxDecimals)
		{
			var rounded = System.Math.Round (value, System.Math.Max (0, System.Math.Min (28, maxDecimals)), System.MidpointRounding.AwayFromZero);
			var text = System.Math.Abs (rounded).ToString (System.Globalization.CultureInfo.InvariantCulture);
			var dot = text.IndexOf ('.');
			var parts = new NumberParts { Negative = rounded < 0 };
			if (dot < 0) {
				parts.Integer = text;
			} else {
				parts.Integer = text.Substring (0, dot);
				parts.Decimal = text.Substring (dot + 1).TrimEnd ('0');
			}
			return parts;
		}

		public static string PadInteger (string digits, int minDigits)
		{
			if (minDigits <= 0 && digits == "0") return "";
			return digits.PadLeft (minDigits, '0');
		}

		public static string FitDecimals (string digits, int minDigits, int maxDigits)
		{
			if (digits.Length > maxDigits) digits = digits.Substring (0, System.Math.Max (0, maxDigits));
			return digits.PadRight (minDigits, '0');
		}

		/// <summary>Groups digits from the right: sizes as in NumberFormatInfo.NumberGroupSizes, a 0 ends grouping.</summary>
		public static string Group (string digits, int[] sizes)
		{
			if (sizes == null || sizes.Length == 0 || sizes[0] <= 0) return digits;
			var result = "";
			var rest = digits;
			var i = 0;
			var size = sizes[0];
			while (rest.Length > size && size > 0) {
				result = "," + rest.Substring (rest.Length - size) + result;
				rest = rest.Substring (0, rest.Length - size);
				if (i + 1 < sizes.Length) size = sizes[++i];
			}
			return rest + result;
		}
	}
}
