// Stand-in for Infragistics' Cell and CellCollection: only the members this program calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// The value of one field in one data record.
    /// </summary>
    public class Cell
    {
        private object _unboundValue;

        internal Cell(DataRecord record, Field field)
        {
            Record = record;
            Field = field;
        }

        /// <summary>
        /// レコードを取得します。
        /// </summary>
        public DataRecord Record { get; private set; }

        /// <summary>
        /// フィールドを取得します。
        /// </summary>
        public Field Field { get; private set; }

        /// <summary>
        /// The data item's property named like the field; a field with no such property keeps
        /// its value in the cell. Setting converts the value to the property's type (null gives
        /// the type's default) and recalculates the grid's summaries.
        /// </summary>
        public object Value
        {
            get
            {
                var property = Record.GetProperty(Field);
                return property != null ? property.GetValue(Record.DataItem) : _unboundValue;
            }
            set
            {
                var property = Record.GetProperty(Field);
                if (property == null)
                    _unboundValue = value;
                else if (!property.IsReadOnly)
                    property.SetValue(Record.DataItem, ConvertTo(value, property));

                var presenter = Record.FieldLayout == null ? null : Record.FieldLayout.Presenter;
                if (presenter != null) presenter.CalculateSummaries();
            }
        }

        private static object ConvertTo(object value, PropertyDescriptor property)
        {
            var type = property.PropertyType;
            if (value == null || value is DBNull)
                return type.IsValueType && Nullable.GetUnderlyingType(type) == null ? Activator.CreateInstance(type) : null;
            if (type.IsInstanceOfType(value)) return value;

            var target = Nullable.GetUnderlyingType(type) ?? type;
            if (target.IsInstanceOfType(value)) return value;
            var text = value as string;
            if (text != null && text.Length == 0 && target != typeof(string))
                return type.IsValueType && Nullable.GetUnderlyingType(type) == null ? Activator.CreateInstance(type) : null;
            if (target.IsEnum)
                return text != null ? Enum.Parse(target, text) : Enum.ToObject(target, value);
            if (value is IConvertible && typeof(IConvertible).IsAssignableFrom(target))
                return Convert.ChangeType(value, target, CultureInfo.CurrentCulture);
            var converter = property.Converter;
            if (converter != null && converter.CanConvertFrom(value.GetType()))
                return converter.ConvertFrom(null, CultureInfo.CurrentCulture, value);
            return value;
        }
    }

    /// <summary>
    /// Cells of a data record, one per field of its layout, in the layout's field order.
    /// </summary>
    public class CellCollection : IEnumerable<Cell>
    {
        private readonly DataRecord _record;

        internal CellCollection(DataRecord record)
        {
            _record = record;
        }

        public IEnumerator<Cell> GetEnumerator()
        {
            if (_record.FieldLayout == null) yield break;
            foreach (var field in new List<Field>(_record.FieldLayout.Fields))
                yield return _record.GetCell(field);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }
}
