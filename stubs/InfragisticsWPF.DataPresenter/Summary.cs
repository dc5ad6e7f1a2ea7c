// Stand-in for Infragistics' summaries (SummaryDefinition, SummaryResult, SummaryCalculator): only the members this program calls.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// A summary of one field: which calculator runs over it and how its result is shown.
    /// </summary>
    public class SummaryDefinition : INotifyPropertyChanged
    {
        private string _sourceFieldName;
        private string _stringFormat;
        private IFormatProvider _stringFormatProvider;
        private object _toolTip;
        private SummaryCalculator _calculator;
        private string _key;
        private string _positionFieldName;
        private SummaryDisplayAreas _displayArea;

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// 集計対象のフィールド名を取得・設定します。
        /// </summary>
        public string SourceFieldName
        {
            get { return _sourceFieldName; }
            set { Set(ref _sourceFieldName, value, "SourceFieldName"); }
        }

        /// <summary>
        /// 集計結果の書式 ({0} が結果) を取得・設定します。
        /// </summary>
        public string StringFormat
        {
            get { return _stringFormat; }
            set { Set(ref _stringFormat, value, "StringFormat"); }
        }

        /// <summary>
        /// The culture or other provider the result is formatted with.
        /// </summary>
        public IFormatProvider StringFormatProvider
        {
            get { return _stringFormatProvider; }
            set { Set(ref _stringFormatProvider, value, "StringFormatProvider"); }
        }

        /// <summary>
        /// ツールチップを取得・設定します。
        /// </summary>
        public object ToolTip
        {
            get { return _toolTip; }
            set { Set(ref _toolTip, value, "ToolTip"); }
        }

        /// <summary>
        /// 集計処理を取得・設定します。
        /// </summary>
        public SummaryCalculator Calculator
        {
            get { return _calculator; }
            set { Set(ref _calculator, value, "Calculator"); }
        }

        /// <summary>
        /// The name the definition is found by among a layout's summaries.
        /// </summary>
        public string Key
        {
            get { return _key; }
            set { Set(ref _key, value, "Key"); }
        }

        /// <summary>
        /// The field under whose column the result is shown; empty for the source field's.
        /// </summary>
        public string PositionFieldName
        {
            get { return _positionFieldName; }
            set { Set(ref _positionFieldName, value, "PositionFieldName"); }
        }

        /// <summary>
        /// Where the result is shown.
        /// </summary>
        public SummaryDisplayAreas DisplayArea
        {
            get { return _displayArea; }
            set { Set(ref _displayArea, value, "DisplayArea"); }
        }

        private void Set<T>(ref T storage, T value, string propertyName)
        {
            if (Equals(storage, value)) return;
            storage = value;
            var handler = PropertyChanged;
            if (handler != null) handler(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    /// <summary>
    /// Summary definitions of a field layout.
    /// </summary>
    public class SummaryDefinitionCollection : ObservableCollection<SummaryDefinition>
    {
    }

    /// <summary>
    /// The computed value of one summary definition over the records of a grid.
    /// </summary>
    public class SummaryResult
    {
        internal SummaryResult(SummaryDefinition summaryDefinition, Field sourceField)
        {
            SummaryDefinition = summaryDefinition;
            SourceField = sourceField;
        }

        /// <summary>
        /// 集計定義を取得します。
        /// </summary>
        public SummaryDefinition SummaryDefinition { get; private set; }

        /// <summary>
        /// 集計対象のフィールドを取得します。
        /// </summary>
        public Field SourceField { get; internal set; }

        /// <summary>
        /// 集計結果を取得します。
        /// </summary>
        public object Value { get; internal set; }
    }

    /// <summary>
    /// Base of summary calculations: Begin, then Aggregate once per record that is not filtered
    /// out, then End, whose return is the result.
    /// </summary>
    public abstract class SummaryCalculator
    {
        /// <summary>
        /// Offers the calculator under its Name to the drawn grid, which this stand-in does not draw.
        /// </summary>
        public static void Register(SummaryCalculator calculator)
        {
            if (calculator == null) throw new ArgumentNullException("calculator");
        }

        /// <summary>
        /// Withdraws the calculator registered under the name; nothing is drawn, so nothing is withdrawn.
        /// </summary>
        public static void UnRegister(string name)
        {
        }

        public abstract string Name { get; }

        public abstract string Description { get; }

        public abstract bool CanProcessDataType(Type dataType);

        public abstract void BeginCalculation(SummaryResult summaryResult);

        public abstract void Aggregate(object dataValue, SummaryResult summaryResult, Record record);

        public abstract object EndCalculation(SummaryResult summaryResult);
    }
}
