// Stand-in for Infragistics.Win.UltraWinTabControl: a tab control over WinForms' TabControl whose
// tabs (UltraTab) each own a page (UltraTabPageControl), with a shared-controls page shown on
// whichever tab is selected.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTabControl;

public enum ViewStyle { Default, VisualStudio, Office2003 }

// Wizard hides the tab headers; the code moves between the pages.
public enum UltraTabControlStyle { Default, Wizard }

public class SelectedTabChangedEventArgs : EventArgs
{
    public SelectedTabChangedEventArgs(UltraTab tab, UltraTab previousSelectedTab) { Tab = tab; PreviousSelectedTab = previousSelectedTab; }
    public UltraTab Tab { get; }
    public UltraTab PreviousSelectedTab { get; }
}

public delegate void SelectedTabChangedEventHandler(object sender, SelectedTabChangedEventArgs e);

public class UltraTabPageControl : TabPage
{
    public UltraTab Tab { get; internal set; }
}

public class UltraTabSharedControlsPage : Panel { }

public class UltraTab
{
    private string text = "";
    private UltraTabPageControl page;


    public string Key { get; set; }
    public object Tag { get; set; }
    public UltraTabControl TabControl { get; internal set; }

    public string Text
    {
        get => text;
        set { text = value ?? ""; if (page != null) page.Text = text; }
    }

    // The tab's page; a tab added without one gets a new page.
    public UltraTabPageControl TabPage
    {
        get => page;
        set
        {
            page = value;
            if (page != null) { page.Tab = this; page.Text = text; }
            TabControl?.SyncPages();
        }
    }

    public int Index => TabControl?.Tabs.List.IndexOf(this) ?? -1;

    public bool Selected
    {
        get => TabControl != null && TabControl.SelectedTab == this;
        set { if (value && TabControl != null) TabControl.SelectedTab = this; }
    }
}

public class UltraTabsCollection : IEnumerable
{
    private readonly UltraTabControl owner;
    internal readonly List<UltraTab> List = new List<UltraTab>();

    internal UltraTabsCollection(UltraTabControl owner) { this.owner = owner; }

    public int Count => List.Count;
    public UltraTab this[int index] => List[index];
    public UltraTab this[string key] => List.FirstOrDefault(t => t.Key == key) ?? throw new ArgumentException("Key not found: " + key, nameof(key));

    public UltraTab Add(UltraTab tab)
    {
        Attach(tab);
        owner.SyncPages();
        return tab;
    }


    public void AddRange(UltraTab[] tabs)
    {
        foreach (var t in tabs) Attach(t);
        owner.SyncPages();
    }

    private void Attach(UltraTab tab)
    {
        List.Add(tab);
        tab.TabControl = owner;
        if (tab.TabPage == null) tab.TabPage = new UltraTabPageControl();
    }

    public void Remove(UltraTab tab)
    {
        if (!List.Remove(tab)) return;
        tab.TabControl = null;
        owner.SyncPages();
    }

    public IEnumerator GetEnumerator() => List.ToArray().GetEnumerator();
}

public class SharedControlsCollection
{
    private readonly UltraTabControl owner;
    internal SharedControlsCollection(UltraTabControl owner) { this.owner = owner; }

    public void AddRange(Control[] controls)
    {
        foreach (var c in controls) owner.SharedControlsPage?.Controls.Add(c);
    }
}

/// <summary>
/// Unlike the library's UltraTabControl, which is not a WinForms TabControl, this one is, so
/// TabControl members such as TabPages, Multiline and SelectedIndex can be reached and WinForms
/// draws the tabs.
/// </summary>
public class UltraTabControl : TabControl, ISupportInitialize
{
    private readonly List<UltraTabPageControl> pending = new List<UltraTabPageControl>();
    private UltraTabSharedControlsPage sharedPage;
    private Appearance appearance;
    private UltraTabControlStyle style;
    private UltraTab lastSelected;
    private int quiet;

    public UltraTabControl() { Tabs = new UltraTabsCollection(this); SharedControls = new SharedControlsCollection(this); }
    public UltraTabControl(IContainer container) : this() { container?.Add(this); }

    public UltraTabsCollection Tabs { get; }
    public SharedControlsCollection SharedControls { get; }
    public event SelectedTabChangedEventHandler SelectedTabChanged;

    public new UltraTab SelectedTab
    {
        get => (base.SelectedTab as UltraTabPageControl)?.Tab;
        set
        {
            if (value?.TabPage == null || value.TabControl != this) return;
            base.SelectedTab = value.TabPage;
            RaiseIfChanged();
        }
    }

