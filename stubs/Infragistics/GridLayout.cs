// Stand-in for Infragistics.Win.UltraWinGrid's layout objects: the layout, its overrides, bands
// and columns, as the callers set and read them. The grid (UltraGrid.cs) reads them when it draws.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid;

public enum ButtonDisplayStyle { OnMouseEnter, Always }

public class UltraGridLayout
{
    internal readonly UltraGrid Grid;
    private Appearance appearance, captionAppearance;
    private AutoFitStyle autoFitStyle;
    private Scrollbars scrollbars;
    private ViewStyleBand viewStyleBand;

    internal UltraGridLayout(UltraGrid grid)
    {
        Grid = grid;
        Override = new UltraGridOverride(Touch);
        GroupByBox = new GroupByBox(this);
        Bands = new BandsCollection();
    }

    internal void Touch() { Grid?.RequestSync(); }
    internal Appearance Wire(Appearance a) { if (a != null) a.Changed = Touch; return a; }

    public Appearance Appearance { get => appearance ?? (appearance = Wire(new Appearance())); set => appearance = Wire(value); }
    public Appearance CaptionAppearance { get => captionAppearance ?? (captionAppearance = Wire(new Appearance())); set => captionAppearance = Wire(value); }
    public AutoFitStyle AutoFitStyle { get => autoFitStyle; set { autoFitStyle = value; Touch(); } }
    /// <summary>
    /// This and the other plain properties here (InterBandSpacing, RowConnectorColor,
    /// RowConnectorStyle, ScrollBounds, ScrollStyle) store the value without calling Touch, unlike
    /// AutoFitStyle, Scrollbars and ViewStyleBand, so setting one does not ask the grid to resync.
    /// In Infragistics each of them changes how the grid is laid out or drawn.
    /// </summary>
    public UIElementBorderStyle BorderStyle { get; set; }
    public GroupByBox GroupByBox { get; }
    public int InterBandSpacing { get; set; }
    public UltraGridOverride Override { get; }
    public Color RowConnectorColor { get; set; }
    public RowConnectorStyle RowConnectorStyle { get; set; }
    public Scrollbars Scrollbars { get => scrollbars; set { scrollbars = value; Touch(); } }
    public ScrollBounds ScrollBounds { get; set; }
    public ScrollStyle ScrollStyle { get; set; }
    public ViewStyleBand ViewStyleBand { get => viewStyleBand; set { viewStyleBand = value; Grid?.Regroup(); Touch(); } }
    public int MaxBandDepth { get; set; } = 100;
    public BandsCollection Bands { get; }

    public UIElement UIElement => new UIElement(null) { Locate = p => Grid?.ElementAt(p) ?? new UIElement(null) };

    public void PerformAutoResizeColumns(bool sizeHiddenColumns, PerformAutoSizeType autoSizeType, bool includeHeader)
    {
        foreach (UltraGridBand band in Bands)
            foreach (UltraGridColumn col in band.Columns)
                if (sizeHiddenColumns || !col.Hidden) col.PerformAutoResize(autoSizeType, includeHeader);
    }

    // Builds the bands for a list: one per level of child lists, down to MaxBandDepth.
    internal void BuildBands(IList list)
    {
        Bands.List.Clear();
        if (list == null) return;
        AddBand(list, null, null, new PropertyDescriptor[0]);
    }

    private void AddBand(IList root, UltraGridBand parent, PropertyDescriptor parentProp, PropertyDescriptor[] accessors)
    {
        var band = new UltraGridBand(this, Bands.Count, parent, parentProp);
        Bands.List.Add(band);
        parent?.ChildBandList.Add(band);
        foreach (PropertyDescriptor pd in GridData.ItemProperties(root, accessors))
        {
            if (GridData.IsChildList(pd.PropertyType)) band.ChildProps.Add(pd);
            else band.Columns.Add(new UltraGridColumn(band, pd));
        }
        if (accessors.Length + 1 >= MaxBandDepth) { band.ChildProps.Clear(); return; }
        foreach (var pd in band.ChildProps.ToArray())
            AddBand(root, band, pd, accessors.Concat(new[] { pd }).ToArray());
    }
}

public class GroupByBox
{
    private readonly UltraGridLayout layout;
    private Appearance appearance, promptAppearance;
    private bool hidden;

    internal GroupByBox(UltraGridLayout layout) { this.layout = layout; }

