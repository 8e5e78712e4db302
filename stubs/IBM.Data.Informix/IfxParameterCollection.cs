// Stand-in for IBM's Informix .NET provider, written for this project: IfxParameterCollection,
// the ordered parameters of an IfxCommand (bound in order to the ? markers).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;

namespace IBM.Data.Informix
{
    public sealed class IfxParameterCollection : DbParameterCollection
    {
        private readonly List<IfxParameter> _items = new List<IfxParameter>();
        private readonly object _sync = new object();

        internal IfxParameterCollection() { }

        public new IfxParameter this[int index]
        {
            get => _items[index];
            set => _items[index] = value ?? throw new ArgumentNullException(nameof(value));
        }

        public new IfxParameter this[string parameterName]
        {
            get
            {
                var i = IndexOf(parameterName);
                if (i < 0) throw new IndexOutOfRangeException("No parameter named '" + parameterName + "'.");
                return _items[i];
            }
            set
            {
                var i = IndexOf(parameterName);
                if (i < 0) throw new IndexOutOfRangeException("No parameter named '" + parameterName + "'.");
                _items[i] = value ?? throw new ArgumentNullException(nameof(value));
            }
        }

        public IfxParameter Add(IfxParameter value)
        {
            _items.Add(value ?? throw new ArgumentNullException(nameof(value)));
            return value;
        }

        public IfxParameter Add(string parameterName, IfxType ifxType)
        {
            return Add(new IfxParameter(parameterName, ifxType));
        }

        public IfxParameter AddWithValue(string parameterName, object value)
        {
            return Add(new IfxParameter(parameterName, value));
        }

        public override int Add(object value)
        {
            _items.Add(Cast(value));
            return _items.Count - 1;
        }

        public override void AddRange(Array values)
        {
            foreach (var v in values) Add(v);
        }

        public override void Clear() => _items.Clear();

        public override bool Contains(object value) => value is IfxParameter p && _items.Contains(p);

        public override bool Contains(string value) => IndexOf(value) >= 0;

        public override void CopyTo(Array array, int index) => ((ICollection)_items).CopyTo(array, index);

        public override int Count => _items.Count;

        public override IEnumerator GetEnumerator() => _items.GetEnumerator();

        protected override DbParameter GetParameter(int index) => _items[index];

        protected override DbParameter GetParameter(string parameterName) => this[parameterName];

        public override int IndexOf(object value) => value is IfxParameter p ? _items.IndexOf(p) : -1;

        public override int IndexOf(string parameterName)
        {
            for (var i = 0; i < _items.Count; i++)
                if (string.Equals(_items[i].ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
                    return i;
            return -1;
        }

        public override void Insert(int index, object value) => _items.Insert(index, Cast(value));

        public override bool IsFixedSize => false;
        public override bool IsReadOnly => false;
        public override bool IsSynchronized => false;

        public override void Remove(object value) => _items.Remove(Cast(value));

        public override void RemoveAt(int index) => _items.RemoveAt(index);

        public override void RemoveAt(string parameterName)
        {
            var i = IndexOf(parameterName);
            if (i >= 0) _items.RemoveAt(i);
        }

        protected override void SetParameter(int index, DbParameter value) => _items[index] = Cast(value);

        protected override void SetParameter(string parameterName, DbParameter value) => this[parameterName] = Cast(value);

        public override object SyncRoot => _sync;

        private static IfxParameter Cast(object value)
        {
            if (value is IfxParameter p) return p;
            throw new InvalidCastException("Only IfxParameter objects can be added to an IfxParameterCollection.");
        }
    }
}
