// A small stand-in replacement for the Infragistics WinForms controls, written for this project,
// built on WinForms controls. This file holds the grid's column model: columns (bound ones made
// from the data source, unbound ones added in code), their headers, and the sort columns.
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>How a column's cells are shown. CheckBox (or a bool DataType) shows check boxes.</summary>
    public enum ColumnStyle { Default = 0, CheckBox }

    /// <summary>How PerformAutoResize measures a column; it always measures the header and all rows.</summary>
    public enum ColumnAutoSizeMode { Default = 0, AllRowsInBand }

    /// <summary>A grid column. Bound columns read and write the data source; unbound ones keep a value per row.</summary>
    public class UltraGridColumn
    {
        private bool hidden;
        private ColumnStyle style;
        private Type dataType;
        private bool lockedWidth;

        internal UltraGridColumn(UltraGridBand band, string key, string caption, Type dataType, object boundSource)
        {
            Band = band;
            Key = key;
            this.dataType = dataType ?? typeof(object);
            BoundSource = boundSource;
            Header = new ColumnHeader(this, caption);
        }

        internal UltraGridBand Band { get; private set; }

        /// <summary>The DataColumn or UltraDataColumn behind a bound column; null for an unbound column.</summary>
        internal object BoundSource { get; private set; }

        internal bool IsBound
        {
            get { return BoundSource != null; }
        }

        /// <summary>The DataGridView column that shows this column, once the view has made it.</summary>
        internal DataGridViewColumn ViewColumn { get; set; }

        internal bool PendingAutoResize { get; set; }

        internal bool ShowsCheckBox
        {
            get { return style == ColumnStyle.CheckBox || dataType == typeof(bool); }
        }

        /// <summary>What an unbound cell holds before it is set: false for bool columns, else DBNull.</summary>
        internal object DefaultUnboundValue
        {
            get { return dataType == typeof(bool) ? (object)false : DBNull.Value; }
        }

        public string Key { get; private set; }

        public ColumnHeader Header { get; private set; }

        public bool Hidden
        {
            get { return hidden; }
            set
            {
                hidden = value;
                Changed();
            }
        }

        public ColumnStyle Style
        {
            get { return style; }
            set
            {
                style = value;
                Changed();
            }
        }

        public Type DataType
        {
            get { return dataType; }
            set
            {
                dataType = value ?? typeof(object);
                Changed();
            }
        }

        public ColumnAutoSizeMode AutoSizeMode { get; set; }

        /// <summary>True stops the user from resizing the column.</summary>
        public bool LockedWidth
        {
            get { return lockedWidth; }
            set
            {
                lockedWidth = value;
                Changed();
            }
        }

        /// <summary>Sizes the column to fit its header and the values of all rows.</summary>
        public void PerformAutoResize()
        {
            if (Band.Grid != null)
                Band.Grid.AutoResizeColumn(this);
        }

        internal void Changed()
        {
            if (Band.Grid != null)
                Band.Grid.OnColumnsChanged();
        }
    }

    /// <summary>A column's header: its caption, display position, tag and appearance.</summary>
    public class ColumnHeader
    {
        private readonly UltraGridColumn column;
        private string caption;

        internal ColumnHeader(UltraGridColumn column, string caption)
        {
            this.column = column;
            this.caption = caption;
            Appearance = new Appearance();
            Appearance.Changed += (s, e) => column.Changed();
        }

        public string Caption
        {
            get { return caption; }
            set
            {
                caption = value;
                column.Changed();
            }
        }

        /// <summary>The column's place in the display order (0 is leftmost). Setting it moves the column.</summary>
        public int VisiblePosition
        {
            get { return column.Band.Columns.VisiblePositionOf(column); }
            set
            {
                column.Band.Columns.MoveTo(column, value);
                column.Changed();
            }
        }

        public object Tag { get; set; }

        /// <summary>The header's appearance; FontData.Bold makes the header text bold.</summary>
        public Appearance Appearance { get; private set; }
    }

    /// <summary>A band's columns, bound and unbound. Keys are matched without regard to case.</summary>
    public class ColumnsCollection
    {
        private readonly UltraGridBand band;
        private readonly object sync = new object();
        private readonly List<UltraGridColumn> items = new List<UltraGridColumn>();
        private readonly List<UltraGridColumn> displayOrder = new List<UltraGridColumn>();

        internal ColumnsCollection(UltraGridBand band)
        {
            this.band = band;
        }

        /// <summary>The number of columns, bound and unbound.</summary>
        public int Count
        {
            get
            {
                lock (sync)
                    return items.Count;
            }
        }

        /// <summary>The column with this key (case is ignored). An unknown key throws.</summary>
        public UltraGridColumn this[string key]
        {
            get
            {
                UltraGridColumn column = Find(key);
                if (column == null)
                    throw new ArgumentException("Key not found: '" + key + "'", nameof(key));
                return column;
            }
        }

        /// <summary>Adds an unbound column with this key and header caption, shown after the others.</summary>
        public UltraGridColumn Add(string key, string caption)
        {
            if (key == null)
                throw new ArgumentNullException(nameof(key));
            var column = new UltraGridColumn(band, key, caption, typeof(object), null);
            lock (sync)
            {
                if (FindNoLock(key) != null)
                    throw new ArgumentException("A column with the key '" + key + "' already exists.", nameof(key));
                items.Add(column);
                displayOrder.Add(column);
            }
            column.Changed();
            return column;
        }

        /// <summary>Removes the unbound columns (and so their values).</summary>
        public void ClearUnbound()
        {
            var removed = new List<UltraGridColumn>();
            lock (sync)
            {
                foreach (UltraGridColumn c in items)
                {
                    if (!c.IsBound)
                        removed.Add(c);
                }
                items.RemoveAll(c => !c.IsBound);
                displayOrder.RemoveAll(c => !c.IsBound);
            }
            if (removed.Count == 0)
                return;
            band.SortedColumns.Remove(removed);
            if (band.Grid != null)
            {
                band.Grid.OnUnboundColumnsRemoved(removed);
                band.Grid.OnColumnsChanged();
            }
        }

        internal UltraGridColumn Find(string key)
        {
            lock (sync)
                return FindNoLock(key);
        }

        private UltraGridColumn FindNoLock(string key)
        {
            foreach (UltraGridColumn c in items)
            {
                if (string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase))
                    return c;
            }
            return null;
        }

        /// <summary>Replaces all columns (bound and unbound) with these, in this order.</summary>
        internal void Reset(IEnumerable<UltraGridColumn> columns)
        {
            lock (sync)
            {
                items.Clear();
                displayOrder.Clear();
                items.AddRange(columns);
                displayOrder.AddRange(items);
            }
        }

        internal UltraGridColumn[] Snapshot()
        {
            lock (sync)
                return items.ToArray();
        }

        internal UltraGridColumn[] DisplayOrderSnapshot()
        {
            lock (sync)
                return displayOrder.ToArray();
        }

        internal bool Contains(UltraGridColumn column)
        {
            lock (sync)
                return items.Contains(column);
        }

        internal int VisiblePositionOf(UltraGridColumn column)
        {
            lock (sync)
                return displayOrder.IndexOf(column);
        }

        internal void MoveTo(UltraGridColumn column, int position)
        {
            lock (sync)
            {
                if (!displayOrder.Remove(column))
                    return;
                position = Math.Max(0, Math.Min(position, displayOrder.Count));
                displayOrder.Insert(position, column);
            }
        }
    }

    /// <summary>The columns a band's rows are sorted by, in order of precedence.</summary>
    public class SortedColumnsCollection
    {
        private readonly UltraGridBand band;
        private readonly object sync = new object();
        private readonly List<KeyValuePair<UltraGridColumn, bool>> keys = new List<KeyValuePair<UltraGridColumn, bool>>();

        internal SortedColumnsCollection(UltraGridBand band)
        {
            this.band = band;
        }

        /// <summary>Forgets the sort columns. The rows keep their current order.</summary>
        public void Clear()
        {
            lock (sync)
                keys.Clear();
        }

        /// <summary>
        /// Adds a sort column (ascending unless descending) and sorts the rows, in the view and in
        /// Rows. Grouping is not supported; groupBy only sorts.
        /// </summary>
        public void Add(UltraGridColumn column, bool descending, bool groupBy)
        {
            if (column == null)
                throw new ArgumentNullException(nameof(column));
            if (column.Band != band || !band.Columns.Contains(column))
                throw new ArgumentException("The column is not in this band.", nameof(column));
            lock (sync)
            {
                keys.RemoveAll(k => k.Key == column);
                keys.Add(new KeyValuePair<UltraGridColumn, bool>(column, descending));
            }
            if (band.Grid != null)
                band.Grid.SortRows();
        }

        internal void Remove(ICollection<UltraGridColumn> columns)
        {
            lock (sync)
                keys.RemoveAll(k => columns.Contains(k.Key));
        }

        internal KeyValuePair<UltraGridColumn, bool>[] Snapshot()
        {
            lock (sync)
                return keys.ToArray();
        }
    }
}
