// Stand-in for the DevExpress XtraReports classes (XRControl, Band, XtraReportBase, XtraReport,
// XRSummary), written from the callers in 017_DevExpressXtraReports.
using System;
using DevExpress.XtraReports.Native;

namespace DevExpress.XtraReports.UI {
	public class XRControl {
	}

	public class Band : XRControl {
		private BandScripts scripts;

		public BandScripts Scripts { get { return scripts ?? (scripts = CreateScripts()); } }

		internal virtual BandScripts CreateScripts() { return new BandScripts(this); }
	}

	// The events give the script attributes their handler signatures.
#pragma warning disable 0067
	public class XtraReportBase : Band {
		public event EventHandler BandHeightChanged;
		public event EventHandler DataSourceRowChanged;
	}

	public class XtraReport : XtraReportBase {
		public event EventHandler FillEmptySpace;
#pragma warning restore 0067

		public new XtraReportScripts Scripts { get { return (XtraReportScripts)base.Scripts; } }

		internal override BandScripts CreateScripts() { return new XtraReportScripts(this); }
	}

	public class XRSummary {
		private readonly XRSummaryScripts scripts = new XRSummaryScripts();

		public XRSummaryScripts Scripts { get { return scripts; } }

		// The summary scripts' signatures: XRSummaryEvents names these methods.
		internal class EventMethods {
			private void RowChanged(object sender, EventArgs e) { }
			private void GetResult(object sender, EventArgs e) { }
			private void Reset(object sender, EventArgs e) { }
		}
	}
}
