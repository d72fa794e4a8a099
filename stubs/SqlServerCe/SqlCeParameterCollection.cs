// Stand-in for SQL Server Compact's SqlCeParameterCollection. SQL Server Compact can't be had on
// Linux: this keeps the SqlCeParameters in order and the same SQLite parameters, in the same
// order, in the SQLite command that runs them.
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.SQLite;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeParameterCollection : DbParameterCollection
    {
        private readonly List<SqlCeParameter> _items = new List<SqlCeParameter>();
        private readonly SQLiteParameterCollection _inner;

        internal SqlCeParameterCollection(SQLiteParameterCollection inner)
        {
            _inner = inner;
        }

        public override int Count { get { return _items.Count; } }

        public override object SyncRoot { get { return ((ICollection)_items).SyncRoot; } }

        public override int Add(object value)
        {
            Insert(_items.Count, value);
            return _items.Count - 1;
        }

        public override void AddRange(Array values)
        {
            foreach (object value in values)
            {
                Add(value);
            }
        }

        public override void Clear()
        {
            _items.Clear();
            _inner.Clear();
        }

        public override bool Contains(object value) { return IndexOf(value) >= 0; }

        public override bool Contains(string value) { return IndexOf(value) >= 0; }

        public override void CopyTo(Array array, int index) { ((ICollection)_items).CopyTo(array, index); }

        public override IEnumerator GetEnumerator() { return _items.GetEnumerator(); }

        protected override DbParameter GetParameter(int index) { return _items[index]; }

        protected override DbParameter GetParameter(string parameterName) { return _items[IndexOf(parameterName)]; }

        public override int IndexOf(object value) { return _items.IndexOf(value as SqlCeParameter); }

        public override int IndexOf(string parameterName) { return _items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase)); }

        public override void Insert(int index, object value)
        {
            var parameter = (SqlCeParameter)value;
            _items.Insert(index, parameter);
            _inner.Insert(index, parameter.Inner);
        }

        public override void Remove(object value) { RemoveAt(IndexOf(value)); }

        public override void RemoveAt(int index)
        {
            _items.RemoveAt(index);
            _inner.RemoveAt(index);
        }

        public override void RemoveAt(string parameterName) { RemoveAt(IndexOf(parameterName)); }

        protected override void SetParameter(int index, DbParameter value)
        {
            var parameter = (SqlCeParameter)value;
            _items[index] = parameter;
            _inner[index] = parameter.Inner;
        }

        protected override void SetParameter(string parameterName, DbParameter value) { SetParameter(IndexOf(parameterName), value); }
    }
}
