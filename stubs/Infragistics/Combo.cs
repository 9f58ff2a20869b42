// Stand-in for Infragistics.Win.UltraWinGrid.UltraCombo: a list of choices (optionally with check
// boxes) used as a grid cell's editor; the grid drops its items down for the cell.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid;

public class CheckedListSettings
{
    // The Boolean field of the combo's items that holds whether each item is checked.
    public string CheckStateMember { get; set; }
    public EditorWithComboValueSource EditorValueSource { get; set; }
    public ItemCheckArea ItemCheckArea { get; set; }
    public string ListSeparator { get; set; } = ", ";
}

public class UltraCombo : Control
{
    private object dataSource;

    public UltraCombo() { DisplayLayout = new UltraGridLayout(null); }

    public object DataSource
    {
        get => dataSource;
        set { dataSource = value; DisplayLayout.BuildBands(GridData.ToList(value)); }
    }

    public string DisplayMember { get; set; }
    public string ValueMember { get; set; }
    public UltraGridLayout DisplayLayout { get; }
    public CheckedListSettings CheckedListSettings { get; } = new CheckedListSettings();
    public int MaxDropDownItems { get; set; } = 8;

    private IList Items => GridData.ToList(dataSource) ?? new object[0];

    private object Field(object item, string member)
    {
        if (string.IsNullOrEmpty(member)) return item;
        var pd = GridData.ItemProperties(Items, new PropertyDescriptor[0]).Find(member, true);
        return pd == null ? item : pd.GetValue(item);
    }

    internal IEnumerable<KeyValuePair<object, string>> Choices() =>
        Items.Cast<object>().Select(i => new KeyValuePair<object, string>(Field(i, ValueMember), Convert.ToString(Field(i, DisplayMember))));

    // The values a cell value stands for: a list of them, or the text joined by the list separator.
    internal IEnumerable<object> CheckedValues(object cellValue)
    {
        if (cellValue is IList list && !(cellValue is Array)) return list.Cast<object>();
        if (GridData.IsEmpty(cellValue)) return new object[0];
        return Convert.ToString(cellValue).Split(new[] { CheckedListSettings.ListSeparator }, StringSplitOptions.RemoveEmptyEntries).Select(s => (object)s.Trim());
    }

    // The cell value for the checked values; the items' check field is set to match.
    internal object ValueFor(List<object> picked, Type cellType)
    {
        var member = CheckedListSettings.CheckStateMember;
        if (!string.IsNullOrEmpty(member))
        {
            var pd = GridData.ItemProperties(Items, new PropertyDescriptor[0]).Find(member, true);
            if (pd != null)
                foreach (var item in Items.Cast<object>())
                {
                    pd.SetValue(item, picked.Any(p => Equals(Convert.ToString(p), Convert.ToString(Field(item, ValueMember)))));
                    (item as IEditableObject)?.EndEdit();
                }
        }
        if (cellType == typeof(string)) return string.Join(CheckedListSettings.ListSeparator, picked);
        return picked;
    }

    // The shown text for a value, or for each checked value joined; null when no item has it.
    internal string TextFor(object value)
    {
        var choices = Choices().ToList();
        string One(object v) => choices.Where(c => Equals(Convert.ToString(c.Key), Convert.ToString(v))).Select(c => c.Value).FirstOrDefault();
        if (value is IList list && !(value is Array))
            return string.Join(CheckedListSettings.ListSeparator, list.Cast<object>().Select(v => One(v) ?? Convert.ToString(v)));
        return One(value);
    }
}
