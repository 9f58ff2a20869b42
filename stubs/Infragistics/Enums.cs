// Stand-in for two small Infragistics namespaces the callers name: the tab layout style and the
// PDF page orientation.
namespace Infragistics.Win.UltraWinTabs
{
    public enum TabLayoutStyle { Default, SingleRowSizeToFit }
}

namespace Infragistics.Documents.Reports.Report
{
    public enum PageOrientation { Portrait, Landscape }
}