    public Appearance Appearance { get => appearance ?? (appearance = layout.Wire(new Appearance())); set => appearance = layout.Wire(value); }
    public Appearance PromptAppearance { get => promptAppearance ?? (promptAppearance = layout.Wire(new Appearance())); set => promptAppearance = layout.Wire(value); }
    public bool Hidden { get => hidden; set { hidden = value; layout.Touch(); } }
}

// Behaviour settings for a whole layout or one band; a band's settings win over the layout's.
public class UltraGridOverride
{
    private readonly Action touch;
    private readonly Dictionary<string, object> values = new Dictionary<string, object>();

    internal UltraGridOverride(Action touch) { this.touch = touch; }

    // Settings the grid draws by are kept here; changing one redraws the grid.
    private T Get<T>([CallerMemberName] string name = null) => values.TryGetValue(name, out var v) ? (T)v : default;
    private void Set(object value, [CallerMemberName] string name = null) { values[name] = value; touch(); }

    private Appearance GetA([CallerMemberName] string name = null)
    {
        if (!values.TryGetValue(name, out var a)) values[name] = a = new Appearance { Changed = touch };
        return (Appearance)a;
    }

    private void SetA(Appearance a, [CallerMemberName] string name = null) { if (a != null) a.Changed = touch; Set(a ?? new Appearance(), name); }

    public AllowAddNew AllowAddNew { get => Get<AllowAddNew>(); set => Set(value); }
    public DefaultableBoolean AllowDelete { get => Get<DefaultableBoolean>(); set => Set(value); }
    public DefaultableBoolean AllowRowFiltering { get => Get<DefaultableBoolean>(); set => Set(value); }
    public DefaultableBoolean AllowUpdate { get => Get<DefaultableBoolean>(); set => Set(value); }
    public DefaultableBoolean GroupByColumnsHidden { get => Get<DefaultableBoolean>(); set => Set(value); }
    public DefaultableBoolean SummaryFooterCaptionVisible { get => Get<DefaultableBoolean>(); set => Set(value); }
    public CellClickAction CellClickAction { get => Get<CellClickAction>(); set => Set(value); }
    public FilterUIType FilterUIType { get => Get<FilterUIType>(); set => Set(value); }
    public HeaderClickAction HeaderClickAction { get => Get<HeaderClickAction>(); set => Set(value); }
    public SelectType SelectTypeRow { get => Get<SelectType>(); set => Set(value); }
    public SummaryDisplayAreas SummaryDisplayArea { get => Get<SummaryDisplayAreas>(); set => Set(value); }
    public int RowSelectorWidth { get => Get<int>(); set => Set(value); }

    /// <summary>
    /// These settings are kept as plain auto-properties, outside the values table, so setting one
    /// never calls touch and does not ask the grid to redraw, unlike the settings above; in
    /// Infragistics each of them changes how the grid behaves or looks.
    /// </summary>
    public AllowColSwapping AllowColSwapping { get; set; }
    public AllowColSizing AllowColSizing { get; set; }
    public AllowRowSummaries AllowRowSummaries { get; set; }
    public ShowExpansionIndicator ExpansionIndicator { get; set; }
    public int GroupByRowSpacingBefore { get; set; }
    public GroupBySummaryDisplayStyle GroupBySummaryDisplayStyle { get; set; }
    public RowFilterAction RowFilterAction { get; set; }
    public RowFilterMode RowFilterMode { get; set; }
    public RowSizing RowSizing { get; set; }
    public int RowSpacingBefore { get; set; }
    public SelectType SelectTypeCell { get; set; }
    public SelectType SelectTypeCol { get; set; }
    public UIElementBorderStyle BorderStyleSummaryValue { get; set; }

    public Appearance CardAreaAppearance { get => GetA(); set => SetA(value); }
    public Appearance GroupByRowAppearance { get => GetA(); set => SetA(value); }
    public Appearance GroupBySummaryValueAppearance { get => GetA(); set => SetA(value); }
    public Appearance HeaderAppearance { get => GetA(); set => SetA(value); }
    public Appearance RowAlternateAppearance { get => GetA(); set => SetA(value); }
    public Appearance RowAppearance { get => GetA(); set => SetA(value); }
    public Appearance RowSelectorAppearance { get => GetA(); set => SetA(value); }
    public Appearance SelectedRowAppearance { get => GetA(); set => SetA(value); }
    public Appearance SummaryFooterAppearance { get => GetA(); set => SetA(value); }
    public Appearance SummaryFooterCaptionAppearance { get => GetA(); set => SetA(value); }
}

