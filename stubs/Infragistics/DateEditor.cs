// Stand-in for Infragistics.Win.UltraWinEditors.UltraDateTimeEditor: a date box over a TextBox
// with a drop-down MonthCalendar.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors;

// A date box: Value is a DateTime or null (blank); the text is shown in FormatString.
public class UltraDateTimeEditor : TextBox, ISupportInitialize
{
    private readonly Button dropButton;
    private object value;
    private string formatString = "d";

    public UltraDateTimeEditor()
    {
        dropButton = new Button { Dock = DockStyle.Right, Width = 18, Text = "v", TabStop = false, FlatStyle = FlatStyle.Flat, Cursor = Cursors.Default };
        dropButton.FlatAppearance.BorderSize = 0;
        dropButton.Click += (s, e) => DropDown();
        Controls.Add(dropButton);
    }

    public event CancelEventHandler BeforeDropDown;
    public event EventHandler AfterCloseUp;
    public event EventHandler ValueChanged;

    public object Value
    {
        get => value;
        set
        {
            object v = value == null || value is DBNull ? null : (object)Convert.ToDateTime(value, CultureInfo.CurrentCulture);
            bool changed = !Equals(v, this.value);
            this.value = v;
            ShowText();
            if (changed) ValueChanged?.Invoke(this, EventArgs.Empty);
        }
    }

    /// <summary>The value as a date; setting it sets Value.</summary>
    public DateTime DateTime
    {
        get => value == null ? DateTime.Today : (DateTime)value;
        set => Value = value;
    }

    public string FormatString
    {
        get => formatString;
        set { formatString = string.IsNullOrEmpty(value) ? "d" : value; ShowText(); }
    }

    // The input mask the date is typed in; the typed text is read with FormatString or the culture's formats.
    public string MaskInput { get; set; }

    public void BeginInit() { }
    public void EndInit() { }

    private void ShowText() { base.Text = value is DateTime d ? d.ToString(formatString, CultureInfo.CurrentCulture) : ""; }

    // Reads the typed text: blank clears the value, a date sets it, anything else puts the old text back.
    private void ReadText()
    {
        string t = base.Text.Trim();
        if (t.Length == 0) Value = null;
        else if (DateTime.TryParseExact(t, formatString, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out var d)
                 || DateTime.TryParse(t, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out d))
            Value = d;
        else ShowText();
    }

    protected override void OnLeave(EventArgs e)
    {
        if (!ReadOnly) ReadText();
        base.OnLeave(e);
    }

    protected override void OnKeyDown(KeyEventArgs e)
    {
        if (e.Alt && e.KeyCode == Keys.Down) { DropDown(); e.Handled = true; }
        base.OnKeyDown(e);
    }

    protected override void OnReadOnlyChanged(EventArgs e)
    {
        dropButton.Enabled = !ReadOnly;
        base.OnReadOnlyChanged(e);
    }

    // Drops the calendar down (unless BeforeDropDown cancels); a picked day becomes the value.
    private void DropDown()
    {
        if (ReadOnly) return;
        var e = new CancelEventArgs();
        BeforeDropDown?.Invoke(this, e);
        if (e.Cancel) return;
        var calendar = new MonthCalendar { MaxSelectionCount = 1 };
        if (value is DateTime d) calendar.SetDate(d);
        var drop = new ToolStripDropDown { Padding = Padding.Empty };
        drop.Items.Add(new ToolStripControlHost(calendar) { Margin = Padding.Empty, Padding = Padding.Empty });
        calendar.DateSelected += (s, a) => { Value = a.Start.Date; drop.Close(); };
        drop.Closed += (s, a) => AfterCloseUp?.Invoke(this, EventArgs.Empty);
        drop.Show(this, new Point(0, Height));
    }
}
