// Stand-in for the report engine's style sheet: named CSS-like rules kept for the report's controls.
using System.Collections.ObjectModel;

namespace DDCssLib
{
	/// <summary>A named rule such as "font-size: 16pt", optionally based on another rule.</summary>
	public sealed class StyleSheetRule
	{
		public StyleSheetRule (string rule, string name)
			: this (rule, name, null)
		{
		}

		public StyleSheetRule (string rule, string name, string parent)
		{
			Rule = rule;
			Name = name;
			Parent = parent;
		}

		public string Rule { get; }

		public string Name { get; }

		public string Parent { get; }
	}

	/// <summary>The rules of a report.</summary>
	public sealed class StyleSheet : Collection<StyleSheetRule>
	{
	}
}
