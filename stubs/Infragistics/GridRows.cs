// Stand-in for Infragistics.Win.UltraWinGrid's data objects: rows, cells, filters and summaries
// over the bound list, as the callers read and change them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.Linq;

namespace Infragistics.Win.UltraWinGrid;

// A row of the grid: one item of the bound list, with its cells and child rows.
public class UltraGridRow
{
    internal readonly UltraGrid Grid;
    internal bool ExplicitHidden, FilteredOut;
    internal RowsCollection ParentCollection;
    internal IList Source;
    private bool expanded;
    private CellsCollection cells;
    private Appearance appearance, cellAppearance;

    internal UltraGridRow(UltraGrid grid, UltraGridBand band, object listObject, UltraGridRow parent)
    {
        Grid = grid; Band = band; ListObject = listObject; ParentRow = parent;
    }

    public object ListObject { get; internal set; }
    public UltraGridBand Band { get; }
    public UltraGridRow ParentRow { get; }
    public ChildBandsCollection ChildBands { get; internal set; }
    public bool IsAddRow { get; internal set; }

    public virtual CellsCollection Cells => cells ?? (cells = new CellsCollection(this));
    internal CellsCollection CellsIfMade => cells;
    internal virtual UltraGridCell NewCell(UltraGridColumn column) => new UltraGridCell(this, column);

    public int Index => ParentCollection?.List.IndexOf(this) ?? (IsAddRow ? Grid.Rows.Count : -1);

    public bool Expanded { get => expanded; set { expanded = value; Grid.RequestSync(); } }

    public void ExpandAll() { SetExpanded(true); Grid.RequestSync(); }

    internal void SetExpanded(bool value)
    {
        expanded = value;
        foreach (var r in ChildRows()) r.SetExpanded(value);
    }

    internal virtual IEnumerable<UltraGridRow> ChildRows() =>
        ChildBands == null ? Enumerable.Empty<UltraGridRow>() : ChildBands.List.SelectMany(b => b.Rows.List);

    // True when hidden by code or filtered out.
    public bool Hidden { get => ExplicitHidden || FilteredOut; set { ExplicitHidden = value; Grid.RequestSync(); } }

    public bool Selected
    {
        get => Grid.Selected.Rows.List.Contains(this);
        set => Grid.SelectRow(this, value);
    }

    public void Activate() { Grid.ActivateRow(this, null, false); }

    public Appearance Appearance { get => appearance ?? (appearance = Grid.WireRepaint(new Appearance())); set => appearance = Grid.WireRepaint(value); }
    public Appearance CellAppearance { get => cellAppearance ?? (cellAppearance = Grid.WireRepaint(new Appearance())); set => cellAppearance = Grid.WireRepaint(value); }
    internal Appearance AppearanceIfSet => appearance;
    internal Appearance CellAppearanceIfSet => cellAppearance;
}

// A row that heads the rows sharing one value of a grouped column.
public class UltraGridGroupByRow : UltraGridRow
{
    internal UltraGridGroupByRow(UltraGrid grid, UltraGridColumn column, object value, UltraGridRow parent)
        : base(grid, column.Band, null, parent)
    {
        Column = column; Value = value;
        Rows = new RowsCollection(grid, column.Band);
    }

    public UltraGridColumn Column { get; }
    public object Value { get; }
    public RowsCollection Rows { get; }
    public override CellsCollection Cells => null;
    internal override IEnumerable<UltraGridRow> ChildRows() => Rows.List;

    public string Description =>
        (Column.Header.Caption ?? Column.Key) + ": " + GridData.Format(Value, Column.Format) + " (" + Rows.Count + " item" + (Rows.Count == 1 ? ")" : "s)");
}

public class UltraGridFilterRow : UltraGridRow
{
    internal UltraGridFilterRow(UltraGrid grid, UltraGridBand band) : base(grid, band, null, null) { }
    internal override UltraGridCell NewCell(UltraGridColumn column) => new UltraGridFilterCell(this, column);
}

