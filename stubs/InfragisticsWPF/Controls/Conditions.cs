// Stand-in for Infragistics' filter conditions (ComparisonCondition, ConditionGroup): what a grid filter is given.
using System.Collections.ObjectModel;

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
    }

    /// <summary>Compares a value with an operand.</summary>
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
    }

    /// <summary>Conditions that a value must all meet.</summary>
    public class ConditionGroup : Collection<ICondition>, ICondition
    {
    }
}
