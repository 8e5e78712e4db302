// A small stand-in replacement for the Infragistics WinForms controls, written for this project,
// built on WinForms controls. This file holds the grid's row model (rows, cells, the rows
// collection) and the double-click event types. The model is plain objects, readable from any thread.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using Infragistics.Win.UltraWinDataSource;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>A grid row: a DataRow or UltraDataRow of the data source, plus its unbound values.</summary>
    public class UltraGridRow
    {
        private readonly Dictionary<UltraGridColumn, object> unboundValues = new Dictionary<UltraGridColumn, object>();
        private volatile int index;

        internal UltraGridRow(UltraGrid grid, object source, int index)
        {
            Grid = grid;
            Source = source;
            this.index = index;
            Cells = new CellsCollection(this);
            Appearance = new Appearance();
            Appearance.Changed += (s, e) => Grid.InvalidateRow(this);
        }

        internal UltraGrid Grid { get; private set; }

        /// <summary>The DataRow or UltraDataRow this row shows.</summary>
        internal object Source { get; private set; }

        /// <summary>The row's position in the grid's Rows (and in the view).</summary>
        public int Index
        {
            get { return index; }
        }

        public CellsCollection Cells { get; private set; }

        /// <summary>The row's appearance; its BackColor colours the row in the view.</summary>
        public Appearance Appearance { get; private set; }

        internal void SetIndex(int value)
        {
            index = value;
        }

        internal object GetValue(UltraGridColumn column)
        {
            if (column.IsBound)
            {
                var dataRow = Source as DataRow;
                if (dataRow != null)
                {
                    if (dataRow.RowState == DataRowState.Deleted || dataRow.RowState == DataRowState.Detached)
                        return DBNull.Value;
                    return dataRow[(DataColumn)column.BoundSource] ?? DBNull.Value;
                }
                var ultraRow = Source as UltraDataRow;
                if (ultraRow != null)
                    return ultraRow.GetValue((UltraDataColumn)column.BoundSource);
                return DBNull.Value;
            }
            lock (unboundValues)
            {
                object value;
                if (unboundValues.TryGetValue(column, out value))
                    return value;
            }
            return column.DefaultUnboundValue;
        }

        internal void SetValue(UltraGridColumn column, object value)
        {
            if (value == null)
                value = DBNull.Value;
            if (column.IsBound)
            {
                var dataRow = Source as DataRow;
                if (dataRow != null)
                    dataRow[(DataColumn)column.BoundSource] = value;
                var ultraRow = Source as UltraDataRow;
                if (ultraRow != null)
                    ultraRow.SetValue((UltraDataColumn)column.BoundSource, value);
            }
            else
            {
                lock (unboundValues)
                    unboundValues[column] = value;
            }
            Grid.InvalidateRow(this);
        }

        internal void RemoveUnboundValues(ICollection<UltraGridColumn> columns)
        {
            lock (unboundValues)
            {
                foreach (UltraGridColumn c in columns)
                    unboundValues.Remove(c);
            }
        }
    }

    /// <summary>A row's cells, by column key (case is ignored). An unknown key throws.</summary>
    public class CellsCollection
    {
        private readonly UltraGridRow row;

        internal CellsCollection(UltraGridRow row)
        {
            this.row = row;
        }

        public UltraGridCell this[string key]
        {
            get { return new UltraGridCell(row, row.Grid.Band.Columns[key]); }
        }
    }

    /// <summary>One cell: a row and a column. Value reads and writes the row's data.</summary>
    public class UltraGridCell
    {
        internal UltraGridCell(UltraGridRow row, UltraGridColumn column)
        {
            Row = row;
            Column = column;
        }

        public UltraGridRow Row { get; private set; }

        public UltraGridColumn Column { get; private set; }

        /// <summary>The cell's value; never null (empty values are DBNull.Value, unset bool cells false).</summary>
        public object Value
        {
            get { return Row.GetValue(Column); }
            set { Row.SetValue(Column, value); }
        }
    }

    /// <summary>The grid's rows in display order. Safe to read and enumerate from any thread.</summary>
    public class RowsCollection : IEnumerable<UltraGridRow>
    {
        private readonly UltraGrid grid;

        internal RowsCollection(UltraGrid grid)
        {
            this.grid = grid;
        }

        public int Count
        {
            get { return grid.RowArray.Length; }
        }

        public UltraGridRow this[int index]
        {
            get { return grid.RowArray[index]; }
        }

        public RowEnumerator GetEnumerator()
        {
            return new RowEnumerator(grid.RowArray);
        }

        IEnumerator<UltraGridRow> IEnumerable<UltraGridRow>.GetEnumerator()
        {
            return GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    /// <summary>Walks the rows as they were when enumeration began.</summary>
    public class RowEnumerator : IEnumerator<UltraGridRow>
    {
        private readonly UltraGridRow[] rows;
        private int position = -1;

        internal RowEnumerator(UltraGridRow[] rows)
        {
            this.rows = rows;
        }

        public UltraGridRow Current
        {
            get
            {
                if (position < 0 || position >= rows.Length)
                    throw new InvalidOperationException("The enumerator is not on a row.");
                return rows[position];
            }
        }

        object IEnumerator.Current
        {
            get { return Current; }
        }

        public bool MoveNext()
        {
            if (position < rows.Length)
                position++;
            return position < rows.Length;
        }

        public void Reset()
        {
            position = -1;
        }

        public void Dispose()
        {
        }
    }

    public delegate void DoubleClickCellEventHandler(object sender, DoubleClickCellEventArgs e);

    public class DoubleClickCellEventArgs : EventArgs
    {
        public DoubleClickCellEventArgs(UltraGridCell cell)
        {
            Cell = cell;
        }

        public UltraGridCell Cell { get; private set; }
    }

    public delegate void DoubleClickRowEventHandler(object sender, DoubleClickRowEventArgs e);

    public class DoubleClickRowEventArgs : EventArgs
    {
        public DoubleClickRowEventArgs(UltraGridRow row)
        {
            Row = row;
        }

        public UltraGridRow Row { get; private set; }
    }
}