public class UltraGridChildBand
{
    internal UltraGridChildBand(UltraGridBand band, RowsCollection rows) { Band = band; Rows = rows; }
    public UltraGridBand Band { get; }
    public RowsCollection Rows { get; }
}

public class ChildBandsCollection : IEnumerable
{
    internal readonly List<UltraGridChildBand> List = new List<UltraGridChildBand>();
    public int Count => List.Count;
    public UltraGridChildBand this[int index] => List[index];
    public IEnumerator GetEnumerator() => List.GetEnumerator();
}

// The rows of one list: the grid's top rows, a group's rows or a row's child rows.
public class RowsCollection : IEnumerable
{
    internal readonly UltraGrid Grid;
    internal readonly UltraGridBand Band;
    internal readonly List<UltraGridRow> List = new List<UltraGridRow>();

    internal RowsCollection(UltraGrid grid, UltraGridBand band)
    {
        Grid = grid; Band = band;
    }

    internal void Add(UltraGridRow row) { row.ParentCollection = this; List.Add(row); }

    public int Count => List.Count;
    public UltraGridRow this[int index] => List[index];
    public RowEnumerator GetEnumerator() => new RowEnumerator(List.ToArray());
    IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

    public UltraGridRow TemplateAddRow => Grid.TemplateAddRow;

    public void ExpandAll(bool recursive)
    {
        foreach (var r in List) { if (recursive) r.SetExpanded(true); else r.Expanded = true; }
        Grid.RequestSync();
    }

    public void CollapseAll(bool recursive)
    {
        foreach (var r in List) { if (recursive) r.SetExpanded(false); else r.Expanded = false; }
        Grid.RequestSync();
    }

    // Moves a row to another place among the rows that hold it (the data stays as it is).
    public void Move(UltraGridRow row, int index)
    {
        var rows = row.ParentCollection ?? this;
        rows.List.Remove(row);
        rows.List.Insert(Math.Max(0, Math.Min(index, rows.List.Count)), row);
        Grid.RequestSync();
    }

    // Every row of the given kinds below this collection, in every band or the one given.
    public IEnumerable GetRowEnumerator(GridRowType rowTypes, UltraGridBand bandToIterate, UltraGridBand bandToIterateChildrenOf)
    {
        // In this stub bandToIterateChildrenOf is ignored and only rowTypes and bandToIterate
        // narrow the walk, unlike Infragistics, which also uses that band to choose whose child
        // rows are enumerated.
        var found = new List<UltraGridRow>();
        Walk(List, found, rowTypes, bandToIterate);
        return found;
    }

    private static void Walk(IEnumerable<UltraGridRow> rows, List<UltraGridRow> found, GridRowType types, UltraGridBand band)
    {
        foreach (var r in rows)
        {
            bool group = r is UltraGridGroupByRow;
            if ((group ? types.HasFlag(GridRowType.GroupByRow) : types.HasFlag(GridRowType.DataRow)) && (band == null || r.Band == band))
                found.Add(r);
            Walk(r.ChildRows(), found, types, band);
        }
    }
}

public class CellsCollection : IEnumerable
{
    private readonly UltraGridRow row;
    private readonly UltraGridCell[] cells;

    internal CellsCollection(UltraGridRow row)
    {
        this.row = row;
        cells = row.Band.Columns.List.Select(row.NewCell).ToArray();
    }

    public int Count => cells.Length;
    public UltraGridCell this[int index] => cells[index];
    public UltraGridCell this[string key] => cells[row.Band.Columns[key].Index];
    public UltraGridCell this[UltraGridColumn column] => cells[column.Index];
    public bool Exists(string key) => row.Band.Columns.Find(key) != null;
    public IEnumerator GetEnumerator() => cells.GetEnumerator();
}

// One field of one row; reading and writing Value goes to the bound item.
public class UltraGridCell
{
    private ColumnStyle style;
    private ValueList valueList;
    private object editorComponent;
    private Activation activation;
    private Appearance appearance, selectedAppearance;

