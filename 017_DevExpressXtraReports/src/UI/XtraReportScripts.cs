/*
 * Adds three report-level event scripts to the band scripts. Each is stored as source text that
 * starts empty and can be edited in the property grid. Each EventScript attribute names an event
 * on the given type, and that event's delegate Invoke signature shapes the generated default
 * script.
 */
using System.ComponentModel;
using System.Drawing.Design;
using DevExpress.XtraReports.Design;
using DevExpress.XtraReports.Native;

namespace DevExpress.XtraReports.UI {
	/// <summary>
	/// Deriving from BandScripts keeps the location, parent and print-on-page scripts hidden while
	/// these three stay visible.
	/// </summary>
	public class XtraReportScripts : BandScripts {
		protected string bandHeightChanged = string.Empty;
		protected string dataSourceRowChanged = string.Empty;
		protected string fillEmptySpace = string.Empty;

		[DefaultValue(""), Editor(typeof(ScriptEditor), typeof(UITypeEditor)), NotifyParentProperty(true)]
		[EventScript(typeof(XtraReportBase), "BandHeightChanged")]
		[Browsable(true), EditorBrowsable(EditorBrowsableState.Always), Description("Gets or sets the code of the script used to handle the XtraReportBase.BandHeightChanged event.")]
		public string OnBandHeightChanged {
			get { return bandHeightChanged; }
			set { bandHeightChanged = value; }
		}
		/// <summary>
		/// Unlike the other two, this event is resolved on XtraReport rather than XtraReportBase.
		/// </summary>
		[DefaultValue(""), Editor(typeof(ScriptEditor), typeof(UITypeEditor)), NotifyParentProperty(true)]
		[EventScript(typeof(XtraReport), "FillEmptySpace")]
		[Browsable(true), EditorBrowsable(EditorBrowsableState.Always), Description("Gets or sets the code of the script used to handle the XtraReport.FillEmptySpace event.")]
		public string OnFillEmptySpace {
			get { return fillEmptySpace; }
			set { fillEmptySpace = value; }
		}
		[DefaultValue(""), Editor(typeof(ScriptEditor), typeof(UITypeEditor)), NotifyParentProperty(true)]
		[EventScript(typeof(XtraReportBase), "DataSourceRowChanged")]
		[Browsable(true), EditorBrowsable(EditorBrowsableState.Always), Description("Gets or sets the code of the script used to handle the XtraReportBase.DataSourceRowChanged event.")]
		public string OnDataSourceRowChanged {
			get { return dataSourceRowChanged; }
			set { dataSourceRowChanged = value; }
		}
		/// <summary>
		/// Internal, so instances are created only within this assembly, each bound to its owning
		/// control.
		/// </summary>
		internal XtraReportScripts(XRControl control) : base(control) {
		}
	}
}
