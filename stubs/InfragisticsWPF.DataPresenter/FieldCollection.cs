// Stand-in for Infragistics' FieldCollection: only the members this program calls.
using System;
using System.Collections.ObjectModel;

namespace Infragistics.Windows.DataPresenter
{
    /// <summary>
    /// Fields of one field layout, in display order; also found by name.
    /// </summary>
    public class FieldCollection : ObservableCollection<Field>
    {
        private readonly FieldLayout _owner;

        internal FieldCollection(FieldLayout owner)
        {
            _owner = owner;
        }

        /// <summary>
        /// 名前でフィールドを取得します。
        /// </summary>
        /// <exception cref="ArgumentException">その名前のフィールドがありません。</exception>
        public Field this[string name]
        {
            get
            {
                var field = Find(name);
                if (field == null) throw new ArgumentException("No field is named " + name + ".", "name");
                return field;
            }
        }

        /// <summary>
        /// 名前のフィールドの位置を返します。ないときは -1 です。
        /// </summary>
        public int IndexOf(string name)
        {
            var field = Find(name);
            return field == null ? -1 : IndexOf(field);
        }

        internal Field Find(string name)
        {
            foreach (var field in this)
            {
                if (string.Equals(field.Name, name, StringComparison.Ordinal)) return field;
            }
            return null;
        }

        protected override void InsertItem(int index, Field item)
        {
            if (item == null) throw new ArgumentNullException("item");
            item.Owner = _owner;
            base.InsertItem(index, item);
        }

        protected override void SetItem(int index, Field item)
        {
            if (item == null) throw new ArgumentNullException("item");
            this[index].Owner = null;
            item.Owner = _owner;
            base.SetItem(index, item);
        }

        protected override void RemoveItem(int index)
        {
            this[index].Owner = null;
            base.RemoveItem(index);
        }

        protected override void ClearItems()
        {
            foreach (var field in this) field.Owner = null;
            base.ClearItems();
        }
    }
}