public class BandsCollection : IEnumerable
{
    internal readonly List<UltraGridBand> List = new List<UltraGridBand>();
    public int Count => List.Count;
    public UltraGridBand this[int index] => List[index];
    public IEnumerator GetEnumerator() => List.ToArray().GetEnumerator();
}

// One level of the bound data: the columns of its items and the lists below them.
public class UltraGridBand
{
    internal readonly UltraGridLayout Layout;
    internal readonly PropertyDescriptor ParentProp;
    internal readonly List<PropertyDescriptor> ChildProps = new List<PropertyDescriptor>();
    internal readonly List<UltraGridBand> ChildBandList = new List<UltraGridBand>();
    internal readonly List<UltraGridColumn> GroupByColumns = new List<UltraGridColumn>();
    internal UltraGridColumn SortColumn;
    internal bool SortDescending;
    private bool hidden;
    private string summaryFooterCaption;

    internal UltraGridBand(UltraGridLayout layout, int index, UltraGridBand parent, PropertyDescriptor parentProp)
    {
        Layout = layout; Index = index; ParentBand = parent; ParentProp = parentProp;
        Key = parentProp?.Name ?? "Band 0";
        Columns = new ColumnsCollection(this);
        Override = new UltraGridOverride(layout.Touch);
        Summaries = new SummariesCollection(this);
        ColumnFilters = new ColumnFiltersCollection(this);
    }

    public int Index { get; }
    public string Key { get; }
    public UltraGridBand ParentBand { get; }
    public ColumnsCollection Columns { get; }
    public UltraGridOverride Override { get; }
    public SummariesCollection Summaries { get; }
    public ColumnFiltersCollection ColumnFilters { get; }
    public int Indentation { get; set; }
    public bool Hidden { get => hidden; set { hidden = value; Layout.Touch(); } }
    public string SummaryFooterCaption { get => summaryFooterCaption; set { summaryFooterCaption = value; Layout.Touch(); } }

    internal T Resolve<T>(Func<UltraGridOverride, T> get, T fallback) where T : struct
    {
        var v = get(Override);
        if (Convert.ToInt32(v) != 0) return v;
        v = get(Layout.Override);
        return Convert.ToInt32(v) != 0 ? v : fallback;
    }

    internal Color ResolveColor(Func<UltraGridOverride, Appearance> get, Func<Appearance, Color> color)
    {
        var c = color(get(Override));
        return c.IsEmpty ? color(get(Layout.Override)) : c;
    }

    internal bool AllowUpdate => Resolve(o => o.AllowUpdate, DefaultableBoolean.True) == DefaultableBoolean.True;
    internal bool AllowDelete => Resolve(o => o.AllowDelete, DefaultableBoolean.True) == DefaultableBoolean.True;
    internal AllowAddNew AllowAddNew => Resolve(o => o.AllowAddNew, AllowAddNew.No);

    internal bool FilterRowShown =>
        Resolve(o => o.AllowRowFiltering, DefaultableBoolean.False) == DefaultableBoolean.True
        && Resolve(o => o.FilterUIType, FilterUIType.Default) == FilterUIType.FilterRow;

    internal List<UltraGridColumn> VisibleColumns()
    {
        bool hideGrouped = Resolve(o => o.GroupByColumnsHidden, DefaultableBoolean.False) == DefaultableBoolean.True
            && Layout.ViewStyleBand == ViewStyleBand.OutlookGroupBy;
        return Columns.Order.Where(c => !c.Hidden && !(hideGrouped && GroupByColumns.Contains(c))).ToList();
    }
}

public class ColumnsCollection : IEnumerable
{
    private readonly UltraGridBand band;
    internal readonly List<UltraGridColumn> List = new List<UltraGridColumn>();
    internal readonly List<UltraGridColumn> Order = new List<UltraGridColumn>();

    internal ColumnsCollection(UltraGridBand band) { this.band = band; }

    internal void Add(UltraGridColumn c) { List.Add(c); Order.Add(c); }

    public int Count => List.Count;
    public UltraGridColumn this[int index] => List[index];

    // The column with this key, matched without regard to case.
    public UltraGridColumn this[string key] =>
        Find(key) ?? throw new ArgumentException("Key not found: " + key, nameof(key));

    internal UltraGridColumn Find(string key) =>
        List.FirstOrDefault(c => c.Key == key) ?? List.FirstOrDefault(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));

    public IEnumerator GetEnumerator() => List.ToArray().GetEnumerator();
}

