// Stand-in for Infragistics.Win.UltraWinGrid.UltraGrid: binds a DataTable, a DataSet or a list of
// objects (with child lists as child bands) and shows it through a WinForms DataGridView, one
// display row per shown grid row (child rows indented under their parent, group-by rows, the
// filter row, the add row and the summary footer). The row, cell, band and column objects
// (GridRows.cs, GridLayout.cs) are the model; the DataGridView only draws them and takes input.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid;

public class RowScrollRegion
{
    private readonly UltraGrid grid;
    internal RowScrollRegion(UltraGrid grid) { this.grid = grid; }
    public void Scroll(RowScrollAction action) { grid.ScrollBy(action == RowScrollAction.LineUp ? -1 : 1); }
}

public class UltraGrid : UserControl, ISupportInitialize
{
    private enum Kind { Data, Group, BandHeader, Filter, Add, Summary }

    private sealed class Item
    {
        public Kind Kind;
        public UltraGridRow Row;
        public UltraGridBand Band;
        public int Depth;
        public List<UltraGridColumn> Cols;
    }

    private const string GroupFormat = "Infragistics.GroupByColumn";
    private readonly GridView view;
    private readonly FlowLayoutPanel groupBox;
    private object dataSource;
    private IList rootList;
    private RowsCollection dataRows, groupRows;
    private UltraGridRow activeRow, addRow;
    private UltraGridColumn activeColumn;
    private UltraGridFilterRow filterRow;
    private List<Item> items = new List<Item>();
    private Dictionary<UltraGridRow, int> itemIndex = new Dictionary<UltraGridRow, int>();
    private readonly Dictionary<string, Font> fonts = new Dictionary<string, Font>();
    private bool syncPending, syncing, skipPush, dragRaised;
    private Point mouseDownAt;
    private UltraGridColumn headerDragColumn;
    private static readonly ConditionalWeakTable<byte[], Image> images = new ConditionalWeakTable<byte[], Image>();