    internal UltraGridCell(UltraGridRow row, UltraGridColumn column) { Row = row; Column = column; }

    public UltraGridRow Row { get; }
    public UltraGridColumn Column { get; }

    public virtual object Value
    {
        get => Row.Grid.ReadValue(this);
        set => Row.Grid.WriteValue(this, value);
    }

    /// <summary>
    /// The undo flag is ignored in this stub and the value is simply assigned, whereas Infragistics
    /// can also record the change in the grid's undo history when storeInUndoStack is true.
    /// </summary>
    public void SetValue(object value, bool storeInUndoStack) { Value = value; }

    // The value as shown: formatted, or the value list's text for it.
    public virtual string Text => GridData.CellText(this, Value);

    public ColumnStyle Style { get => style; set { style = value; Row.Grid.RequestSync(); } }
    public ValueList ValueList { get => valueList; set { valueList = value; Row.Grid.RequestSync(); } }
    public object EditorComponent { get => editorComponent; set { editorComponent = value; Row.Grid.RequestSync(); } }
    public Activation Activation { get => activation; set { activation = value; Row.Grid.RequestSync(); } }

    internal ColumnStyle ShownStyle => style != ColumnStyle.Default ? style : Column.Style;
    internal ValueList ShownValueList => valueList ?? Column.ValueList;
    internal object ShownEditor => editorComponent ?? Column.EditorComponent;

    public bool Selected => Row.Selected;

    public bool CanEnterEditMode => Row.Grid.CanEdit(this);

    public Appearance Appearance { get => appearance ?? (appearance = Row.Grid.WireRepaint(new Appearance())); set => appearance = Row.Grid.WireRepaint(value); }
    public Appearance SelectedAppearance { get => selectedAppearance ?? (selectedAppearance = Row.Grid.WireRepaint(new Appearance())); set => selectedAppearance = Row.Grid.WireRepaint(value); }
    internal Appearance AppearanceIfSet => appearance;
    internal Appearance SelectedAppearanceIfSet => selectedAppearance;
}

// A cell of the filter row: its value is the filter text typed for the column.
public class UltraGridFilterCell : UltraGridCell
{
    internal UltraGridFilterCell(UltraGridRow row, UltraGridColumn column) : base(row, column) { }

    public override object Value
    {
        get => Row.Band.ColumnFilters[Column].FilterText;
        set => Row.Grid.ApplyFilterText(Column, value == null || value is DBNull ? "" : value.ToString());
    }

    public override string Text => (string)Value;
}

public class FilterCondition
{
    public FilterCondition(UltraGridColumn column, FilterComparisionOperator comparisionOperator, object compareValue)
    {
        Column = column; ComparisionOperator = comparisionOperator; CompareValue = compareValue;
    }

    public UltraGridColumn Column { get; }
    public FilterComparisionOperator ComparisionOperator { get; }
    public object CompareValue { get; }

    public virtual bool MeetsCriteria(UltraGridRow row)
    {
        object v = row.Cells[Column].Value;
        bool empty = v == null || v is DBNull;
        if (ComparisionOperator == FilterComparisionOperator.Contains)
            return !empty && GridData.CellText(row.Cells[Column], v).IndexOf(Convert.ToString(CompareValue), StringComparison.CurrentCultureIgnoreCase) >= 0;
        int? c = empty ? (int?)null : GridData.Compare(v, CompareValue);
        switch (ComparisionOperator)
        {
            case FilterComparisionOperator.Equals: return c == 0;
            case FilterComparisionOperator.NotEquals: return c != 0;
            case FilterComparisionOperator.LessThan: return c < 0;
            case FilterComparisionOperator.LessThanOrEqualTo: return c <= 0;
            case FilterComparisionOperator.GreaterThan: return c > 0;
            // Any operator not matched above, such as StartsWith, EndsWith or Like, is tested as
            // greater-than-or-equal in this stub, unlike Infragistics, which applies each
            // operator's own test.
            default: return c >= 0;
        }
    }
}