public class UltraGridColumn
{
    internal readonly PropertyDescriptor Property;
    private bool hidden;
    private string format;
    private ColumnStyle style;
    private ValueList valueList;
    private object editorComponent;
    private Activation cellActivation;
    private CellClickAction cellClickAction;
    private int width, minWidth, maxWidth;
    private Appearance cellAppearance;

    internal UltraGridColumn(UltraGridBand band, PropertyDescriptor property)
    {
        Band = band; Property = property;
        Index = band.Columns.Count;
        Key = property.Name;
        DataType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;
        Header = new ColumnHeader(this, property.DisplayName);
    }

    private void Touch() { Band.Layout.Touch(); }

    public UltraGridBand Band { get; }
    public int Index { get; }
    public string Key { get; }
    public Type DataType { get; }
    public ColumnHeader Header { get; }
    public bool Hidden { get => hidden; set { hidden = value; Touch(); } }
    public string Format { get => format; set { format = value; Touch(); } }
    public ColumnStyle Style { get => style; set { style = value; Touch(); } }
    public ValueList ValueList { get => valueList; set { valueList = value; Touch(); } }
    public object EditorComponent { get => editorComponent; set { editorComponent = value; Touch(); } }
    public ButtonDisplayStyle ButtonDisplayStyle { get; set; }
    public Activation CellActivation { get => cellActivation; set { cellActivation = value; Touch(); } }
    public CellClickAction CellClickAction { get => cellClickAction; set { cellClickAction = value; Touch(); } }
    public int MinWidth { get => minWidth; set { minWidth = value; Touch(); } }
    public int MaxWidth { get => maxWidth; set { maxWidth = value; Touch(); } }

    // The width in pixels; 0 until set or sized, which lets the grid size it.
    public int Width
    {
        get => width;
        set { width = Math.Max(0, value); Touch(); }
    }

    internal void SetWidthSilently(int w) { width = w; }

    internal int ClampedWidth(int w) => Math.Max(minWidth, maxWidth > 0 ? Math.Min(maxWidth, w) : w);

    public Appearance CellAppearance
    {
        get => cellAppearance ?? (cellAppearance = Band.Layout.Wire(new Appearance()));
        set => cellAppearance = Band.Layout.Wire(value);
    }

    internal Appearance CellAppearanceIfSet => cellAppearance;

    public Size CellSizeResolved => new Size(Band.Layout.Grid?.ShownWidth(this) ?? width, Band.Layout.Grid?.RowHeight ?? 20);

    // Sizes the column to the widest text of its shown rows, and of its caption when asked.
    public void PerformAutoResize(PerformAutoSizeType autoSizeType, bool includeHeader)
    {
        // autoSizeType is ignored. Every unhidden data row of the band is measured, whereas
        // Infragistics measures only the rows in view when it is VisibleRows.
        var grid = Band.Layout.Grid;
        var font = grid?.Font ?? Control.DefaultFont;
        int w = includeHeader ? TextRenderer.MeasureText(Header.Caption ?? "", font).Width : 0;
        if (grid != null)
            foreach (var row in grid.AllDataRows().Where(r => r.Band == Band && !r.Hidden))
                w = Math.Max(w, DataType == typeof(bool) ? 16 : TextRenderer.MeasureText(row.Cells[this].Text, font).Width);
        Width = ClampedWidth(w + 10);
    }

    public override string ToString() => Key;
}

public class ColumnHeader
{
    private readonly UltraGridColumn column;
    private string caption;
    private Appearance appearance;

    internal ColumnHeader(UltraGridColumn column, string caption) { this.column = column; this.caption = caption; }

    public string Caption { get => caption; set { caption = value; column.Band.Layout.Touch(); } }

    public Appearance Appearance
    {
        get => appearance ?? (appearance = column.Band.Layout.Wire(new Appearance()));
        set => appearance = column.Band.Layout.Wire(value);
    }

    internal Appearance AppearanceIfSet => appearance;

    // The column's place among its band's columns; setting it moves the column there.
    public int VisiblePosition
    {
        get => column.Band.Columns.Order.IndexOf(column);
        set
        {
            var order = column.Band.Columns.Order;
            order.Remove(column);
            order.Insert(Math.Max(0, Math.Min(value, order.Count)), column);
            column.Band.Layout.Touch();
        }
    }
}
