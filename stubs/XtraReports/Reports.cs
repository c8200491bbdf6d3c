// Stand-in for the DevExpress XtraReports classes (XRControl, XRLabel, XRBinding, Band and its kinds,
// XtraReportBase, XtraReport, XRSummary), written from the callers in 017_DevExpressXtraReports, the
// report classes of part 011 and the ReportViewer stand-in (stubs/DevExpress) that shows them.
using System;
using System.Collections.Generic;
using DevExpress.XtraReports.Native;

namespace DevExpress.XtraReports.UI {
	public class XRControl {
		public string Text { get; set; }
		public List<XRControl> Controls { get; } = new List<XRControl>();
		public List<XRBinding> DataBindings { get; } = new List<XRBinding>();
	}

	public class XRLabel : XRControl {
	}

	// Binds a control's property to a field: dataMember is "Table.Field" of the report's data source.
	public class XRBinding {
		public XRBinding(string propertyName, object dataSource, string dataMember, string formatString) {
			PropertyName = propertyName;
			DataMember = dataMember;
			FormatString = formatString;
		}
		public string PropertyName { get; }
		public string DataMember { get; }
		public string FormatString { get; }
	}

	public class Band : XRControl {
		private BandScripts scripts;

		public BandScripts Scripts { get { return scripts ?? (scripts = CreateScripts()); } }

		internal virtual BandScripts CreateScripts() { return new BandScripts(this); }
	}

	public class ReportHeaderBand : Band {
	}

	public class PageHeaderBand : Band {
	}

	public class DetailBand : Band {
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
		public List<Band> Bands { get; } = new List<Band>();
		public object DataSource { get; set; }
		public string DataMember { get; set; }
		public object DataAdapter { get; set; }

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