public class FilterConditionsCollection : IEnumerable
{
    internal readonly List<FilterCondition> List = new List<FilterCondition>();
    internal UltraGrid Grid;
    public int Count => List.Count;
    public object[] All => List.Cast<object>().ToArray();
    public void Clear() { List.Clear(); Grid?.Refilter(); }
    public int Add(FilterCondition condition) { List.Add(condition); Grid?.Refilter(); return List.Count - 1; }
    public IEnumerator GetEnumerator() => List.GetEnumerator();
}

// The filter of one column: a row is shown when it meets every condition.
public class ColumnFilter
{
    internal ColumnFilter(UltraGridColumn column) { Column = column; }
    public UltraGridColumn Column { get; }
    public FilterConditionsCollection FilterConditions { get; } = new FilterConditionsCollection();
    internal string FilterText = "";

    /// <summary>
    /// In this stub conditions are always joined with And, unlike Infragistics, where the column
    /// filter's LogicalOperator can also join them with Or.
    /// </summary>
    internal bool Passes(UltraGridRow row) => FilterConditions.List.All(c => c.MeetsCriteria(row));
}

public class ColumnFiltersCollection : IEnumerable
{
    private readonly UltraGridBand band;
    private readonly Dictionary<UltraGridColumn, ColumnFilter> filters = new Dictionary<UltraGridColumn, ColumnFilter>();

    internal ColumnFiltersCollection(UltraGridBand band) { this.band = band; }

    public ColumnFilter this[UltraGridColumn column]
    {
        get
        {
            if (!filters.TryGetValue(column, out var f)) filters[column] = f = new ColumnFilter(column);
            f.FilterConditions.Grid = band.Layout.Grid;
            return f;
        }
    }


    internal IEnumerable<ColumnFilter> Active => filters.Values.Where(f => f.FilterConditions.Count > 0);

    public void ClearAllFilters()
    {
        foreach (var f in filters.Values) { f.FilterConditions.Clear(); f.FilterText = ""; }
        band.Layout.Grid?.Refilter();
    }

    public IEnumerator GetEnumerator() => filters.Values.GetEnumerator();
}

// A total worked out over a column of the band's shown rows.
public class SummarySettings
{
    private SummaryDisplayAreas? area;
    private Appearance appearance;

    internal SummarySettings(UltraGridBand band, string key, SummaryType type, ICustomSummaryCalculator calculator, UltraGridColumn source)
    {
        Band = band; Key = key; SummaryType = type; CustomSummaryCalculator = calculator; SourceColumn = source;
    }

    internal UltraGridBand Band { get; }
    public string Key { get; }
    public SummaryType SummaryType { get; }
    public ICustomSummaryCalculator CustomSummaryCalculator { get; }
    public UltraGridColumn SourceColumn { get; }
    public SummaryPosition SummaryPosition { get; set; }
    public UltraGridColumn SummaryPositionColumn { get; set; }
    public string DisplayFormat { get; set; } = "{0}";
    public string ToolTipText { get; set; }
    public string Formula { get; set; }
    public SummaryDisplayAreas SummaryDisplayArea { get => area ?? SummaryDisplayAreas.BottomFixed; set => area = value; }
    public Appearance Appearance { get => appearance ?? (appearance = Band.Layout.Wire(new Appearance())); set => appearance = Band.Layout.Wire(value); }

    internal UltraGridColumn ShownUnder => SummaryPositionColumn ?? SourceColumn;

