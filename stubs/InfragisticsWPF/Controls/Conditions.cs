// Stand-in for Infragistics' filter conditions (ComparisonCondition, ConditionGroup): a condition tests a value.
using System;
using System.Collections.ObjectModel;
using System.Globalization;

namespace Infragistics.Windows.Controls
{
    /// <summary>How a value is compared with a condition's operand.</summary>
    public enum ComparisonOperator
    {
        Equals,
        NotEquals,
        Contains,
        StartsWith,
        EndsWith,
    }

    /// <summary>A test of one value.</summary>
    public interface ICondition
    {
        bool IsMatch(object value);
    }

    /// <summary>Compares a value, as text, with an operand.</summary>
    public class ComparisonCondition : ICondition
    {
        public ComparisonCondition()
        {
        }

        public ComparisonCondition(ComparisonOperator op, object value)
        {
            Operator = op;
            Value = value;
        }

        public ComparisonOperator Operator { get; set; }

        public object Value { get; set; }

        public bool IsMatch(object value)
        {
            var text = Convert.ToString(value, CultureInfo.CurrentCulture) ?? "";
            var operand = Convert.ToString(Value, CultureInfo.CurrentCulture) ?? "";
            switch (Operator) {
            case ComparisonOperator.Equals: return string.Equals(text, operand, StringComparison.CurrentCultureIgnoreCase);
            case ComparisonOperator.NotEquals: return !string.Equals(text, operand, StringComparison.CurrentCultureIgnoreCase);
            case ComparisonOperator.Contains: return text.IndexOf(operand, StringComparison.CurrentCultureIgnoreCase) >= 0;
            case ComparisonOperator.StartsWith: return text.StartsWith(operand, StringComparison.CurrentCultureIgnoreCase);
            default: return text.EndsWith(operand, StringComparison.CurrentCultureIgnoreCase);
            }
        }
    }

    /// <summary>Conditions that a value must all meet.</summary>
    public class ConditionGroup : Collection<ICondition>, ICondition
    {
        public bool IsMatch(object value)
        {
            foreach (var condition in this) {
                if (!condition.IsMatch(value)) return false;
            }
            return true;
        }
    }
}
