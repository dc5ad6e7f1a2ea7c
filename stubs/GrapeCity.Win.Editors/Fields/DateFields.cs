// Stand-in for the date editor's fields: the parts a date is written in while edited and while shown.
using System;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Text;

namespace GrapeCity.Win.Editors.Fields
{
	/// <summary>A part of the date while it is edited.</summary>
	public abstract class DateField
	{
		/// <summary>The part as a .NET date format, literals quoted.</summary>
		internal abstract string Pattern { get; }
	}

	public class DateYearField : DateField
	{
		internal override string Pattern {
			get { return "yyyy"; }
		}
	}

	public class DateMonthField : DateField
	{
		internal override string Pattern {
			get { return "MM"; }
		}
	}

	public class DateDayField : DateField
	{
		internal override string Pattern {
			get { return "dd"; }
		}
	}

	/// <summary>Fixed text between the other fields.</summary>
	public class DateLiteralField : DateField
	{
		public DateLiteralField (string text)
		{
			Text = text;
		}

		public string Text { get; set; }

		internal override string Pattern {
			get { return DatePatterns.Quote (Text); }
		}
	}

	/// <summary>Other letters of a pattern string, such as H, m, s.</summary>
	internal sealed class DatePatternField : DateField
	{
		private readonly string _pattern;

		public DatePatternField (string pattern)
		{
			_pattern = pattern;
		}

		internal override string Pattern {
			get { return _pattern; }
		}
	}

	/// <summary>The edit fields of a date editor, in writing order.</summary>
	public sealed class DateFieldCollection : Collection<DateField>
	{
		public void AddRange (DateField[] fields)
		{
			foreach (var field in fields) {
				Add (field);
			}
		}

		/// <summary>Adds the fields of a pattern such as "yyyy/M/d": y M d H m s make fields, the rest is literal.</summary>
		public void AddRange (string pattern)
		{
			var i = 0;
			while (i < pattern.Length) {
				var c = pattern[i];
				var j = i;
				if ("yMdHhms".IndexOf (c) >= 0) {
					while (j < pattern.Length && pattern[j] == c) j++;
					var run = pattern.Substring (i, j - i);
					switch (c) {
					case 'y': Add (new DateYearField ()); break;
					case 'M': Add (run.Length >= 2 ? (DateField)new DateMonthField () : new DatePatternField ("M")); break;
					case 'd': Add (run.Length >= 2 ? (DateField)new DateDayField () : new DatePatternField ("d")); break;
					default: Add (new DatePatternField (run)); break;
					}
				} else {
					while (j < pattern.Length && "yMdHhms".IndexOf (pattern[j]) < 0) j++;
					Add (new DateLiteralField (pattern.Substring (i, j - i)));
				}
				i = j;
			}
		}

		internal string Pattern {
			get {
				var sb = new StringBuilder ();
				foreach (var part in this) {
					sb.Append (part.Pattern);
				}
				return sb.ToString ();
			}
		}
	}

	/// <summary>A part of the date while the editor is not focused.</summary>
	public abstract class DateDisplayField
	{
		internal abstract string Write (DateTime value);
	}

	public class DateYearDisplayField : DateDisplayField
	{
		public bool ShowLeadingZero { get; set; }

		internal override string Write (DateTime value)
		{
			return ShowLeadingZero ? value.Year.ToString ("0000") : value.Year.ToString ();
		}
	}

	public class DateMonthDisplayField : DateDisplayField
	{
		public bool ShowLeadingZero { get; set; }

		internal override string Write (DateTime value)
		{
			return ShowLeadingZero ? value.Month.ToString ("00") : value.Month.ToString ();
		}
	}

	public class DateDayDisplayField : DateDisplayField
	{
		public bool ShowLeadingZero { get; set; }

		internal override string Write (DateTime value)
		{
			return ShowLeadingZero ? value.Day.ToString ("00") : value.Day.ToString ();
		}
	}

	public class DateHourDisplayField : DateDisplayField
	{
		public bool ShowLeadingZero { get; set; }

		internal override string Write (DateTime value)
		{
			return ShowLeadingZero ? value.Hour.ToString ("00") : value.Hour.ToString ();
		}
	}

	public class DateMinuteDisplayField : DateDisplayField
	{
		public bool ShowLeadingZero { get; set; }

		internal override string Write (DateTime value)
		{
			return ShowLeadingZero ? value.Minute.ToString ("00") : value.Minute.ToString ();
		}
	}

	public class DateSecondDisplayField : DateDisplayField
	{
		public bool ShowLeadingZero { get; set; }

		internal override string Write (DateTime value)
		{
			return ShowLeadingZero ? value.Second.ToString ("00") : value.Second.ToString ();
		}
	}

	/// <summary>Fixed text between the other display fields.</summary>
	public class DateLiteralDisplayField : DateDisplayField
	{
		public string Text { get; set; } = "";

		internal override string Write (DateTime value)
		{
			return Text;
		}
	}

	/// <summary>The weekday, written as Pattern says.</summary>
	public class DateWeekdayDisplayField : DateDisplayField
	{
		public WeekdayPattern Pattern { get; set; }

		internal override string Write (DateTime value)
		{
			switch (Pattern) {
			case WeekdayPattern.Ddd:
				return value.ToString ("ddd", CultureInfo.InvariantCulture);
			case WeekdayPattern.Short:
			case WeekdayPattern.Abbreviated:
				return value.ToString ("ddd", CultureInfo.CurrentCulture);
			default:
				return DatePatterns.Japanese.DateTimeFormat.GetShortestDayName (value.DayOfWeek);
			}
		}
	}

	/// <summary>The display fields of a date editor, in writing order.</summary>
	public sealed class DateDisplayFieldCollection : Collection<DateDisplayField>
	{
		public void AddRange (DateDisplayField[] fields)
		{
			foreach (var field in fields) {
				Add (field);
			}
		}

		internal string Write (DateTime value)
		{
			var sb = new StringBuilder ();
			foreach (var field in this) {
				sb.Append (field.Write (value));
			}
			return sb.ToString ();
		}
	}

	internal static class DatePatterns
	{
		public static readonly CultureInfo Japanese = CreateJapanese ();

		public static string Quote (string text)
		{
			// Each character is escaped, so the text is written as it stands.
			var sb = new StringBuilder ();
			foreach (var c in text ?? "") {
				sb.Append ('\\').Append (c);
			}
			return sb.ToString ();
		}

		private static CultureInfo CreateJapanese ()
		{
			try {
				return CultureInfo.GetCultureInfo ("ja-JP");
			} catch (CultureNotFoundException) {
				return CultureInfo.InvariantCulture;
			}
		}
	}
}
