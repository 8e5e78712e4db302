// A small stand-in replacement for the Infragistics WinForms controls, written for this project,
// built on WinForms controls. UltraDataSource is an in-memory table (one band of columns and a
// list of rows) that an UltraGrid can be bound to.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;

namespace Infragistics.Win.UltraWinDataSource
{
    /// <summary>An in-memory list of rows with named columns, usable as a grid's DataSource.</summary>
    public class UltraDataSource : Component, ISupportInitialize
    {
        public UltraDataSource()
        {
            Band = new UltraDataBand();
            Rows = new UltraDataRowsCollection(Band);
            AllowAdd = true;
            AllowDelete = true;
        }

        public UltraDataSource(IContainer container) : this()
        {
            if (container != null)
                container.Add(this);
        }

        public bool AllowAdd { get; set; }

        public bool AllowDelete { get; set; }

        public UltraDataBand Band { get; private set; }

        public UltraDataRowsCollection Rows { get; private set; }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    /// <summary>The data source's one band: its columns and designer settings.</summary>
    public class UltraDataBand
    {
        internal UltraDataBand()
        {
            Columns = new UltraDataColumnsCollection();
        }

        public DefaultableBoolean AllowAdd { get; set; }

        public DefaultableBoolean AllowDelete { get; set; }

        public UltraDataColumnsCollection Columns { get; private set; }
    }

    /// <summary>A column of an UltraDataSource, found by its key without regard to case.</summary>
    public class UltraDataColumn
    {
        public UltraDataColumn(string key)
        {
            Key = key;
            DataType = typeof(string);
        }

        public string Key { get; private set; }

        public Type DataType { get; set; }

        public DefaultableBoolean ReadOnly { get; set; }
    }

    public class UltraDataColumnsCollection
    {
        private readonly List<UltraDataColumn> items = new List<UltraDataColumn>();

        internal UltraDataColumnsCollection()
        {
        }

        /// <summary>Adds UltraDataColumn objects (as the designer passes them).</summary>
        public void AddRange(object[] columns)
        {
            if (columns == null)
                throw new ArgumentNullException(nameof(columns));
            foreach (object o in columns)
            {
                var column = o as UltraDataColumn;
                if (column == null)
                    throw new ArgumentException("AddRange expects UltraDataColumn objects.", nameof(columns));
                AddColumn(column);
            }
        }

        public UltraDataColumn Add(string key)
        {
            var column = new UltraDataColumn(key);
            AddColumn(column);
            return column;
        }

        private void AddColumn(UltraDataColumn column)
        {
            lock (items)
            {
                if (FindNoLock(column.Key) != null)
                    throw new ArgumentException("A column with the key '" + column.Key + "' already exists.");
                items.Add(column);
            }
        }

        internal UltraDataColumn Find(string key)
        {
            lock (items)
                return FindNoLock(key);
        }

        private UltraDataColumn FindNoLock(string key)
        {
            foreach (UltraDataColumn c in items)
            {
                if (string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase))
                    return c;
            }
            return null;
        }

        internal UltraDataColumn[] Snapshot()
        {
            lock (items)
                return items.ToArray();
        }
    }

    /// <summary>The rows of an UltraDataSource. Enumerating works on a copy, so it is safe from any thread.</summary>
    public class UltraDataRowsCollection : IEnumerable<UltraDataRow>
    {
        private readonly UltraDataBand band;
        private readonly List<UltraDataRow> items = new List<UltraDataRow>();

        internal UltraDataRowsCollection(UltraDataBand band)
        {
            this.band = band;
        }

        public int Count
        {
            get
            {
                lock (items)
                    return items.Count;
            }
        }

        /// <summary>Adds an empty row and returns it.</summary>
        public UltraDataRow Add()
        {
            var row = new UltraDataRow(band);
            lock (items)
                items.Add(row);
            return row;
        }

        public void Clear()
        {
            lock (items)
                items.Clear();
        }

        internal UltraDataRow[] Snapshot()
        {
            lock (items)
                return items.ToArray();
        }

        public IEnumerator<UltraDataRow> GetEnumerator()
        {
            return ((IEnumerable<UltraDataRow>)Snapshot()).GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    /// <summary>A row of an UltraDataSource. Values not yet set read as DBNull.Value.</summary>
    public class UltraDataRow
    {
        private readonly UltraDataBand band;
        private readonly Dictionary<UltraDataColumn, object> values = new Dictionary<UltraDataColumn, object>();

        internal UltraDataRow(UltraDataBand band)
        {
            this.band = band;
        }

        /// <summary>The value in the column with this key (case is ignored). An unknown key throws.</summary>
        public object this[string key]
        {
            get { return GetValue(Column(key)); }
            set { SetValue(Column(key), value); }
        }

        private UltraDataColumn Column(string key)
        {
            UltraDataColumn column = band.Columns.Find(key);
            if (column == null)
                throw new ArgumentException("Key not found: '" + key + "'", nameof(key));
            return column;
        }

        internal object GetValue(UltraDataColumn column)
        {
            lock (values)
            {
                object value;
                return values.TryGetValue(column, out value) ? value : DBNull.Value;
            }
        }

        internal void SetValue(UltraDataColumn column, object value)
        {
            lock (values)
                values[column] = value ?? DBNull.Value;
        }
    }
}
