// Stand-in for Infragistics.Win (the shared part of the Infragistics WinForms controls): the
// appearance objects, value lists, UI elements and enums that the callers use.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win;

/// <summary>
/// Imitates the Infragistics.Win types the callers use: appearance and font settings whose color,
/// alignment and font setters raise an internal Changed callback, value lists that map data values
/// to display text, UI elements that answer hit tests through a Locate delegate, and chains of
/// property-change records. Alignment and Apply turn the settings into WinForms alignment and font
/// values.
/// </summary>
public enum DefaultableBoolean { Default, True, False }
public enum HAlign { Default, Left, Center, Right }
public enum GradientStyle { Default, None, Vertical, Horizontal }
public enum GradientAlignment { Default, Element }
public enum Alpha { Default, Transparent }
public enum UIElementBorderStyle { Default, None }
public enum AlphaBlendMode { Default, Disabled, Standard }
public enum EditorWithComboValueSource { Default, CheckedItems }
public enum ItemCheckArea { Default, Item }

public class Appearance
{
    private Color backColor, backColor2, borderColor, borderColor3DBase, foreColor;
    private HAlign textHAlign;
    private string textVAlign = "";
    internal Action Changed;

    public Appearance() { FontData = new FontData(this); }

    internal void OnChanged() { Changed?.Invoke(); }

    public Color BackColor { get => backColor; set { backColor = value; OnChanged(); } }
    public Color BackColor2 { get => backColor2; set { backColor2 = value; OnChanged(); } }
    public GradientStyle BackGradientStyle { get; set; }
    public GradientAlignment BackGradientAlignment { get; set; }
    public Color BorderColor { get => borderColor; set { borderColor = value; OnChanged(); } }
    public Color BorderColor3DBase { get => borderColor3DBase; set { borderColor3DBase = value; OnChanged(); } }
    public Alpha BorderAlpha { get; set; }
    public Alpha ThemedElementAlpha { get; set; }
    public Color ForeColor { get => foreColor; set { foreColor = value; OnChanged(); } }
    public FontData FontData { get; }
    public HAlign TextHAlign { get => textHAlign; set { textHAlign = value; OnChanged(); } }

    public string TextHAlignAsString
    {
        get => textHAlign.ToString();
        set => TextHAlign = Enum.TryParse(value, true, out HAlign h) ? h : HAlign.Default;
    }

    public string TextVAlignAsString { get => textVAlign; set { textVAlign = value ?? ""; OnChanged(); } }

    // The WinForms alignment for these settings, or the fallback where none is set.
    internal DataGridViewContentAlignment Alignment(DataGridViewContentAlignment fallback)
    {
        if (textHAlign == HAlign.Default && textVAlign == "") return fallback;
        string v = textVAlign == "" ? "Middle" : textVAlign;
        string h = textHAlign == HAlign.Default ? "Left" : textHAlign.ToString();
        return Enum.TryParse(v + h, true, out DataGridViewContentAlignment a) ? a : fallback;
    }
}

public class FontData
{
    private readonly Appearance owner;
    private string name;
    private DefaultableBoolean bold;
    private float sizeInPoints;

    internal FontData(Appearance owner) { this.owner = owner; }

    public string Name { get => name; set { name = value; owner.OnChanged(); } }
    public DefaultableBoolean Bold { get => bold; set { bold = value; owner.OnChanged(); } }
    public float SizeInPoints { get => sizeInPoints; set { sizeInPoints = value; owner.OnChanged(); } }

    public string BoldAsString
    {
        get => bold.ToString();
        set => Bold = Enum.TryParse(value, true, out DefaultableBoolean b) ? b : DefaultableBoolean.Default;
    }

    // The font these settings make from a base font, or the base font when none is set.
    internal Font Apply(Font baseFont)
    {
        if (string.IsNullOrEmpty(name) && bold == DefaultableBoolean.Default && sizeInPoints <= 0) return baseFont;
        var style = bold == DefaultableBoolean.Default ? baseFont.Style
            : bold == DefaultableBoolean.True ? baseFont.Style | FontStyle.Bold : baseFont.Style & ~FontStyle.Bold;
        return new Font(string.IsNullOrEmpty(name) ? baseFont.FontFamily.Name : name,
            sizeInPoints > 0 ? sizeInPoints : baseFont.SizeInPoints, style);
    }
}

public class ValueList
{
    public ValueList() { ValueListItems = new ValueListItemsCollection(); }
    public ValueListItemsCollection ValueListItems { get; }
    public int MaxDropDownItems { get; set; } = 8;

    internal string TextOf(object value)
    {
        foreach (ValueListItem i in ValueListItems)
            if (Equals(i.DataValue, value) || (i.DataValue != null && value != null && i.DataValue.ToString() == value.ToString()))
                return i.DisplayText;
        return null;
    }
}

public class ValueListItem
{
    public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; DisplayText = displayText; }
    public object DataValue { get; set; }
    public string DisplayText { get; set; }
    public override string ToString() => DisplayText;
}

public class ValueListItemsCollection : IEnumerable
{
    private readonly List<ValueListItem> items = new List<ValueListItem>();
    public int Count => items.Count;
    public ValueListItem this[int index] => items[index];

    public ValueListItem Add(object dataValue, object displayText)
    {
        var item = new ValueListItem(dataValue, displayText == null || displayText is DBNull ? "" : displayText.ToString());
        items.Add(item);
        return item;
    }

    public IEnumerator GetEnumerator() => items.GetEnumerator();
}

// A part of a control under a point, with the grid row and cell it belongs to.
public class UIElement
{
    private readonly object[] contexts;

    internal UIElement(object selectableItem, params object[] contexts)
    {
        SelectableItem = selectableItem;
        this.contexts = contexts;
    }

    // The row or cell the user can select here, or null over headers and empty space.
    public object SelectableItem { get; }

    public UIElement ElementFromPoint(Point point) => Locate == null ? this : Locate(point);

    internal Func<Point, UIElement> Locate;

    public object GetContext(Type type) => GetContext(type, false);

    /// <summary>
    /// checkParentElementContexts is ignored in this stub, so only this element's own contexts are
    /// searched, whereas Infragistics also looks through parent elements when it is true.
    /// </summary>
    public object GetContext(Type type, bool checkParentElementContexts)
    {
        foreach (var c in contexts)
            if (c != null && type.IsInstanceOfType(c)) return c;
        return null;
    }
}

public class PropertyChangedEventArgs : EventArgs
{
    public PropertyChangedEventArgs(PropChangeInfo changeInfo) { ChangeInfo = changeInfo; }
    public PropChangeInfo ChangeInfo { get; }
}

// One link of a chain of property changes: the object, the property, and the change that caused it.
public class PropChangeInfo
{
    public PropChangeInfo(object source, object propId, PropChangeInfo trigger)
    {
        Source = source; PropId = propId; Trigger = trigger;
    }

    public object Source { get; }
    public object PropId { get; }
    public PropChangeInfo Trigger { get; }

    // The link of this chain that changed the given property, or null.
    public PropChangeInfo FindPropId(object propId)
    {
        for (var p = this; p != null; p = p.Trigger)
            if (Equals(p.PropId, propId)) return p;
        return null;
    }

    // The first change of the chain whose source is of the given object (any when null).
    public PropChangeInfo FindTrigger(object source)
    {
        PropChangeInfo found = null;
        for (var p = this; p != null; p = p.Trigger)
            if (source == null || Equals(p.Source, source)) found = p;
        return found;
    }
}
