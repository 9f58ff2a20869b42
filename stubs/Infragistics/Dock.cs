// Stand-in for Infragistics.Win.UltraWinDock: the dock manager and its tab areas; the forms that
// have one dock no panes, so the areas stay empty.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinDock;

// Docks panes on a host form; the forms here dock none, so it only records its host.
public class UltraDockManager : Component, ISupportInitialize
{
    public UltraDockManager() { }
    public UltraDockManager(IContainer container) { container?.Add(this); }
    public Control HostControl { get; set; }
    public void BeginInit() { }
    public void EndInit() { }
}

// The strip along a form's edge that holds unpinned panes' tabs; empty without panes.
public class UnpinnedTabArea : Control
{
    public UltraDockManager Owner { get; set; }
}

// The area an unpinned pane flies out into; hidden while no pane flies out.
public class AutoHideControl : Control
{
    public AutoHideControl() { Visible = false; }
    public UltraDockManager Owner { get; set; }
}