    // The total over the band's rows that are not hidden; a formula summary has none here.
    public object Value
    {
        get
        {
            var grid = Band.Layout.Grid;
            if (grid == null) return null;
            var rows = grid.AllDataRows().Where(r => r.Band == Band && !r.Hidden).ToList();
            switch (SummaryType)
            {
                case SummaryType.Sum:
                    decimal sum = 0;
                    foreach (var r in rows)
                    {
                        var v = r.Cells[SourceColumn].Value;
                        if (v is IConvertible && !(v is string) && !(v is DBNull)) sum += Convert.ToDecimal(v, CultureInfo.InvariantCulture);
                    }
                    return sum;
                case SummaryType.Custom:
                    if (CustomSummaryCalculator == null) return null;
                    var coll = new RowsCollection(grid, Band);
                    coll.List.AddRange(rows);
                    CustomSummaryCalculator.BeginCustomSummary(this, coll);
                    foreach (var r in rows) CustomSummaryCalculator.AggregateCustomSummary(this, r);
                    return CustomSummaryCalculator.EndCustomSummary(this, coll);
                // In this stub only Sum and Custom are worked out, and Average, Count, Minimum,
                // Maximum and other types give null, unlike Infragistics, which computes those
                // totals itself.
                default:
                    return null;
            }
        }
    }

    internal string Text
    {
        get
        {
            try { return string.Format(CultureInfo.CurrentCulture, DisplayFormat ?? "{0}", Value); }
            catch (FormatException) { return Convert.ToString(Value, CultureInfo.CurrentCulture); }
        }
    }
}

public class SummariesCollection : IEnumerable
{
    private readonly UltraGridBand band;
    internal readonly List<SummarySettings> List = new List<SummarySettings>();

    internal SummariesCollection(UltraGridBand band) { this.band = band; }

    public int Count => List.Count;
    public SummarySettings this[string key] => List.First(s => string.Equals(s.Key, key, StringComparison.OrdinalIgnoreCase));
    public bool Exists(string key) => List.Any(s => string.Equals(s.Key, key, StringComparison.OrdinalIgnoreCase));

    public SummarySettings Add(string key, SummaryType summaryType, UltraGridColumn sourceColumn) =>
        Add(key, summaryType, null, sourceColumn, SummaryPosition.Default, null);

    public SummarySettings Add(string key, SummaryType summaryType, ICustomSummaryCalculator customSummaryCalculator,
        UltraGridColumn sourceColumn, SummaryPosition summaryPosition, UltraGridColumn summaryPositionColumn)
    {
        if (Exists(key)) throw new ArgumentException("A summary with the key " + key + " exists already.");
        var s = new SummarySettings(band, key, summaryType, customSummaryCalculator, sourceColumn)
        { SummaryPosition = summaryPosition, SummaryPositionColumn = summaryPositionColumn };
        List.Add(s);
        band.Layout.Touch();
        return s;
    }

    public void Remove(SummarySettings summary) { List.Remove(summary); band.Layout.Touch(); }
    public IEnumerator GetEnumerator() => List.GetEnumerator();
}

// Reading the bound lists: item fields, child lists, value conversion and formatting.
internal static class GridData
{
    // The list a data source shows: a DataSet's first table, a table's default view, or the list itself.
    internal static IList ToList(object dataSource)
    {
        switch (dataSource)
        {
            case null: return null;
            case DataSet ds: return ds.Tables.Count > 0 ? ds.Tables[0].DefaultView : null;
            case DataTable dt: return dt.DefaultView;
            case IList l: return l;
            case IListSource ls: return ls.GetList();
            case IEnumerable e: return e.Cast<object>().ToList();
            default: return null;
        }
    }

    internal static bool IsChildList(Type t) =>
        t != typeof(string) && !t.IsArray && (typeof(IList).IsAssignableFrom(t) || typeof(IListSource).IsAssignableFrom(t));

    internal static IList ChildList(object value) =>
        value is IListSource ls ? ls.GetList() : value as IList;