    public UltraTabSharedControlsPage SharedControlsPage
    {
        get => sharedPage;
        set { sharedPage = value; PlaceShared(); }
    }

    /// <summary>
    /// Only the BackColor of this appearance is used, and it is painted onto every page; the
    /// library's appearance also sets the tabs' fonts and colours.
    /// </summary>
    public new Appearance Appearance
    {
        get => appearance ?? (appearance = new Appearance());
        set { appearance = value; SyncPages(); }
    }

    /// <summary>
    /// ViewStyle and AlphaBlendMode are kept but nothing here reads them, whereas the library draws
    /// its tabs by the view style.
    /// </summary>
    public ViewStyle ViewStyle { get; set; }
    public AlphaBlendMode AlphaBlendMode { get; set; }

    /// <summary>
    /// Only SingleRowSizeToFit is told apart: it clears Multiline and any other style sets it, so a
    /// multi-row style reads back as Default rather than as it was set.
    /// </summary>
    public Infragistics.Win.UltraWinTabs.TabLayoutStyle TabLayoutStyle
    {
        get => Multiline ? Infragistics.Win.UltraWinTabs.TabLayoutStyle.Default : Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowSizeToFit;
        set => Multiline = value != Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowSizeToFit;
    }

    public UltraTabControlStyle Style
    {
        get => style;
        set
        {
            style = value;
            bool wizard = value == UltraTabControlStyle.Wizard;
            base.Appearance = wizard ? TabAppearance.FlatButtons : TabAppearance.Normal;
            SizeMode = wizard ? TabSizeMode.Fixed : TabSizeMode.Normal;
            // The headers shrink to a one-pixel strip of flat buttons rather than going away as
            // they do in the library's wizard style.
            ItemSize = wizard ? new Size(0, 1) : new Size(0, 18);
        }
    }

    public void BeginInit() { quiet++; }

    public void EndInit()
    {
        quiet--;
        lastSelected = SelectedTab;
        PlaceShared();
    }

    protected override Control.ControlCollection CreateControlsInstance() => new PageCollection(this);

    // Puts the tabs' pages into the control in the tabs' order.
    internal void SyncPages()
    {
        var want = Tabs.List.Select(t => t.TabPage).Where(p => p != null).ToList();
        pending.RemoveAll(want.Contains);
        if (appearance != null && !appearance.BackColor.IsEmpty) foreach (var p in want) p.BackColor = appearance.BackColor;
        if (!want.SequenceEqual(TabPages.Cast<TabPage>()))
        {
            var selected = SelectedTab;
            quiet++;
            try
            {
                TabPages.Clear();
                foreach (var p in want) TabPages.Add(p);
                if (selected != null && selected.TabControl == this) base.SelectedTab = selected.TabPage;
            }
            finally { quiet--; }
        }
        RaiseIfChanged();
    }

    protected override void OnSelectedIndexChanged(EventArgs e)
    {
        base.OnSelectedIndexChanged(e);
        RaiseIfChanged();
    }

    private void RaiseIfChanged()
    {
        if (quiet > 0) return;
        var now = SelectedTab;
        if (now == lastSelected) return;
        var previous = lastSelected;
        lastSelected = now;
        PlaceShared();
        SelectedTabChanged?.Invoke(this, new SelectedTabChangedEventArgs(now, previous));
    }

    // Shows the shared controls page behind the selected tab's own controls.
    private void PlaceShared()
    {
        var page = SelectedTab?.TabPage;
        if (sharedPage == null || page == null || sharedPage.Parent == page) return;
        sharedPage.Parent = page;
        sharedPage.Dock = DockStyle.Fill;
        sharedPage.SendToBack();
    }

    // Holds a page back until a tab owns it, and keeps the shared page out of the tab pages.
    private sealed class PageCollection : TabControl.ControlCollection
    {
        private readonly UltraTabControl owner;

        public PageCollection(UltraTabControl owner) : base(owner) { this.owner = owner; }

        public override void Add(Control value)
        {
            if (value is UltraTabSharedControlsPage shared)
            {
                if (owner.sharedPage == null) owner.SharedControlsPage = shared;
                return;
            }
            if (value is UltraTabPageControl page && (page.Tab == null || page.Tab.TabControl != owner || owner.TabPages.Contains(page)))
            {
                if (owner.TabPages.Contains(page)) return;
                if (!owner.pending.Contains(page)) owner.pending.Add(page);
                return;
            }
            base.Add(value);
        }
    }
}
