// Stand-in for Infragistics.Win.UltraWinEditors.UltraWinCalc: a working four-function calculator.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors.UltraWinCalc;

public class CalculatorButton
{
    internal CalculatorButton(string text) { Text = text; }
    public string Text { get; }
}

public class CalculatorButtonEventArgs : EventArgs
{
    internal CalculatorButtonEventArgs(CalculatorButton button) { Button = button; }
    public CalculatorButton Button { get; }
}

// A four-function calculator worked by its buttons, the keyboard or PushButton.
public class UltraCalculator : Control, ISupportInitialize
{
    private static readonly string[][] keys =
    {
        new[] { "7", "8", "9", "/", "C" },
        new[] { "4", "5", "6", "*", "CE" },
        new[] { "1", "2", "3", "-", "Back" },
        new[] { "0", "+/-", ".", "+", "=" },
    };

    private readonly Label display;
    private readonly TableLayoutPanel pad;
    private decimal accumulator;
    private string pendingOp;
    private string entry = "0";
    private bool fresh = true;

    public UltraCalculator()
    {
        SetStyle(ControlStyles.Selectable, true);
        TabStop = true;
        display = new Label { Dock = DockStyle.Top, Height = 30, TextAlign = ContentAlignment.MiddleRight, BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D,
            BackColor = SystemColors.Window, Font = new Font(FontFamily.GenericSansSerif, 12f) };
        pad = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 5, RowCount = 4 };
        for (int i = 0; i < 5; i++) pad.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 20));
        for (int i = 0; i < 4; i++) pad.RowStyles.Add(new RowStyle(SizeType.Percent, 25));
        for (int r = 0; r < keys.Length; r++)
            for (int c = 0; c < keys[r].Length; c++)
            {
                var b = new PadButton { Text = keys[r][c], Dock = DockStyle.Fill, Margin = new Padding(2) };
                b.Click += (s, e) => { PushButton(((Button)s).Text); Focus(); };
                pad.Controls.Add(b, c, r);
            }
        Controls.Add(pad);
        Controls.Add(display);
        Redisplay();
    }

    public event EventHandler<CalculatorButtonEventArgs> AfterButtonClicked;
    public event EventHandler AfterCalculationComplete;

    /// <summary>
    /// Only stored: the calculator draws no border in this style, unlike Infragistics controls,
    /// which draw their border in the chosen style.
    /// </summary>
    public UIElementBorderStyle BorderStyle { get; set; }

    public string DisplayString => entry.Replace(".", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator);

    public decimal DisplayValue => decimal.Parse(entry, NumberStyles.Number, CultureInfo.InvariantCulture);

    public override string Text
    {
        get => DisplayString;
        set { if (value != null) ParseString(value); }
    }

    // Shows a number typed in the current culture's format; text that is no number leaves the display as it is.
    public void ParseString(string text)
    {
        if (!decimal.TryParse(text, NumberStyles.Number, CultureInfo.CurrentCulture, out var d)) return;
        entry = Format(d);
        fresh = true;
        Redisplay();
    }

    // Presses a key: a digit, ".", "+/-", an operator (+ - * /), "=", "C", "CE" or "Back".
    public void PushButton(string key)
    {
        switch (key)
        {
            case "0": case "1": case "2": case "3": case "4": case "5": case "6": case "7": case "8": case "9":
                if (fresh || entry == "0") entry = key;
                else if (entry.Length < 28) entry += key;
                fresh = false;
                break;
            case ".":
                if (fresh) entry = "0.";
                else if (!entry.Contains(".")) entry += ".";
                fresh = false;
                break;
            case "+/-":
                entry = entry.StartsWith("-") ? entry.Substring(1) : entry == "0" ? entry : "-" + entry;
                break;
            case "Back":
                entry = fresh || entry.TrimStart('-').Length <= 1 ? "0" : entry.Substring(0, entry.Length - 1);
                break;
            case "CE":
                entry = "0";
                fresh = true;
                break;
            case "C":
                accumulator = 0;
                pendingOp = null;
                entry = "0";
                fresh = true;
                break;
            case "+": case "-": case "*": case "/":
                if (pendingOp != null && !fresh) Calculate();
                else if (pendingOp == null) accumulator = DisplayValue;
                pendingOp = key;
                fresh = true;
                break;
            case "=":
                if (pendingOp != null) Calculate();
                pendingOp = null;
                fresh = true;
                break;
            default:
                return;
        }
        Redisplay();
        AfterButtonClicked?.Invoke(this, new CalculatorButtonEventArgs(new CalculatorButton(key)));
        if (key == "=") AfterCalculationComplete?.Invoke(this, EventArgs.Empty);
    }

    private void Calculate()
    {
        decimal x = DisplayValue;
        try
        {
            switch (pendingOp)
            {
                case "+": accumulator += x; break;
                case "-": accumulator -= x; break;
                case "*": accumulator *= x; break;
                case "/": accumulator = x == 0 ? 0 : accumulator / x; break;
            }
        }
        catch (OverflowException) { accumulator = 0; }
        entry = Format(accumulator);
    }

    private static string Format(decimal d) => (d / 1.0000000000000000000000000000m).ToString(CultureInfo.InvariantCulture);

    private void Redisplay() { display.Text = DisplayString; }

    public void BeginInit() { }
    public void EndInit() { }

    protected override bool IsInputKey(Keys keyData) => (keyData & Keys.KeyCode) == Keys.Enter || base.IsInputKey(keyData);

    protected override void OnKeyDown(KeyEventArgs e)
    {
        base.OnKeyDown(e);
        if (e.Handled || e.Control) return;
        if (e.KeyCode == Keys.Enter) { PushButton("="); e.Handled = true; }
        else if (e.KeyCode == Keys.Delete) { PushButton("CE"); e.Handled = true; }
        else if (e.KeyCode == Keys.Back) { PushButton("Back"); e.Handled = true; }
    }

    protected override void OnKeyPress(KeyPressEventArgs e)
    {
        base.OnKeyPress(e);
        if (e.Handled) return;
        char c = e.KeyChar;
        string key = char.IsDigit(c) ? c.ToString() : c == '.' || c == ',' ? "." : "+-*/=".IndexOf(c) >= 0 ? c.ToString() : null;
        if (key != null) { PushButton(key); e.Handled = true; }
    }

    // A button that never takes the focus, so keys keep going to the calculator.
    private sealed class PadButton : Button
    {
        public PadButton() { SetStyle(ControlStyles.Selectable, false); TabStop = false; }
    }
}