    public UltraGrid()
    {
        DisplayLayout = new UltraGridLayout(this);
        dataRows = new RowsCollection(this, null);
        view = new GridView(this)
        {
            Dock = DockStyle.Fill, VirtualMode = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
            AllowUserToResizeRows = false, AllowUserToOrderColumns = false, SelectionMode = DataGridViewSelectionMode.FullRowSelect,
            EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2, BackgroundColor = SystemColors.Window, BorderStyle = BorderStyle.None,
            RowHeadersWidth = 22, EnableHeadersVisualStyles = false, TabIndex = 0
        };
        groupBox = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 30, Visible = false, AllowDrop = true, TabStop = false, Padding = new Padding(4) };
        Controls.Add(view);
        Controls.Add(groupBox);
        WireView();
    }

    public UltraGridLayout DisplayLayout { get; }
    public Selected Selected { get; } = new Selected();
    /// <summary>
    /// UpdateMode is stored but never read: every cell edit is written to the bound item when the
    /// cell is left, while the library commits by this mode, by default when the row is left.
    /// </summary>
    public UpdateMode UpdateMode { get; set; }
    public AlphaBlendMode AlphaBlendMode { get; set; }
    public RowScrollRegion ActiveRowScrollRegion => new RowScrollRegion(this);

    public event EventHandler<RowEventArgs> AfterRowInsert;
    public event EventHandler AfterRowsDeleted;
    public event EventHandler<CellEventArgs> CellChange;
    public event EventHandler<CellEventArgs> AfterCellUpdate;
    public event EventHandler<CellEventArgs> ClickCellButton;
    public event EventHandler<CancelableRowEventArgs> BeforeRowUpdate;
    public event EventHandler<RowEventArgs> AfterRowUpdate;
    public event EventHandler<AfterSelectChangeEventArgs> AfterSelectChange;
    public event CancelEventHandler BeforeRowDeactivate;
    public event EventHandler AfterRowActivate;
    public event EventHandler AfterCellActivate;
    public event EventHandler<InitializeLayoutEventArgs> InitializeLayout;
    public event EventHandler<InitializeRowEventArgs> InitializeRow;
    public event EventHandler<BeforeRowsDeletedEventArgs> BeforeRowsDeleted;
    public event EventHandler<CancelablePrintPreviewEventArgs> InitializePrintPreview;
    public event EventHandler<BeforeRowFilterChangedEventArgs> BeforeRowFilterChanged;
    public event CancelEventHandler SelectionDrag;
    public event EventHandler<PropertyChangedEventArgs> PropertyChanged;
    public event EventHandler<CellDataErrorEventArgs> CellDataError;

    public void BeginInit() { }
    public void EndInit() { }

    public override bool AllowDrop
    {
        get => base.AllowDrop;
        set { base.AllowDrop = value; view.AllowDrop = value; }
    }


    // A DataTable, DataSet, DataView or list of objects; setting it builds the bands and rows anew.
    public object DataSource
    {
        get => dataSource;
        set
        {
            if (view.IsCurrentCellInEditMode) view.EndEdit();
            if (rootList is IBindingList old) old.ListChanged -= OnListChanged;
            dataSource = value;
            rootList = GridData.ToList(value);
            if (rootList is IBindingList bl) bl.ListChanged += OnListChanged;
            activeRow = addRow = filterRow = null;
            activeColumn = null;
            Selected.Rows.List.Clear();
            DisplayLayout.BuildBands(rootList);
            dataRows = new RowsCollection(this, Band0);
            groupRows = null;
            if (Band0 != null) InitializeLayout?.Invoke(this, new InitializeLayoutEventArgs(DisplayLayout));
            ReloadRows();
            var first = Rows.List.FirstOrDefault(r => !r.Hidden);
            if (first != null) ActivateRow(first, null, false);
        }
    }

    private UltraGridBand Band0 => DisplayLayout.Bands.Count > 0 ? DisplayLayout.Bands[0] : null;

    // The top rows: the data rows of band 0, or the group-by rows while grouped.
    public RowsCollection Rows => groupRows ?? dataRows;

    public UltraGridRow ActiveRow
    {
        get => activeRow;
        set => ActivateRow(value, null, false);
    }

    public UltraGridCell ActiveCell =>
        activeRow != null && activeColumn != null && !(activeRow is UltraGridGroupByRow) && activeColumn.Band == activeRow.Band
            ? activeRow.Cells[activeColumn] : null;

    internal UltraGridRow TemplateAddRow =>
        Band0 == null ? null : addRow ?? (addRow = new UltraGridRow(this, Band0, null, null) { IsAddRow = true });

    // Every data row of every band, hidden ones included.
    internal IEnumerable<UltraGridRow> AllDataRows()
    {
        var stack = new Stack<UltraGridRow>(dataRows.List.AsEnumerable().Reverse());
        while (stack.Count > 0)
        {
            var r = stack.Pop();
            yield return r;
            foreach (var c in r.ChildRows().Reverse()) stack.Push(c);
        }
    }

    private void OnListChanged(object sender, ListChangedEventArgs e)
    {
        if (e.ListChangedType == ListChangedType.ItemChanged) view.Invalidate();
        else if (e.ListChangedType == ListChangedType.PropertyDescriptorAdded || e.ListChangedType == ListChangedType.PropertyDescriptorDeleted)
            DataSource = dataSource;
        else ReloadRows();
    }

    private static object KeyOf(object item) => item is DataRowView drv ? drv.Row : item;

    // Builds the rows from the bound list again, keeping the row objects of items still there.
    internal void ReloadRows()
    {
        var band0 = Band0;
        var old = new Dictionary<object, UltraGridRow>();
        foreach (var r in AllDataRows())
            if (r.ListObject != null && !old.ContainsKey(KeyOf(r.ListObject))) old[KeyOf(r.ListObject)] = r;
        var created = new List<UltraGridRow>();
        dataRows = band0 == null ? new RowsCollection(this, null) : Build(band0, rootList, null, old, created);
        var live = new HashSet<UltraGridRow>(AllDataRows());
        Selected.Rows.List.RemoveAll(r => !live.Contains(r));
        if (activeRow != null && !activeRow.IsAddRow && !live.Contains(activeRow)) { activeRow = null; activeColumn = null; }
        Refilter();
        Regroup();
        // InitializeRow is raised only for row objects made by this reload; rows kept from before,
        // or whose values change, don't get it again, whereas the library raises it again as a
        // reinitialize when a row's data changes.
        foreach (var r in created) InitializeRow?.Invoke(this, new InitializeRowEventArgs(r));
        RequestSync();
    }

    private RowsCollection Build(UltraGridBand band, IList list, UltraGridRow parent, Dictionary<object, UltraGridRow> old, List<UltraGridRow> created)
    {
        var rows = new RowsCollection(this, band);
        if (list == null) return rows;
        foreach (var item in list.Cast<object>().ToArray())
        {
            var key = KeyOf(item);
            if (old.TryGetValue(key, out var row) && row.Band == band && row.ParentRow == parent)
            {
                old.Remove(key);
                row.ListObject = item;
            }
            else
            {
                row = new UltraGridRow(this, band, item, parent);
                created.Add(row);
            }
            rows.Add(row);
            row.Source = list;
            if (band.ChildBandList.Count == 0) { row.ChildBands = null; continue; }
            var children = new ChildBandsCollection();
            for (int i = 0; i < band.ChildBandList.Count; i++)
            {
                IList childList = null;
                try { childList = GridData.ChildList(band.ChildProps[i].GetValue(item)); } catch (Exception) { }
                children.List.Add(new UltraGridChildBand(band.ChildBandList[i], Build(band.ChildBandList[i], childList, row, old, created)));
            }
            row.ChildBands = children;
        }
        Sort(rows);
        return rows;
    }

    private static void Sort(RowsCollection rows)
    {
        var col = rows.Band?.SortColumn;
        if (col == null) return;
        var cmp = Comparer<object>.Create((a, b) => GridData.Compare(a, b) ?? 0);
        var sorted = rows.Band.SortDescending
            ? rows.List.OrderByDescending(r => r.Cells[col].Value, cmp).ToList()
            : rows.List.OrderBy(r => r.Cells[col].Value, cmp).ToList();
        rows.List.Clear();
        rows.List.AddRange(sorted);
    }

    private void SortBy(UltraGridColumn col)
    {
        var band = col.Band;
        band.SortDescending = band.SortColumn == col && !band.SortDescending;
        band.SortColumn = col;
        Sort(dataRows);
        foreach (var r in AllDataRows())
            if (r.ChildBands != null)
                foreach (var cb in r.ChildBands.List) Sort(cb.Rows);
        Regroup();
        RequestSync();
    }

    internal void Refilter()
    {
        foreach (var r in AllDataRows())
        {
            var active = r.Band.ColumnFilters.Active.ToList();
            r.FilteredOut = active.Count > 0 && active.Any(f => !f.Passes(r));
        }
        RequestSync();
    }

    // Sets a column's filter from the text typed in the filter row: an optional operator, then a value.
    internal void ApplyFilterText(UltraGridColumn column, string text)
    {
        var filter = new ColumnFilter(column) { FilterText = text ?? "" };
        string t = filter.FilterText.Trim();
        if (t.Length > 0)
        {
            var op = FilterComparisionOperator.Equals;
            bool typed = false;
            foreach (var (token, o) in new[] { (">=", FilterComparisionOperator.GreaterThanOrEqualTo), ("<=", FilterComparisionOperator.LessThanOrEqualTo),
                ("<>", FilterComparisionOperator.NotEquals), ("!=", FilterComparisionOperator.NotEquals), (">", FilterComparisionOperator.GreaterThan),
                ("<", FilterComparisionOperator.LessThan), ("=", FilterComparisionOperator.Equals) })
                if (t.StartsWith(token)) { op = o; t = t.Substring(token.Length).Trim(); typed = true; break; }
            object value = t;
            if (column.DataType != typeof(string) && column.DataType != typeof(object))
            {
                try { value = GridData.ToType(t, column.DataType, false); }
                catch (Exception) { value = t; if (!typed) op = FilterComparisionOperator.Contains; }
            }
            else if (!typed) op = FilterComparisionOperator.Contains;
            filter.FilterConditions.Add(new FilterCondition(column, op, value));
        }
        var e = new BeforeRowFilterChangedEventArgs(filter);
        BeforeRowFilterChanged?.Invoke(this, e);
        if (e.Cancel) return;
        var current = column.Band.ColumnFilters[column];
        current.FilterText = filter.FilterText;
        current.FilterConditions.List.Clear();
        current.FilterConditions.List.AddRange(filter.FilterConditions.List);
        Refilter();
    }

    // Builds the group-by rows of band 0 while the layout is in group-by style and a column is grouped.
    internal void Regroup()
    {
        var band0 = Band0;
        // Only band 0 is ever grouped, so GroupByColumns of child bands have no effect here, while
        // the library groups the rows of any band.
        if (band0 == null || DisplayLayout.ViewStyleBand != ViewStyleBand.OutlookGroupBy || band0.GroupByColumns.Count == 0)
        {
            groupRows = null;
            foreach (var r in dataRows.List) r.ParentCollection = dataRows;
        }
        else
        {
            var created = new List<UltraGridRow>();
            groupRows = Group(band0, dataRows.List, 0, null, created);
            // Group-by rows are passed to InitializeRow here; the library raises
            // InitializeGroupByRow for them instead.
            foreach (var r in created) InitializeRow?.Invoke(this, new InitializeRowEventArgs(r));
        }
        if (activeRow is UltraGridGroupByRow) { activeRow = null; activeColumn = null; }
        Selected.Rows.List.RemoveAll(r => r is UltraGridGroupByRow);
        RequestSync();
    }

    private RowsCollection Group(UltraGridBand band, List<UltraGridRow> rows, int level, UltraGridRow parent, List<UltraGridRow> created)
    {
        var col = band.GroupByColumns[level];
        var result = new RowsCollection(this, band);
        var cmp = Comparer<object>.Create((a, b) => GridData.Compare(a, b) ?? 0);
        // Groups always come in ascending order of their first row's value; the library orders
        // group-by rows by the column's sort direction and lets a header click reverse it.
        foreach (var g in rows.GroupBy(r => GridData.Format(r.Cells[col].Value, null)).OrderBy(g => g.First().Cells[col].Value, cmp))
        {
            var gr = new UltraGridGroupByRow(this, col, g.First().Cells[col].Value, parent);
            if (level + 1 < band.GroupByColumns.Count)
                foreach (var sub in Group(band, g.ToList(), level + 1, gr, created).List) gr.Rows.Add(sub);
            else
                foreach (var r in g) gr.Rows.Add(r);
            result.Add(gr);
            created.Add(gr);
        }
        return result;
    }

    internal object ReadValue(UltraGridCell cell)
    {
        if (cell.Row.ListObject == null) return null;
        try { return cell.Column.Property.GetValue(cell.Row.ListObject); }
        catch (Exception) { return null; }
    }

    // Writes a value to the bound item and commits it; a value for the add row adds a new item.
    internal void WriteValue(UltraGridCell cell, object value)
    {
        if (cell.Row.IsAddRow) { AddItem(cell.Column, value); return; }
        var obj = cell.Row.ListObject;
        if (obj == null) return;
        var pd = cell.Column.Property;
        pd.SetValue(obj, GridData.ToType(value, pd.PropertyType, obj is DataRowView));
        if (obj is DataRowView drv && drv.IsEdit) drv.EndEdit();
        AfterCellUpdate?.Invoke(this, new CellEventArgs(cell));
        view.Invalidate();
    }

    // A change the user made: CellChange, BeforeRowUpdate (which may cancel it), the write, AfterRowUpdate.
    private void UserWrite(UltraGridCell cell, object value)
    {
        // A failed write is shown in a message box; the library raises its Error event for it,
        // where a handler can stop the message.
        try { TryUserWrite(cell, value); }
        catch (Exception ex) { MessageBox.Show(ex.Message, "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error); }
    }

    private void TryUserWrite(UltraGridCell cell, object value)
    {
        if (cell is UltraGridFilterCell) { cell.Value = value; return; }
        if (!cell.Row.IsAddRow && Equals(cell.Value, GridData.ToType(value, cell.Column.Property.PropertyType, cell.Row.ListObject is DataRowView))) return;
        // CellChange fires only once here, just before the value is written; the library raises it
        // as the user types, on each change to the cell's text while editing.
        CellChange?.Invoke(this, new CellEventArgs(cell));
        if (cell.Row.IsAddRow) { WriteValue(cell, value); return; }
        // BeforeRowUpdate and AfterRowUpdate come with every single cell write, not once when the
        // row is left as in the library.
        var before = new CancelableRowEventArgs(cell.Row);
        BeforeRowUpdate?.Invoke(this, before);
        if (before.Cancel) { view.Invalidate(); return; }
        WriteValue(cell, value);
        AfterRowUpdate?.Invoke(this, new RowEventArgs(cell.Row));
    }

    private void AddItem(UltraGridColumn column, object value)
    {
        var list = rootList;
        if (list == null || list.IsReadOnly) return;
        object item = null;
        try
        {
            if (list is IBindingList bl) { if (!bl.AllowNew) return; item = bl.AddNew(); }
            else item = Activator.CreateInstance(GridData.ElementType(list.GetType()));
            column.Property.SetValue(item, GridData.ToType(value, column.Property.PropertyType, item is DataRowView));
            (item as IEditableObject)?.EndEdit();
            if (!(list is IBindingList)) list.Add(item);
        }
        catch (Exception ex)
        {
            (item as IEditableObject)?.CancelEdit();
            ReloadRows();
            MessageBox.Show(ex.Message, "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            return;
        }
        ReloadRows();
        var key = KeyOf(item);
        var row = AllDataRows().FirstOrDefault(r => r.ListObject != null && Equals(KeyOf(r.ListObject), key));
        if (row == null) return;
        AfterRowInsert?.Invoke(this, new RowEventArgs(row));
        ActivateRow(row, column, false);
    }

    // Deletes rows from the bound lists after BeforeRowsDeleted and, unless turned off, the user's yes.
    private void DeleteRows(UltraGridRow[] rows)
    {
        if (rows.Length == 0) return;
        var e = new BeforeRowsDeletedEventArgs(rows);
        BeforeRowsDeleted?.Invoke(this, e);
        if (e.Cancel) return;
        if (e.DisplayPromptMsg && MessageBox.Show("You have selected " + rows.Length + " row(s) for deletion.\nChoose Yes to delete the row(s) or No to exit.",
                "Delete Rows", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return;
        foreach (var r in rows)
        {
            if (r.ListObject is DataRowView drv) drv.Delete();
            else if (r.Source != null && !r.Source.IsFixedSize) r.Source.Remove(r.ListObject);
        }
        ReloadRows();
        AfterRowsDeleted?.Invoke(this, EventArgs.Empty);
    }

    // True when the user may change the cell: updates allowed, cell and column active, field writable.
    internal bool CanEdit(UltraGridCell cell)
    {
        if (cell is UltraGridFilterCell) return true;
        var col = cell.Column;
        if (col.Property.IsReadOnly) return false;
        if (cell.Row.IsAddRow) return col.Band.AllowAddNew != AllowAddNew.No;
        return col.Band.AllowUpdate && col.CellActivation == Activation.AllowEdit && cell.Activation == Activation.AllowEdit
            && cell.ShownStyle != ColumnStyle.Image;
    }

    private bool TextEditable(UltraGridCell cell) =>
        CanEdit(cell) && cell.Column.DataType != typeof(bool) && cell.Column.DataType != typeof(byte[])
        && (cell is UltraGridFilterCell || (cell.ShownValueList == null && !(cell.ShownEditor is UltraCombo)));

    private CellClickAction ClickActionOf(UltraGridColumn col) =>
        col.CellClickAction != CellClickAction.Default ? col.CellClickAction : col.Band.Resolve(o => o.CellClickAction, CellClickAction.Edit);

    public void UpdateData()
    {
        // This only ends the cell edit in progress, whose value then goes through the cell push
        // path. Each cell write is committed at once, so there is never a pending row to commit,
        // as there is for the library's UpdateData.
        if (view.IsCurrentCellInEditMode) view.EndEdit();
    }



    internal void ActivateRow(UltraGridRow row, UltraGridColumn column, bool byUser)
    {
        if (row != activeRow)
        {
            if (activeRow != null)
            {
                var e = new CancelEventArgs();
                BeforeRowDeactivate?.Invoke(this, e);
                if (e.Cancel) { RequestSync(); return; }
            }
            activeRow = row;
            activeColumn = column;
            AfterRowActivate?.Invoke(this, EventArgs.Empty);
            if (column != null) AfterCellActivate?.Invoke(this, EventArgs.Empty);
        }
        else if (column != activeColumn)
        {
            activeColumn = column;
            if (column != null) AfterCellActivate?.Invoke(this, EventArgs.Empty);
        }
        if (!byUser) RequestSync();
    }

    internal void SelectRow(UltraGridRow row, bool value)
    {
        var list = Selected.Rows.List;
        if (value && !list.Contains(row)) list.Add(row);
        if (!value) list.Remove(row);
        RequestSync();
    }

    // Moves to the cell below or above, starts editing it, or does nothing when there is none.
    public void PerformAction(UltraGridAction action)
    {
        // This returns nothing, while the library's PerformAction reports through a bool whether
        // the action could be done.
        SyncIfPending();
        var p = view.CurrentCellAddress;
        if (p.Y < 0 || p.X < 0) return;
        if (action == UltraGridAction.EnterEditMode) { view.BeginEdit(true); return; }
        if (view.IsCurrentCellInEditMode) view.EndEdit();
        int step = action == UltraGridAction.BelowCell ? 1 : -1;
        for (int i = p.Y + step; i >= 0 && i < items.Count; i += step)
            if (items[i].Kind == Kind.Data || items[i].Kind == Kind.Add) { view.CurrentCell = view[p.X, i]; return; }
    }

    internal void ScrollBy(int lines)
    {
        SyncIfPending();
        if (view.RowCount == 0) return;
        int first = Math.Max(0, view.FirstDisplayedScrollingRowIndex);
        view.FirstDisplayedScrollingRowIndex = Math.Max(0, Math.Min(view.RowCount - 1, first + lines));
    }

    internal UIElement ElementAt(Point p)
    {
        SyncIfPending();
        var ht = view.HitTest(p.X - view.Left, p.Y - view.Top);
        if (ht.RowIndex < 0 || ht.RowIndex >= items.Count) return new UIElement(null);
        var item = items[ht.RowIndex];
        if (item.Kind == Kind.Group) return new UIElement(item.Row, item.Row);
        if (item.Kind != Kind.Data && item.Kind != Kind.Add && item.Kind != Kind.Filter) return new UIElement(null);
        var row = item.Kind == Kind.Filter ? FilterRowOf(item.Band) : item.Row;
        var col = ColAt(item, ht.ColumnIndex);
        var cell = col == null ? null : row.Cells[col];
        return new UIElement((object)cell ?? row, row, cell);
    }

    internal int ShownWidth(UltraGridColumn col)
    {
        if (col.Band == Band0)
            foreach (DataGridViewColumn c in view.Columns)
                if (c.Tag == col) return c.Width;
        return col.Width;
    }

    internal int RowHeight => view.RowTemplate.Height;

    internal void RaisePrintPreview(CancelablePrintPreviewEventArgs e) { InitializePrintPreview?.Invoke(this, e); }



    internal Appearance WireRepaint(Appearance a) { if (a != null) a.Changed = () => view.Invalidate(); return a; }

    // Asks for the display to be rebuilt from the model once the current message is done.
    internal void RequestSync()
    {
        if (syncPending || IsDisposed) return;
        syncPending = true;
        if (IsHandleCreated) BeginInvoke((MethodInvoker)SyncNow);
    }

    private void SyncIfPending() { if (syncPending) SyncNow(); }

    protected override void OnHandleCreated(EventArgs e)
    {
        base.OnHandleCreated(e);
        if (syncPending) BeginInvoke((MethodInvoker)SyncNow);
    }

    protected override void OnGotFocus(EventArgs e)
    {
        base.OnGotFocus(e);
        view.Focus();
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing && rootList is IBindingList bl) bl.ListChanged -= OnListChanged;
        base.Dispose(disposing);
    }

    public override void Refresh()
    {
        SyncNow();
        base.Refresh();
    }

    private UltraGridFilterRow FilterRowOf(UltraGridBand band) =>
        filterRow != null && filterRow.Band == band ? filterRow : (filterRow = new UltraGridFilterRow(this, band));

    private void SyncNow()
    {
        syncPending = false;
        if (IsDisposed || syncing) return;
        if (view.IsCurrentCellInEditMode) view.EndEdit();
        syncing = true;
        try
        {
            BuildItems();
            var band0 = Band0;
            var cols0 = band0?.VisibleColumns() ?? new List<UltraGridColumn>();
            int count = Math.Max(cols0.Count, items.Count == 0 ? 0 : items.Max(i => i.Cols?.Count ?? 0));
            if (items.Count > 0) count = Math.Max(count, 1);
            view.RowCount = 0;
            ApplyLayout(band0, cols0, count);
            view.RowCount = items.Count;
            if (activeRow != null && itemIndex.TryGetValue(activeRow, out int ai) && view.ColumnCount > 0)
            {
                var cols = items[ai].Cols;
                int ci = activeColumn != null && cols != null ? Math.Max(0, cols.IndexOf(activeColumn)) : 0;
                view.CurrentCell = view[Math.Min(ci, view.ColumnCount - 1), ai];
            }
            else if (view.ColumnCount > 0) view.CurrentCell = null;
            view.ClearSelection();
            foreach (var r in Selected.Rows.List)
                if (itemIndex.TryGetValue(r, out int si)) view.Rows[si].Selected = true;
            UpdateGroupBox(band0);
            view.Invalidate();
        }
        finally { syncing = false; }
    }

    private void BuildItems()
    {
        items = new List<Item>();
        itemIndex = new Dictionary<UltraGridRow, int>();
        var band0 = Band0;
        if (band0 == null) return;
        var colCache = new Dictionary<UltraGridBand, List<UltraGridColumn>>();
        List<UltraGridColumn> Cols(UltraGridBand b) => colCache.TryGetValue(b, out var c) ? c : colCache[b] = b.VisibleColumns();
        void Add(Kind kind, UltraGridRow row, UltraGridBand band, int depth)
        {
            if (row != null) itemIndex[row] = items.Count;
            items.Add(new Item { Kind = kind, Row = row, Band = band, Depth = depth, Cols = Cols(band) });
        }
        void AddRows(RowsCollection rows, int depth)
        {
            foreach (var r in rows.List)
            {
                if (r.Hidden) continue;
                if (r is UltraGridGroupByRow g)
                {
                    if (g.Rows.List.All(x => x.Hidden)) continue;
                    Add(Kind.Group, g, g.Band, depth);
                    if (g.Expanded) AddRows(g.Rows, depth + 1);
                    continue;
                }
                Add(Kind.Data, r, r.Band, depth);
                if (!r.Expanded || r.ChildBands == null) continue;
                foreach (var cb in r.ChildBands.List)
                {
                    if (cb.Band.Hidden || cb.Rows.List.All(x => x.Hidden)) continue;
                    Add(Kind.BandHeader, null, cb.Band, depth + 1);
                    AddRows(cb.Rows, depth + 1);
                }
            }
        }
        if (band0.FilterRowShown) Add(Kind.Filter, null, band0, 0);
        var addNew = band0.AllowAddNew;
        // Only band 0 gets an add row and a filter row, and both scroll with the rows; in the
        // library every band can have them, and FixedAddRowOnTop stays in place while the rows
        // scroll.
        if (addNew == AllowAddNew.TemplateOnTop || addNew == AllowAddNew.FixedAddRowOnTop) Add(Kind.Add, TemplateAddRow, band0, 0);
        AddRows(Rows, 0);
        if (addNew == AllowAddNew.TemplateOnBottom) Add(Kind.Add, TemplateAddRow, band0, 0);
        // The summary footer is a single scrolling last line for band 0, so a BottomFixed summary
        // scrolls away with the rows, unlike the library's fixed footer.
        if (band0.Summaries.List.Any(s => s.SummaryDisplayArea != SummaryDisplayAreas.None)
            && (DisplayLayout.Override.SummaryDisplayArea == 0 || DisplayLayout.Override.SummaryDisplayArea != SummaryDisplayAreas.None))
            Add(Kind.Summary, null, band0, 0);
    }

    private void ApplyLayout(UltraGridBand band0, List<UltraGridColumn> cols0, int count)
    {
        var layout = DisplayLayout;
        view.ScrollBars = layout.Scrollbars == Scrollbars.Vertical ? ScrollBars.Vertical : ScrollBars.Both;
        view.AutoSizeColumnsMode = layout.AutoFitStyle == AutoFitStyle.ResizeAllColumns
            ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
        if (!layout.Appearance.BackColor.IsEmpty) view.BackgroundColor = layout.Appearance.BackColor;
        view.DefaultCellStyle.Font = FontOf(layout.Appearance.FontData, Font);
        view.RowHeadersWidth = Math.Max(22, layout.Override.RowSelectorWidth);
        if (band0 != null)
        {
            var select = band0.Resolve(o => o.SelectTypeRow, SelectType.Default);
            view.MultiSelect = select != SelectType.Single && select != SelectType.None;
            var hs = view.ColumnHeadersDefaultCellStyle;
            var back = band0.ResolveColor(o => o.HeaderAppearance, a => a.BackColor);
            var fore = band0.ResolveColor(o => o.HeaderAppearance, a => a.ForeColor);
            hs.BackColor = back.IsEmpty ? SystemColors.Control : back;
            hs.ForeColor = fore.IsEmpty ? SystemColors.ControlText : fore;
            hs.Font = FontOf(band0.Layout.Override.HeaderAppearance.FontData, view.DefaultCellStyle.Font);
            var sel = band0.ResolveColor(o => o.SelectedRowAppearance, a => a.BackColor);
            var selFore = band0.ResolveColor(o => o.SelectedRowAppearance, a => a.ForeColor);
            view.DefaultCellStyle.SelectionBackColor = sel.IsEmpty ? SystemColors.Highlight : sel;
            view.DefaultCellStyle.SelectionForeColor = selFore.IsEmpty ? SystemColors.HighlightText : selFore;
        }
        while (view.ColumnCount > count) view.Columns.RemoveAt(view.ColumnCount - 1);
        while (view.ColumnCount < count) view.Columns.Add(new DataGridViewTextBoxColumn { SortMode = DataGridViewColumnSortMode.Programmatic });
        bool fill = view.AutoSizeColumnsMode == DataGridViewAutoSizeColumnsMode.Fill;
        for (int i = 0; i < count; i++)
        {
            var c = view.Columns[i];
            // Display columns take band 0's captions and widths. A child band's cells sit in the
            // same columns by position, under their band's caption line, so they share band 0's
            // widths; in the library each band has its own column headers and widths.
            var col = i < cols0.Count ? cols0[i] : null;
            c.Tag = col;
            c.HeaderText = col?.Header.Caption ?? "";
            c.MinimumWidth = Math.Max(2, col?.MinWidth ?? 0);
            int w = col != null && col.Width > 0 ? col.ClampedWidth(col.Width) : 100;
            if (fill) c.FillWeight = Math.Max(1, Math.Min(w, 1000)); else c.Width = w;
            c.HeaderCell.SortGlyphDirection = col != null && band0.SortColumn == col
                ? (band0.SortDescending ? SortOrder.Descending : SortOrder.Ascending) : SortOrder.None;
            var ha = col?.Header.AppearanceIfSet;
            c.HeaderCell.Style.Alignment = ha == null ? DataGridViewContentAlignment.NotSet : ha.Alignment(DataGridViewContentAlignment.NotSet);
        }
    }

    private Font FontOf(FontData fd, Font baseFont)
    {
        var f = fd.Apply(baseFont);
        if (f == baseFont) return baseFont;
        string key = f.Name + "|" + f.SizeInPoints + "|" + f.Style;
        if (fonts.TryGetValue(key, out var cached)) { f.Dispose(); return cached; }
        return fonts[key] = f;
    }

    private static UltraGridColumn ColAt(Item item, int index) =>
        item.Cols != null && index >= 0 && index < item.Cols.Count ? item.Cols[index] : null;

    private void UpdateGroupBox(UltraGridBand band0)
    {
        bool show = band0 != null && DisplayLayout.ViewStyleBand == ViewStyleBand.OutlookGroupBy && !DisplayLayout.GroupByBox.Hidden;
        groupBox.Visible = show;
        foreach (Control c in groupBox.Controls.Cast<Control>().ToArray()) c.Dispose();
        if (!show) return;
        var prompt = DisplayLayout.GroupByBox.PromptAppearance;
        groupBox.BackColor = prompt.BackColor.IsEmpty ? SystemColors.Control : prompt.BackColor;
        if (band0.GroupByColumns.Count == 0)
            groupBox.Controls.Add(new Label { AutoSize = true, Text = "Drag a column header here to group by that column.", Margin = new Padding(3, 4, 3, 3) });
        foreach (var col in band0.GroupByColumns.ToArray())
        {
            var b = new Button { AutoSize = true, Text = (col.Header.Caption ?? col.Key) + "  x", FlatStyle = FlatStyle.Flat, TabStop = false };
            b.Click += (s, e) => { band0.GroupByColumns.Remove(col); Regroup(); };
            groupBox.Controls.Add(b);
        }
    }

    private void WireView()
    {
        view.CellValueNeeded += (s, e) => e.Value = TextAt(e.RowIndex, e.ColumnIndex);
        view.CellValuePushed += OnValuePushed;
        view.CellValidating += OnValidating;
        view.CellBeginEdit += (s, e) =>
        {
            var item = items[e.RowIndex];
            var col = ColAt(item, e.ColumnIndex);
            var row = item.Kind == Kind.Filter ? FilterRowOf(item.Band) : item.Row;
            e.Cancel = col == null || !(item.Kind == Kind.Data || item.Kind == Kind.Add || item.Kind == Kind.Filter) || !TextEditable(row.Cells[col]);
        };
        view.CellFormatting += OnCellFormatting;
        view.CellPainting += OnCellPainting;
        view.DataError += (s, e) => e.ThrowException = false;
        view.CurrentCellChanged += (s, e) =>
        {
            if (syncing) return;
            var p = view.CurrentCellAddress;
            if (p.Y < 0 || p.Y >= items.Count) return;
            var item = items[p.Y];
            if (item.Kind != Kind.Data && item.Kind != Kind.Group && item.Kind != Kind.Add) return;
            var col = ColAt(item, p.X);
            ActivateRow(item.Row, col != null && ClickActionOf(col) != CellClickAction.RowSelect ? col : null, true);
        };
        view.SelectionChanged += (s, e) =>
        {
            if (syncing) return;
            Selected.Rows.List.Clear();
            foreach (var i in view.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index).OrderBy(i => i))
                if (i < items.Count && (items[i].Kind == Kind.Data || items[i].Kind == Kind.Group)) Selected.Rows.List.Add(items[i].Row);
            AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs());
        };
        view.CellMouseClick += OnCellMouseClick;
        view.CellMouseDoubleClick += (s, e) =>
        {
            if (e.RowIndex >= 0 && e.RowIndex < items.Count && e.ColumnIndex >= 0 && items[e.RowIndex].Kind == Kind.Group)
                items[e.RowIndex].Row.Expanded = !items[e.RowIndex].Row.Expanded;
        };
        view.ColumnHeaderMouseClick += (s, e) =>
        {
            // Any left click on a header sorts by that one column, ascending and then toggled,
            // whatever HeaderClickAction says; the library's SortMulti keeps several sort columns.
            if (e.Button == MouseButtons.Left && view.Columns[e.ColumnIndex].Tag is UltraGridColumn col) SortBy(col);
        };
        view.ColumnWidthChanged += (s, e) =>
        {
            if (syncing || !(e.Column.Tag is UltraGridColumn col)) return;
            col.SetWidthSilently(e.Column.Width);
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(
                new PropChangeInfo(this, PropertyIds.SyncWithCurrencyManager, new PropChangeInfo(col, PropertyIds.Width, null))));
        };
        view.MouseDown += (s, e) =>
        {
            mouseDownAt = e.Location;
            dragRaised = false;
            var ht = view.HitTest(e.X, e.Y);
            headerDragColumn = ht.Type == DataGridViewHitTestType.ColumnHeader && ht.ColumnIndex >= 0
                ? view.Columns[ht.ColumnIndex].Tag as UltraGridColumn : null;
        };
        view.MouseMove += OnViewMouseMove;
        view.MouseClick += (s, e) => OnMouseClick(Shift(e));
        view.MouseDoubleClick += (s, e) => OnMouseDoubleClick(Shift(e));
        view.DoubleClick += (s, e) => OnDoubleClick(e);
        view.KeyDown += (s, e) => RelayKeyDown(e);
        view.KeyPress += (s, e) => OnKeyPress(e);
        view.DragEnter += (s, e) => { if (!IsGroupDrag(e)) OnDragEnter(e); };
        view.DragOver += (s, e) => { if (IsGroupDrag(e)) e.Effect = DragDropEffects.None; else OnDragOver(e); };
        view.DragDrop += (s, e) => { if (!IsGroupDrag(e)) OnDragDrop(e); };
        view.DragLeave += (s, e) => OnDragLeave(e);
        groupBox.DragEnter += (s, e) => e.Effect = IsGroupDrag(e) ? DragDropEffects.Move : DragDropEffects.None;
        groupBox.DragDrop += (s, e) =>
        {
            var col = Band0?.Columns.Find(e.Data.GetData(GroupFormat) as string);
            if (col == null || Band0.GroupByColumns.Contains(col)) return;
            Band0.GroupByColumns.Add(col);
            Regroup();
        };
    }

    private static bool IsGroupDrag(DragEventArgs e) => e.Data != null && e.Data.GetDataPresent(GroupFormat);

    private MouseEventArgs Shift(MouseEventArgs e) => new MouseEventArgs(e.Button, e.Clicks, e.X + view.Left, e.Y + view.Top, e.Delta);

    private void OnViewMouseMove(object sender, MouseEventArgs e)
    {
        if (e.Button != MouseButtons.Left) return;
        var drag = SystemInformation.DragSize;
        if (Math.Abs(e.X - mouseDownAt.X) < drag.Width && Math.Abs(e.Y - mouseDownAt.Y) < drag.Height) return;
        if (headerDragColumn != null)
        {
            var col = headerDragColumn;
            headerDragColumn = null;
            if (groupBox.Visible) view.DoDragDrop(new DataObject(GroupFormat, col.Key), DragDropEffects.Move);
            return;
        }
        if (dragRaised || Band0 == null || Selected.Rows.Count == 0) return;
        if (Band0.Resolve(o => o.SelectTypeRow, SelectType.Default) != SelectType.ExtendedAutoDrag) return;
        dragRaised = true;
        SelectionDrag?.Invoke(this, new CancelEventArgs());
    }

    internal void RelayKeyDown(KeyEventArgs e)
    {
        OnKeyDown(e);
        if (e.Handled || view.IsCurrentCellInEditMode) return;
        var cell = CurrentCell(out int rowIndex, out int colIndex);
        if (e.KeyCode == Keys.Delete && Band0 != null && Band0.AllowDelete)
        {
            var rows = Selected.Rows.List.Where(r => !(r is UltraGridGroupByRow)).ToArray();
            if (rows.Length == 0 && activeRow != null && !activeRow.IsAddRow && !(activeRow is UltraGridGroupByRow)) rows = new[] { activeRow };
            if (rows.Length > 0 && rows.All(r => r.Band.AllowDelete)) { DeleteRows(rows); e.Handled = true; }
        }
        else if (cell != null && e.KeyCode == Keys.Space && cell.Column.DataType == typeof(bool) && CanEdit(cell))
        {
            UserWrite(cell, !(cell.Value is bool b && b));
            e.Handled = true;
        }
        else if (cell != null && (e.KeyCode == Keys.F4 || (e.Alt && e.KeyCode == Keys.Down)) && CanEdit(cell))
        {
            ShowDropDown(cell, rowIndex, colIndex);
            e.Handled = true;
        }
    }

    private UltraGridCell CurrentCell(out int rowIndex, out int colIndex)
    {
        rowIndex = view.CurrentCellAddress.Y;
        colIndex = view.CurrentCellAddress.X;
        if (rowIndex < 0 || rowIndex >= items.Count) return null;
        var item = items[rowIndex];
        var col = ColAt(item, colIndex);
        if (col == null || (item.Kind != Kind.Data && item.Kind != Kind.Add)) return null;
        return item.Row.Cells[col];
    }

    private void OnCellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
    {
        if (syncing || e.Button != MouseButtons.Left || e.RowIndex < 0 || e.RowIndex >= items.Count) return;
        var item = items[e.RowIndex];
        if (e.ColumnIndex < 0)
        {
            if (item.Row != null && item.Row.ChildRows().Any()) item.Row.Expanded = !item.Row.Expanded;
            return;
        }
        var col = ColAt(item, e.ColumnIndex);
        if (col == null) return;
        if (item.Kind == Kind.Filter) { view.BeginEdit(true); return; }
        if (item.Kind != Kind.Data && item.Kind != Kind.Add) return;
        var cell = item.Row.Cells[col];
        if (cell.ShownStyle == ColumnStyle.EditButton)
        {
            ClickCellButton?.Invoke(this, new CellEventArgs(cell));
            return;
        }
        var action = ClickActionOf(col);
        if (action == CellClickAction.RowSelect || !CanEdit(cell)) return;
        if (col.DataType == typeof(bool)) UserWrite(cell, !(cell.Value is bool b && b));
        else if (cell.ShownValueList != null || cell.ShownEditor is UltraCombo) ShowDropDown(cell, e.RowIndex, e.ColumnIndex);
        else view.BeginEdit(action == CellClickAction.EditAndSelectText);
    }

    private void OnValidating(object sender, DataGridViewCellValidatingEventArgs e)
    {
        skipPush = false;
        if (syncing || !view.IsCurrentCellInEditMode || e.RowIndex >= items.Count) return;
        var item = items[e.RowIndex];
        var col = ColAt(item, e.ColumnIndex);
        if (col == null || (item.Kind != Kind.Data && item.Kind != Kind.Add)) return;
        try { GridData.ToType(e.FormattedValue, col.Property.PropertyType, item.Row.ListObject is DataRowView || rootList is DataView); }
        catch (Exception ex)
        {
            var a = new CellDataErrorEventArgs(item.Row.Cells[col], ex);
            CellDataError?.Invoke(this, a);
            if (a.RaiseErrorEvent) MessageBox.Show("Unable to update the data value: " + ex.Message, "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            // RestoreOriginalValue is not read: unless StayInEditMode is set, the edit is always
            // cancelled and the old value kept, whereas the library acts on that flag.
            if (a.StayInEditMode) e.Cancel = true;
            else { skipPush = true; view.CancelEdit(); }
        }
    }

    private void OnValuePushed(object sender, DataGridViewCellValueEventArgs e)
    {
        if (syncing || skipPush || e.RowIndex >= items.Count) { skipPush = false; return; }
        var item = items[e.RowIndex];
        var col = ColAt(item, e.ColumnIndex);
        if (col == null) return;
        if (item.Kind == Kind.Filter) { ApplyFilterText(col, e.Value as string ?? ""); return; }
        if (item.Kind != Kind.Data && item.Kind != Kind.Add) return;
        var cell = item.Row.Cells[col];
        if (item.Kind == Kind.Add && string.IsNullOrEmpty(e.Value as string)) return;
        UserWrite(cell, e.Value);
    }

    private object TextAt(int rowIndex, int colIndex)
    {
        if (rowIndex >= items.Count) return null;
        var item = items[rowIndex];
        var col = ColAt(item, colIndex);
        switch (item.Kind)
        {
            case Kind.Group: return colIndex == 0 ? ((UltraGridGroupByRow)item.Row).Description : "";
            case Kind.BandHeader: return col?.Header.Caption ?? "";
            case Kind.Filter: return col == null ? "" : FilterRowOf(item.Band).Cells[col].Text;
            case Kind.Summary:
                var texts = item.Band.Summaries.List.Where(s => s.ShownUnder == col && s.SummaryDisplayArea != SummaryDisplayAreas.None).Select(s => s.Text).ToList();
                if (colIndex == 0 && texts.Count == 0 && item.Band.Resolve(o => o.SummaryFooterCaptionVisible, DefaultableBoolean.False) == DefaultableBoolean.True)
                    return item.Band.SummaryFooterCaption ?? "";
                return string.Join(" ", texts);
            case Kind.Add: return "";
            default:
                if (col == null || col.DataType == typeof(bool)) return "";
                return item.Row.Cells[col].Text;
        }
    }

    private void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
    {
        if (e.RowIndex < 0 || e.RowIndex >= items.Count) return;
        var item = items[e.RowIndex];
        var col = ColAt(item, e.ColumnIndex);
        var style = e.CellStyle;
        var band = item.Band;
        if (e.ColumnIndex == 0 && item.Depth > 0) style.Padding = new Padding(item.Depth * 16, 0, 0, 0);
        switch (item.Kind)
        {
            case Kind.Group:
                var gb = band.ResolveColor(o => o.GroupByRowAppearance, a => a.BackColor);
                style.BackColor = gb.IsEmpty ? Color.LightGray : gb;
                style.Font = FontOf(band.Layout.Override.GroupByRowAppearance.FontData, style.Font ?? view.Font);
                return;
            case Kind.BandHeader:
                var hb = band.ResolveColor(o => o.HeaderAppearance, a => a.BackColor);
                var hf = band.ResolveColor(o => o.HeaderAppearance, a => a.ForeColor);
                style.BackColor = style.SelectionBackColor = hb.IsEmpty ? SystemColors.Control : hb;
                style.ForeColor = style.SelectionForeColor = hf.IsEmpty ? SystemColors.ControlText : hf;
                return;
            case Kind.Filter:
                style.BackColor = Color.FromArgb(255, 255, 230);
                return;
            case Kind.Summary:
                var s = band.Summaries.List.FirstOrDefault(x => x.ShownUnder == col);
                var sb = s?.Appearance.BackColor ?? Color.Empty;
                if (sb.IsEmpty) sb = band.ResolveColor(o => o.SummaryFooterAppearance, a => a.BackColor);
                var sf = s?.Appearance.ForeColor ?? Color.Empty;
                style.BackColor = style.SelectionBackColor = sb.IsEmpty ? SystemColors.Control : sb;
                if (!sf.IsEmpty) style.ForeColor = style.SelectionForeColor = sf;
                if (s != null) style.Alignment = s.Appearance.Alignment(style.Alignment);
                return;
            case Kind.Add:
                style.BackColor = SystemColors.ControlLight;
                return;
        }
        if (col == null) return;
        var row = item.Row;
        var cell = row.CellsIfMade?[col];
        var sources = new[] { cell?.AppearanceIfSet, row.CellAppearanceIfSet, row.AppearanceIfSet, col.CellAppearanceIfSet };
        var back = sources.Select(a => a?.BackColor ?? Color.Empty).FirstOrDefault(c => !c.IsEmpty);
        // The alternate colour goes by the line's place among all display lines, including group,
        // caption and filter lines, so the banding can shift after them; the library alternates
        // among a collection's data rows.
        if (back.IsEmpty && itemIndex.TryGetValue(row, out int idx) && idx % 2 == 1)
            back = band.ResolveColor(o => o.RowAlternateAppearance, a => a.BackColor);
        if (back.IsEmpty) back = band.ResolveColor(o => o.RowAppearance, a => a.BackColor);
        if (!back.IsEmpty) style.BackColor = back;
        var fore = sources.Select(a => a?.ForeColor ?? Color.Empty).FirstOrDefault(c => !c.IsEmpty);
        if (!fore.IsEmpty) style.ForeColor = fore;
        var sel = cell?.SelectedAppearanceIfSet;
        if (sel != null && !sel.BackColor.IsEmpty) style.SelectionBackColor = sel.BackColor;
        if (sel != null && !sel.ForeColor.IsEmpty) style.SelectionForeColor = sel.ForeColor;
        var fontSource = sources.FirstOrDefault(a => a != null && a.FontData.Bold != DefaultableBoolean.Default);
        if (fontSource != null) style.Font = FontOf(fontSource.FontData, style.Font ?? view.Font);
        var align = sources.FirstOrDefault(a => a != null && a.TextHAlign != HAlign.Default);
        if (align != null) style.Alignment = align.Alignment(style.Alignment);
    }

    private void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e)
    {
        if (e.RowIndex < 0 || e.RowIndex >= items.Count) return;
        var item = items[e.RowIndex];
        if (e.ColumnIndex < 0)
        {
            string glyph = item.Kind == Kind.Add ? "*" : item.Kind == Kind.Filter ? "=" : item.Row != null && item.Row.ChildRows().Any() ? (item.Row.Expanded ? "-" : "+") : null;
            if (glyph == null) return;
            e.Paint(e.ClipBounds, DataGridViewPaintParts.Background | DataGridViewPaintParts.Border);
            TextRenderer.DrawText(e.Graphics, glyph, view.Font, e.CellBounds, Color.Black, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            e.Handled = true;
            return;
        }
        if (item.Kind != Kind.Data) return;
        var col = ColAt(item, e.ColumnIndex);
        if (col == null) return;
        var cell = item.Row.Cells[col];
        bool selected = (e.State & DataGridViewElementStates.Selected) != 0;
        if (col.DataType == typeof(bool))
        {
            e.PaintBackground(e.ClipBounds, selected);
            int pad = e.ColumnIndex == 0 ? Math.Min(item.Depth * 16, Math.Max(0, e.CellBounds.Width - 15)) : 0;
            var box = new Rectangle(e.CellBounds.X + pad + Math.Max(0, (e.CellBounds.Width - pad - 13) / 2), e.CellBounds.Y + (e.CellBounds.Height - 13) / 2, 13, 13);
            var v = cell.Value;
            ControlPaint.DrawCheckBox(e.Graphics, box, (v is bool b && b ? ButtonState.Checked : ButtonState.Normal) | (CanEdit(cell) ? ButtonState.Flat : ButtonState.Inactive));
            e.Handled = true;
        }
        else if (cell.ShownStyle == ColumnStyle.Image || col.DataType == typeof(byte[]) || typeof(Image).IsAssignableFrom(col.DataType))
        {
            e.PaintBackground(e.ClipBounds, selected);
            var img = ImageOf(cell.Value);
            if (img != null)
            {
                var r = e.CellBounds;
                float scale = Math.Min(1f, Math.Min((r.Width - 2f) / img.Width, (r.Height - 2f) / img.Height));
                int w = (int)(img.Width * scale), h = (int)(img.Height * scale);
                e.Graphics.DrawImage(img, r.X + (r.Width - w) / 2, r.Y + (r.Height - h) / 2, w, h);
            }
            e.Handled = true;
        }
    }

    private static Image ImageOf(object value)
    {
        if (value is Image i) return i;
        if (!(value is byte[] bytes) || bytes.Length == 0) return null;
        return images.GetValue(bytes, b =>
        {
            try { return Image.FromStream(new MemoryStream(b)); } catch (Exception) { return null; }
        });
    }

    // Drops down the cell's value list, or the editor combo's items (with check boxes for a checked list).
    private void ShowDropDown(UltraGridCell cell, int rowIndex, int colIndex)
    {
        var choices = new List<KeyValuePair<object, string>>();
        var combo = cell.ShownEditor as UltraCombo;
        int max = 8;
        if (cell.ShownValueList != null)
        {
            foreach (ValueListItem i in cell.ShownValueList.ValueListItems) choices.Add(new KeyValuePair<object, string>(i.DataValue, i.DisplayText));
            max = cell.ShownValueList.MaxDropDownItems;
        }
        else if (combo != null) { choices.AddRange(combo.Choices()); max = combo.MaxDropDownItems; }
        else return;
        var bounds = view.GetCellDisplayRectangle(colIndex, rowIndex, false);
        bool multi = combo != null && combo.CheckedListSettings.EditorValueSource == EditorWithComboValueSource.CheckedItems;
        ListBox list = multi ? new CheckedListBox { CheckOnClick = true } : new ListBox();
        list.IntegralHeight = false;
        list.BorderStyle = BorderStyle.None;
        foreach (var c in choices) list.Items.Add(c.Value);
        var current = cell.Value;
        var checkedNow = multi ? combo.CheckedValues(current) : null;
        for (int i = 0; i < choices.Count; i++)
        {
            if (multi && checkedNow.Any(v => Equals(Convert.ToString(v), Convert.ToString(choices[i].Key)))) ((CheckedListBox)list).SetItemChecked(i, true);
            if (!multi && Equals(Convert.ToString(choices[i].Key), Convert.ToString(current))) list.SelectedIndex = i;
        }
        // Top-left: Mono's centring of the hosted list puts it below the drop-down's bottom edge.
        var host = new ToolStripControlHost(list) { AutoSize = false, Margin = Padding.Empty, Padding = Padding.Empty, ControlAlign = ContentAlignment.TopLeft,
            Size = new Size(Math.Max(bounds.Width, 150), Math.Max(1, Math.Min(choices.Count, Math.Max(1, max))) * list.ItemHeight + 6) };
        var drop = new ToolStripDropDown { Padding = Padding.Empty };
        drop.Items.Add(host);
        // Mono leaves a closed drop-down holding the keyboard, so that no window takes a key after it.
        drop.Closed += (s, e) => typeof(ToolStrip).GetProperty("KeyboardActive", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)?.SetValue(drop, false);
        if (multi)
            drop.Closed += (s, e) =>
            {
                var picked = ((CheckedListBox)list).CheckedIndices.Cast<int>().Select(i => choices[i].Key).ToList();
                UserWrite(cell, combo.ValueFor(picked, cell.Column.DataType));
            };
        else
        {
            void Pick()
            {
                if (list.SelectedIndex < 0) return;
                drop.Close();
                UserWrite(cell, choices[list.SelectedIndex].Key);
            }
            list.Click += (s, e) => Pick();
            list.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) Pick(); };
        }
        drop.Show(view, new Point(bounds.Left, bounds.Bottom));
        list.Focus();
    }


    // The DataGridView that draws the grid; Enter outside editing goes to the grid's KeyDown.
    private sealed class GridView : DataGridView
    {
        private readonly UltraGrid owner;
        public GridView(UltraGrid owner) { this.owner = owner; DoubleBuffered = true; }

        protected override bool ProcessDialogKey(Keys keyData)
        {
            if ((keyData & Keys.KeyCode) == Keys.Enter && !IsCurrentCellInEditMode)
            {
                owner.RelayKeyDown(new KeyEventArgs(keyData));
                return true;
            }
            return base.ProcessDialogKey(keyData);
        }

        protected override bool IsInputKey(Keys keyData) =>
            (keyData & Keys.KeyCode) == Keys.Enter && !IsCurrentCellInEditMode ? false : base.IsInputKey(keyData);
    }
}
