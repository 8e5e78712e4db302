// A small stand-in replacement for the Infragistics WinForms controls, written for this project,
// built on WinForms controls. UltraGrid is a Control holding a DataGridView in virtual mode; the
// rows, columns and values live in this library's own model objects, which the view only reads.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinDataSource;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>
    /// A grid showing one band of rows from a DataSet (its first table), a DataTable or an
    /// UltraDataSource, with unbound columns added in code. Check-box cells can be toggled by the
    /// user; other cells are read-only.
    /// </summary>
    public class UltraGrid : Control, ISupportInitialize
    {
        private readonly DataGridView view;
        private readonly RowsCollection rowsCollection;
        private volatile UltraGridRow[] rows = new UltraGridRow[0];
        private volatile UltraGridRow activeRow;
        private object dataSource;
        private int updatingView;
        private Font boldHeaderFont;
        private bool fittingLastColumn;

        public UltraGrid()
        {
            DisplayLayout = new UltraGridLayout(this);
            rowsCollection = new RowsCollection(this);

            view = new GridView(this);
            view.Dock = DockStyle.Fill;
            view.VirtualMode = true;
            // Every cell is read-only in this stub except check-box cells, which the click and
            // Space-key handlers toggle in code. The Infragistics grid lets the user edit cells by
            // default.
            view.ReadOnly = true;
            view.AutoGenerateColumns = false;
            view.AllowUserToAddRows = false;
            view.AllowUserToDeleteRows = false;
            view.AllowUserToResizeRows = false;
            view.AllowUserToOrderColumns = false;
            view.RowHeadersVisible = false;
            view.MultiSelect = false;
            view.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            view.BackgroundColor = SystemColors.Window;
            view.CellValueNeeded += View_CellValueNeeded;
            view.CellFormatting += View_CellFormatting;
            view.CurrentCellChanged += View_CurrentCellChanged;
            view.CellMouseClick += View_CellMouseClick;
            view.CellDoubleClick += View_CellDoubleClick;
            view.KeyDown += View_KeyDown;
            view.SizeChanged += (s, e) => FitLastColumn();
            view.ColumnWidthChanged += (s, e) => FitLastColumn();
            Controls.Add(view);
        }

        /// <summary>Raised when the user double-clicks a data cell (not a header).</summary>
        public event DoubleClickCellEventHandler DoubleClickCell;

        /// <summary>Raised when the user double-clicks a row (not a header).</summary>
        public event DoubleClickRowEventHandler DoubleClickRow;

        public UltraGridLayout DisplayLayout { get; private set; }

        /// <summary>The rows in display order.</summary>
        public RowsCollection Rows
        {
            get { return rowsCollection; }
        }

        internal UltraGridRow[] RowArray
        {
            get { return rows; }
        }

        internal UltraGridBand Band
        {
            get { return DisplayLayout.Bands[0]; }
        }

        /// <summary>
        /// A DataSet (its first table is shown), a DataTable, an UltraDataSource, or null.
        /// Setting it rebuilds the columns (bound columns keyed by column name; unbound columns and
        /// their values are dropped), the rows and the view. It may be set from a worker thread.
        /// </summary>
        public object DataSource
        {
            get { return dataSource; }
            set
            {
                UltraGridBand band = Band;
                var columns = new List<UltraGridColumn>();
                var newRows = new List<UltraGridRow>();

                DataTable table = value as DataTable;
                var dataSet = value as DataSet;
                // Only the DataSet's first table is shown, as a single band, and its relations
                // give no child bands. The Infragistics grid shows a DataSet's related tables as
                // child bands.
                if (dataSet != null && dataSet.Tables.Count > 0)
                    table = dataSet.Tables[0];
                var ultraSource = value as UltraDataSource;

                if (table != null)
                {
                    foreach (DataColumn dc in table.Columns)
                        columns.Add(new UltraGridColumn(band, dc.ColumnName, dc.ColumnName, dc.DataType, dc));
                    foreach (DataRow dr in table.Rows)
                    {
                        if (dr.RowState != DataRowState.Deleted && dr.RowState != DataRowState.Detached)
                            newRows.Add(new UltraGridRow(this, dr, newRows.Count));
                    }
                }
                else if (ultraSource != null)
                {
                    foreach (UltraDataColumn dc in ultraSource.Band.Columns.Snapshot())
                        columns.Add(new UltraGridColumn(band, dc.Key, dc.Key, dc.DataType, dc));
                    foreach (UltraDataRow dr in ultraSource.Rows.Snapshot())
                        newRows.Add(new UltraGridRow(this, dr, newRows.Count));
                }
                else if (value != null && dataSet == null)
                {
                    // Any value other than a DataSet, DataTable, UltraDataSource or null throws in
                    // this stub. The Infragistics grid also binds other list sources, such as
                    // IList, IBindingList and IListSource.
                    throw new NotSupportedException("UltraGrid.DataSource takes a DataSet, DataTable or UltraDataSource.");
                }

                RunOnUi(() =>
                {
                    dataSource = value;
                    band.SortedColumns.Clear();
                    band.Columns.Reset(columns);
                    activeRow = null;
                    rows = newRows.ToArray();
                    RebuildView();
                });
            }
        }

        /// <summary>The current row of the view: the row the user clicked or moved to, or one set in code.</summary>
        public UltraGridRow ActiveRow
        {
            get { return activeRow; }
            set
            {
                RunOnUi(() =>
                {
                    UltraGridRow[] current = rows;
                    if (value != null && (value.Index < 0 || value.Index >= current.Length || current[value.Index] != value))
                        throw new ArgumentException("The row is not in this grid.", nameof(value));
                    activeRow = value;
                    SyncCurrentCell();
                });
            }
        }

        /// <summary>
        /// Does nothing in this stub. The Infragistics grid uses the BeginInit and EndInit pair to
        /// hold back initialization work until EndInit.
        /// </summary>
        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        // ---- model changes -> view ---------------------------------------------------------

        private void RunOnUi(Action action)
        {
            if (IsHandleCreated && InvokeRequired)
                Invoke(action);
            else
                action();
        }

        private void RunOnUiLater(Action action)
        {
            if (IsHandleCreated && InvokeRequired)
                BeginInvoke(action);
            else
                action();
        }

        internal void OnColumnsChanged()
        {
            RunOnUi(SyncView);
        }

        internal void OnUnboundColumnsRemoved(ICollection<UltraGridColumn> removed)
        {
            foreach (UltraGridRow row in rows)
                row.RemoveUnboundValues(removed);
        }

        internal void InvalidateRow(UltraGridRow row)
        {
            RunOnUiLater(() =>
            {
                int i = row.Index;
                if (i >= 0 && i < view.RowCount && i < rows.Length && rows[i] == row)
                    view.InvalidateRow(i);
            });
        }

        /// <summary>Sorts the rows by the band's sort columns, keeping each row's Index equal to its position.</summary>
        internal void SortRows()
        {
            RunOnUi(() =>
            {
                KeyValuePair<UltraGridColumn, bool>[] keys = Band.SortedColumns.Snapshot();
                if (keys.Length == 0)
                    return;
                var list = new List<UltraGridRow>(rows);
                var original = new Dictionary<UltraGridRow, int>();
                for (int i = 0; i < list.Count; i++)
                    original[list[i]] = i;
                list.Sort((a, b) =>
                {
                    foreach (KeyValuePair<UltraGridColumn, bool> key in keys)
                    {
                        int c = CompareValues(a.GetValue(key.Key), b.GetValue(key.Key));
                        if (c != 0)
                            return key.Value ? -c : c;
                    }
                    return original[a].CompareTo(original[b]);
                });
                for (int i = 0; i < list.Count; i++)
                    list[i].SetIndex(i);
                rows = list.ToArray();
                updatingView++;
                try
                {
                    view.Invalidate();
                    SyncCurrentCell();
                }
                finally
                {
                    updatingView--;
                }
            });
        }

        private static int CompareValues(object a, object b)
        {
            bool aEmpty = a == null || a is DBNull;
            bool bEmpty = b == null || b is DBNull;
            if (aEmpty || bEmpty)
                return aEmpty == bEmpty ? 0 : (aEmpty ? -1 : 1);
            var sa = a as string;
            var sb = b as string;
            if (sa != null && sb != null)
                return string.Compare(sa, sb, StringComparison.CurrentCultureIgnoreCase);
            if (a.GetType() == b.GetType() && a is IComparable)
                return ((IComparable)a).CompareTo(b);
            return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase);
        }

        internal void AutoResizeColumn(UltraGridColumn column)
        {
            RunOnUi(() =>
            {
                SyncView();
                column.PendingAutoResize = true;
                RunPendingAutoResizes();
            });
        }

        private void RunPendingAutoResizes()
        {
            if (!view.IsHandleCreated)
                return;
            foreach (UltraGridColumn column in Band.Columns.Snapshot())
            {
                if (!column.PendingAutoResize || column.ViewColumn == null || column.ViewColumn.DataGridView != view)
                    continue;
                column.PendingAutoResize = false;
                try
                {
                    view.AutoResizeColumn(column.ViewColumn.Index, DataGridViewAutoSizeColumnMode.AllCells);
                }
                catch (InvalidOperationException)
                {
                    // A column the view cannot size keeps its width.
                }
            }
            FitLastColumn();
        }

        /// <summary>Rebuilds the view's rows after a new data source.</summary>
        private void RebuildView()
        {
            updatingView++;
            try
            {
                view.Rows.Clear();
                SyncView();
            }
            finally
            {
                updatingView--;
            }
        }

        /// <summary>Makes the view's columns and row count match the model.</summary>
        private void SyncView()
        {
            updatingView++;
            try
            {
                SyncColumns();
                int wanted = view.Columns.Count == 0 ? 0 : rows.Length;
                if (view.RowCount != wanted)
                {
                    if (wanted < view.RowCount)
                        view.Rows.Clear();
                    view.RowCount = wanted;
                }
                FitLastColumn();
                view.Invalidate();
                SyncCurrentCell();
            }
            finally
            {
                updatingView--;
            }
        }

        /// <summary>
        /// Makes the view's columns match the model. The view's columns are kept physically in
        /// display order (Mono's DataGridViewColumn.DisplayIndex setter does not reorder reliably),
        /// so a changed order or a changed cell kind (check box or text) rebuilds them.
        /// </summary>
        private void SyncColumns()
        {
            UltraGridColumn[] order = Band.Columns.DisplayOrderSnapshot();

            int matching = 0;
            while (matching < view.Columns.Count && matching < order.Length && Matches(view.Columns[matching], order[matching], matching))
                matching++;
            if (matching < view.Columns.Count)
            {
                // Something before the end differs: rebuild all, keeping the widths.
                var widths = new Dictionary<UltraGridColumn, int>();
                foreach (DataGridViewColumn old in view.Columns)
                {
                    var c = old.Tag as UltraGridColumn;
                    if (c != null)
                        widths[c] = old.Width;
                }
                view.Columns.Clear();
                foreach (UltraGridColumn c in order)
                {
                    int width;
                    view.Columns.Add(MakeViewColumn(c, widths.TryGetValue(c, out width) ? width : -1));
                }
            }
            else
            {
                for (int i = matching; i < order.Length; i++)
                    view.Columns.Add(MakeViewColumn(order[i], -1));
            }

            foreach (UltraGridColumn column in order)
            {
                DataGridViewColumn vc = column.ViewColumn;
                vc.HeaderText = column.Header.Caption ?? column.Key;
                vc.Visible = !column.Hidden;
                vc.Resizable = column.LockedWidth ? DataGridViewTriState.False : DataGridViewTriState.True;
                vc.HeaderCell.Style.Font = column.Header.Appearance.FontData.Bold == DefaultableBoolean.True
                    ? BoldHeaderFont()
                    : null;
            }
        }

        private static bool Matches(DataGridViewColumn vc, UltraGridColumn column, int position)
        {
            return vc.Tag == column
                && column.ViewColumn == vc
                && vc.DisplayIndex == position
                && (vc is DataGridViewCheckBoxColumn) == column.ShowsCheckBox;
        }

        private static DataGridViewColumn MakeViewColumn(UltraGridColumn column, int width)
        {
            DataGridViewColumn vc = column.ShowsCheckBox
                ? (DataGridViewColumn)new DataGridViewCheckBoxColumn()
                : new DataGridViewTextBoxColumn();
            vc.Name = column.Key;
            vc.Tag = column;
            vc.SortMode = DataGridViewColumnSortMode.NotSortable;
            if (width > 0)
                vc.Width = width;
            column.ViewColumn = vc;
            return vc;
        }

        /// <summary>With AutoFitStyle.ExtendLastColumn, widens the last visible column to the view's right edge.</summary>
        private void FitLastColumn()
        {
            if (fittingLastColumn || DisplayLayout.AutoFitStyle != AutoFitStyle.ExtendLastColumn)
                return;
            DataGridViewColumn last = null;
            int others = 0;
            foreach (DataGridViewColumn vc in view.Columns)
            {
                if (!vc.Visible)
                    continue;
                if (last != null)
                    others += last.Width;
                last = vc;
            }
            if (last == null)
                return;
            int available = view.ClientSize.Width - 2 - ((GridView)view).VerticalBarWidth;
            if (view.RowHeadersVisible)
                available -= view.RowHeadersWidth;
            int width = Math.Max(last.MinimumWidth, available - others);
            if (last.Width == width)
                return;
            fittingLastColumn = true;
            try
            {
                last.Width = width;
            }
            finally
            {
                fittingLastColumn = false;
            }
        }

        private Font BoldHeaderFont()
        {
            if (boldHeaderFont == null)
            {
                Font baseFont = view.ColumnHeadersDefaultCellStyle.Font ?? view.Font;
                boldHeaderFont = new Font(baseFont, FontStyle.Bold);
            }
            return boldHeaderFont;
        }

        /// <summary>Moves the view's current cell to the active row (or clears it).</summary>
        private void SyncCurrentCell()
        {
            updatingView++;
            try
            {
                UltraGridRow row = activeRow;
                int index = row == null ? -1 : row.Index;
                if (index < 0 || index >= view.RowCount)
                {
                    if (view.CurrentCell != null)
                        view.CurrentCell = null;
                    view.ClearSelection();
                    return;
                }
                DataGridViewColumn first = FirstVisibleViewColumn();
                if (first != null && (view.CurrentCell == null || view.CurrentCell.RowIndex != index))
                    view.CurrentCell = view.Rows[index].Cells[first.Index];
                view.ClearSelection();
                view.Rows[index].Selected = true;
            }
            finally
            {
                updatingView--;
            }
        }

        /// <summary>The leftmost visible column of the view (Mono's GetFirstColumn does not find it).</summary>
        private DataGridViewColumn FirstVisibleViewColumn()
        {
            DataGridViewColumn first = null;
            foreach (DataGridViewColumn vc in view.Columns)
            {
                if (vc.Visible && (first == null || vc.DisplayIndex < first.DisplayIndex))
                    first = vc;
            }
            return first;
        }

        // ---- view -> model -----------------------------------------------------------------

        private UltraGridRow RowAt(int rowIndex)
        {
            UltraGridRow[] current = rows;
            return rowIndex >= 0 && rowIndex < current.Length ? current[rowIndex] : null;
        }

        private UltraGridColumn ColumnAt(int columnIndex)
        {
            if (columnIndex < 0 || columnIndex >= view.Columns.Count)
                return null;
            return view.Columns[columnIndex].Tag as UltraGridColumn;
        }

        private void View_CellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            UltraGridRow row = RowAt(e.RowIndex);
            UltraGridColumn column = ColumnAt(e.ColumnIndex);
            if (row == null || column == null)
                return;
            object value;
            try
            {
                value = row.GetValue(column);
            }
            catch (Exception)
            {
                value = null;
            }
            if (column.ShowsCheckBox)
                e.Value = ToBool(value);
            else
                e.Value = value == null || value is DBNull ? string.Empty : value.ToString();
        }

        private void View_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            UltraGridRow row = RowAt(e.RowIndex);
            if (row != null && !row.Appearance.BackColor.IsEmpty)
                e.CellStyle.BackColor = row.Appearance.BackColor;
        }

        private void View_CurrentCellChanged(object sender, EventArgs e)
        {
            if (updatingView > 0)
                return;
            DataGridViewCell cell = view.CurrentCell;
            activeRow = cell == null ? null : RowAt(cell.RowIndex);
        }

        private void View_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            UltraGridRow row = RowAt(e.RowIndex);
            if (row == null)
                return;
            activeRow = row;
            UltraGridColumn column = ColumnAt(e.ColumnIndex);
            if (e.Button == MouseButtons.Left && column != null && column.ShowsCheckBox)
                ToggleCell(row, column);
        }

        private void View_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode != Keys.Space || view.CurrentCell == null)
                return;
            UltraGridRow row = RowAt(view.CurrentCell.RowIndex);
            UltraGridColumn column = ColumnAt(view.CurrentCell.ColumnIndex);
            if (row != null && column != null && column.ShowsCheckBox)
            {
                ToggleCell(row, column);
                e.Handled = true;
            }
        }

        private void View_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            UltraGridRow row = RowAt(e.RowIndex);
            if (row == null)
                return;
            activeRow = row;
            UltraGridColumn column = ColumnAt(e.ColumnIndex);
            if (column != null)
                DoubleClickCell?.Invoke(this, new DoubleClickCellEventArgs(new UltraGridCell(row, column)));
            DoubleClickRow?.Invoke(this, new DoubleClickRowEventArgs(row));
        }

        private static void ToggleCell(UltraGridRow row, UltraGridColumn column)
        {
            try
            {
                row.SetValue(column, !ToBool(row.GetValue(column)));
            }
            catch (Exception)
            {
                // A value the data source refuses (e.g. a read-only DataColumn) stays as it was.
            }
        }

        private static bool ToBool(object value)
        {
            if (value is bool)
                return (bool)value;
            if (value is CheckState)
                return (CheckState)value == CheckState.Checked;
            var s = value as string;
            if (s != null)
            {
                bool parsed;
                return bool.TryParse(s.Trim(), out parsed) && parsed;
            }
            if (value is IConvertible && !(value is DBNull))
            {
                try
                {
                    return Convert.ToDecimal(value) != 0;
                }
                catch (Exception)
                {
                    return false;
                }
            }
            return false;
        }

        /// <summary>
        /// The inner DataGridView. When its handle is made or its binding context changes it
        /// moves its current cell by itself; that is not the user's choice, so the grid's
        /// ActiveRow is kept and shown again afterwards.
        /// </summary>
        private sealed class GridView : DataGridView
        {
            private readonly UltraGrid owner;

            internal GridView(UltraGrid owner)
            {
                this.owner = owner;
                if (VerticalScrollBar != null)
                    VerticalScrollBar.VisibleChanged += (s, e) => owner.FitLastColumn();
            }

            internal int VerticalBarWidth
            {
                get { return VerticalScrollBar != null && VerticalScrollBar.Visible ? VerticalScrollBar.Width : 0; }
            }

            protected override void OnHandleCreated(EventArgs e)
            {
                owner.updatingView++;
                try
                {
                    base.OnHandleCreated(e);
                }
                finally
                {
                    owner.updatingView--;
                }
                owner.SyncCurrentCell();
                owner.RunPendingAutoResizes();
            }

            protected override void OnBindingContextChanged(EventArgs e)
            {
                owner.updatingView++;
                try
                {
                    base.OnBindingContextChanged(e);
                }
                finally
                {
                    owner.updatingView--;
                }
                owner.SyncCurrentCell();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && boldHeaderFont != null)
            {
                boldHeaderFont.Dispose();
                boldHeaderFont = null;
            }
            base.Dispose(disposing);
        }
    }
}
