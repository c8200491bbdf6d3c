/*
 * Holds the source text of three summary event scripts, each empty by default. MethodScript ties
 * each property to a non-public instance method of XRSummary.EventMethods, so a default script can
 * be generated from that method.
 */
using System.ComponentModel;
using DevExpress.XtraReports.Native;
using DevExpress.Utils.Design;
using DevExpress.XtraReports.Design;
using System.Drawing.Design;

namespace DevExpress.XtraReports.UI {
	[TypeConverter(typeof(UniversalTypeConverterEx))]
	public class XRSummaryEvents : XRScriptsBase {
		private string rowChanged = string.Empty;
		private string getResult = string.Empty;
		private string reset = string.Empty;

		/// <summary>
		/// The name given to MethodScript must match a non-public instance method on
		/// XRSummary.EventMethods, since that is the lookup the attribute makes.
		/// </summary>
		[DefaultValue(""), Editor(typeof(ScriptEditor), typeof(UITypeEditor)), NotifyParentProperty(true)]
		[MethodScript(typeof(XRSummary.EventMethods), "RowChanged"), Description("")]
		public string OnRowChanged {
			get { return rowChanged; }
			set { rowChanged = value; }
		}
		[DefaultValue(""), Editor(typeof(ScriptEditor), typeof(UITypeEditor)), NotifyParentProperty(true)]
		[MethodScript(typeof(XRSummary.EventMethods), "GetResult"), Description("")]
		public string OnGetResult {
			get { return getResult; }
			set { getResult = value; }
		}
		[DefaultValue(""), Editor(typeof(ScriptEditor), typeof(UITypeEditor)), NotifyParentProperty(true)]
		[MethodScript(typeof(XRSummary.EventMethods), "Reset"), Description("")]
		public string OnReset {
			get { return reset; }
			set { reset = value; }
		}
	}

	/// <summary>
	/// Swaps the inherited converter for ExpandableObjectConverter so the scripts expand as nested
	/// properties.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class XRSummaryScripts : XRSummaryEvents {
	}
}
