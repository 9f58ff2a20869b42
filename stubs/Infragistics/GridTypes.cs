// Stand-in for Infragistics.Win.UltraWinGrid: the enums and event data of the grid that the
// callers use.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;

namespace Infragistics.Win.UltraWinGrid;

public enum AllowAddNew { Default, No, TemplateOnBottom, TemplateOnTop, FixedAddRowOnTop }
public enum AllowColSwapping { Default, NotAllowed }
public enum AllowColSizing { Default, Synchronized }
public enum AllowRowSummaries { Default, False, True }
public enum FilterUIType { Default, FilterRow }
public enum RowFilterMode { Default, AllRowsInBand }
public enum RowFilterAction { Default, HideFilteredOutRows }
/// <summary>
/// The library's ViewStyleBand also has Horizontal; this stub knows only the vertical and group-by
/// views.
/// </summary>
public enum ViewStyleBand { Vertical, OutlookGroupBy }
public enum ShowExpansionIndicator { Default, CheckOnExpand }
public enum ScrollStyle { Default, Immediate }
public enum ScrollBounds { Default, ScrollToFill }
public enum RowConnectorStyle { Default, Dashed }
public enum RowSizing { Default, Fixed }
public enum HeaderClickAction { Default, SortMulti }
public enum GroupBySummaryDisplayStyle { Default, SummaryCells }
public enum UpdateMode { Default, OnCellChange }
public enum UltraGridAction { BelowCell, AboveCell, EnterEditMode }
public enum RowScrollAction { LineUp, LineDown }
public enum PerformAutoSizeType { VisibleRows }
public enum PropertyIds { SyncWithCurrencyManager, Width, Header_VisiblePosition }
public enum SelectType { Default, Single, None, ExtendedAutoDrag }
public enum CellClickAction { Default, RowSelect, Edit, EditAndSelectText }
/// <summary>
/// The library's Activation also has ActivateOnly and Disabled; here a cell or column is either
/// editable or not.
/// </summary>
public enum Activation { AllowEdit, NoEdit }
public enum ColumnStyle { Default, EditButton, DropDown, DropDownValidate, Image }
public enum AutoFitStyle { None, ResizeAllColumns }
public enum Scrollbars { Both, Vertical }
public enum SummaryType { Sum, Custom, Formula }
public enum SummaryPosition { Default, UseSummaryPositionColumn }

[Flags]
public enum SummaryDisplayAreas { None = 0, BottomFixed = 1, GroupByRowsFooter = 2, RootRowsFootersOnly = 4 }

/// <summary>
/// Only the comparisons the callers use are here; the library's operator set also has pattern and
/// text ones such as Like, StartsWith and DoesNotContain.
/// </summary>
public enum FilterComparisionOperator { Equals, NotEquals, LessThan, LessThanOrEqualTo, GreaterThan, GreaterThanOrEqualTo, Contains }

[Flags]
public enum GridRowType { DataRow = 1, GroupByRow = 2 }

public class RowEventArgs : EventArgs
{
    public RowEventArgs(UltraGridRow row) { Row = row; }
    public UltraGridRow Row { get; }
}

public class CancelableRowEventArgs : CancelEventArgs
{
    public CancelableRowEventArgs(UltraGridRow row) { Row = row; }
    public UltraGridRow Row { get; }
}

public class CellEventArgs : EventArgs
{
    public CellEventArgs(UltraGridCell cell) { Cell = cell; }
    public UltraGridCell Cell { get; }
}

public class InitializeLayoutEventArgs : EventArgs
{
    public InitializeLayoutEventArgs(UltraGridLayout layout) { Layout = layout; }
    public UltraGridLayout Layout { get; }
}

public class InitializeRowEventArgs : EventArgs
{
    public InitializeRowEventArgs(UltraGridRow row) { Row = row; }
    public UltraGridRow Row { get; }
}

public class BeforeRowsDeletedEventArgs : CancelEventArgs
{
    public BeforeRowsDeletedEventArgs(UltraGridRow[] rows) { Rows = rows; }
    public UltraGridRow[] Rows { get; }
    public bool DisplayPromptMsg { get; set; } = true;
}

public class AfterSelectChangeEventArgs : EventArgs { }

public class CellDataErrorEventArgs : EventArgs
{
    public CellDataErrorEventArgs(UltraGridCell cell, Exception error) { Cell = cell; Error = error; }
    public UltraGridCell Cell { get; }
    public Exception Error { get; }
    public bool RaiseErrorEvent { get; set; } = true;
    public bool RestoreOriginalValue { get; set; } = true;
    public bool StayInEditMode { get; set; }
}

public class BeforeRowFilterChangedEventArgs : CancelEventArgs
{
    public BeforeRowFilterChangedEventArgs(ColumnFilter newColumnFilter) { NewColumnFilter = newColumnFilter; }
    public ColumnFilter NewColumnFilter { get; }
}

public class CancelablePrintPreviewEventArgs : CancelEventArgs
{
    internal CancelablePrintPreviewEventArgs(LogicalPageLayoutInfo info, UltraGridLayout layout)
    {
        DefaultLogicalPageLayoutInfo = info; PrintLayout = layout;
    }

    public LogicalPageLayoutInfo DefaultLogicalPageLayoutInfo { get; }
    public UltraGridLayout PrintLayout { get; }
}

public class LogicalPageLayoutInfo
{
    // How many pages wide the columns may take; 0 lets them run on.
    public int FitWidthToPages { get; set; }
}

public class SelectedRowsCollection : IEnumerable
{
    internal readonly List<UltraGridRow> List = new List<UltraGridRow>();
    public int Count => List.Count;
    public UltraGridRow this[int index] => List[index];
    public IEnumerator GetEnumerator() => List.ToArray().GetEnumerator();
}

public class Selected
{
    internal Selected() { }
    public SelectedRowsCollection Rows { get; } = new SelectedRowsCollection();
}

public class RowEnumerator : IEnumerator
{
    private readonly IList<UltraGridRow> rows;
    private int pos = -1;

    internal RowEnumerator(IList<UltraGridRow> rows) { this.rows = rows; }

    public UltraGridRow Current => rows[pos];
    object IEnumerator.Current => Current;
    public bool MoveNext() => ++pos < rows.Count;
    public void Reset() { pos = -1; }
}

public interface ICustomSummaryCalculator
{
    void BeginCustomSummary(SummarySettings summarySettings, RowsCollection rows);
    void AggregateCustomSummary(SummarySettings summarySettings, UltraGridRow row);
    object EndCustomSummary(SummarySettings summarySettings, RowsCollection rows);
}
