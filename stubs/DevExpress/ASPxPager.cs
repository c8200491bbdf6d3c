// Stand-in for the DevExpress 7.3 web controls (DevExpress.Web.ASPxPager), written from the callers in
// the web parts: the pager styles the grid's StylesPager holds (accepted and ignored).
using DevExpress.Web.ASPxClasses;

namespace DevExpress.Web.ASPxPager
{
    public class PagerTextStyle : AppearanceStyleBase { }
    public class PagerButtonStyle : AppearanceStyleBase { }
}