    // The fields of the items at the end of a chain of child-list properties.
    internal static PropertyDescriptorCollection ItemProperties(IList root, PropertyDescriptor[] accessors)
    {
        if (root is ITypedList typed) return typed.GetItemProperties(accessors.Length == 0 ? null : accessors);
        Type t = ElementType(root.GetType());
        if (t == typeof(object) && root.Count > 0 && root[0] != null) t = root[0].GetType();
        foreach (var a in accessors) t = ElementType(a.PropertyType);
        return TypeDescriptor.GetProperties(t, new Attribute[] { BrowsableAttribute.Yes });
    }

    internal static Type ElementType(Type listType)
    {
        if (listType.IsArray) return listType.GetElementType();
        var indexer = listType.GetProperties().FirstOrDefault(p => p.Name == "Item" && p.GetIndexParameters().Length == 1
            && p.GetIndexParameters()[0].ParameterType == typeof(int) && p.PropertyType != typeof(object));
        if (indexer != null) return indexer.PropertyType;
        var en = listType.GetInterfaces().FirstOrDefault(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IEnumerable<>));
        return en?.GetGenericArguments()[0] ?? typeof(object);
    }

    internal static bool IsEmpty(object v) => v == null || v is DBNull;

    // A value turned into a field's type; empty text becomes DBNull for table rows, else null.
    internal static object ToType(object value, Type type, bool tableRow)
    {
        var target = Nullable.GetUnderlyingType(type) ?? type;
        if (IsEmpty(value) || (value is string s0 && s0.Length == 0 && target != typeof(string)))
            return tableRow ? DBNull.Value : (target.IsValueType && target == type ? Activator.CreateInstance(target) : null);
        if (target.IsInstanceOfType(value) || target == typeof(object)) return value;
        if (value is string s)
        {
            if (target == typeof(DateTime)) return DateTime.Parse(s, CultureInfo.CurrentCulture);
            if (target == typeof(bool)) return bool.Parse(s);
            if (target.IsEnum) return Enum.Parse(target, s, true);
            if (target == typeof(decimal)) return decimal.Parse(s, NumberStyles.Any, CultureInfo.CurrentCulture);
            if (target == typeof(double)) return double.Parse(s, NumberStyles.Any, CultureInfo.CurrentCulture);
            if (target == typeof(float)) return float.Parse(s, NumberStyles.Any, CultureInfo.CurrentCulture);
        }
        if (target == typeof(string)) return Convert.ToString(value, CultureInfo.CurrentCulture);
        if (value is IConvertible) return Convert.ChangeType(value, target, CultureInfo.CurrentCulture);
        return TypeDescriptor.GetConverter(target).ConvertFrom(value);
    }

    internal static string Format(object v, string format)
    {
        if (IsEmpty(v)) return "";
        if (!string.IsNullOrEmpty(format) && v is IFormattable f) return f.ToString(format, CultureInfo.CurrentCulture);
        if (v is IList list && !(v is Array)) return string.Join(";", list.Cast<object>());
        return Convert.ToString(v, CultureInfo.CurrentCulture);
    }

    internal static string CellText(UltraGridCell cell, object v)
    {
        if (IsEmpty(v) || v is byte[] || v is System.Drawing.Image) return "";
        var vl = cell.ShownValueList;
        if (vl != null) return vl.TextOf(v) ?? Format(v, cell.Column.Format);
        if (cell.ShownEditor is UltraCombo combo) return combo.TextFor(v) ?? Format(v, cell.Column.Format);
        return Format(v, cell.Column.Format);
    }

    // Compares a cell value with another value turned into its type; text compares without regard to case.
    internal static int? Compare(object a, object b)
    {
        if (IsEmpty(b)) return IsEmpty(a) ? 0 : 1;
        if (IsEmpty(a)) return -1;
        try
        {
            if (a.GetType() != b.GetType() && a is IConvertible) b = ToType(b, a.GetType(), false);
        }
        catch (Exception) { return string.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCultureIgnoreCase); }
        if (a is string sa) return string.Compare(sa, Convert.ToString(b), StringComparison.CurrentCultureIgnoreCase);
        if (a is IComparable ca) return ca.CompareTo(b);
        return string.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCultureIgnoreCase);
    }
}
