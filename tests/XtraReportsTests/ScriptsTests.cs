/*
 * xUnit tests for the report scripts. Handler text set on report and summary scripts reads back
 * unchanged, and unset handlers stay empty. Band scripts keep the location, parent and print
 * handlers empty whatever is assigned. Script attributes, read by reflection, build the default
 * empty handler for a prefix and language, checked as exact strings with a CRLF blank line in the
 * body.
 */
using System;
using DevExpress.XtraReports;
using DevExpress.XtraReports.Native;
using DevExpress.XtraReports.UI;
using Xunit;

public class ScriptsTests {
	static T Attr<T>(Type type, string property) where T : Attribute {
		// Gives null when the property lacks that attribute, so a missing attribute fails the test
		// with a NullReferenceException.
		return (T)Attribute.GetCustomAttribute(type.GetProperty(property), typeof(T));
	}

	[Fact]
	public void ScriptsAreSetAndReadBack() {
		var report = new XtraReport();
		report.Scripts.OnDataSourceRowChanged = "rows++;";
		report.Scripts.OnFillEmptySpace = "fill();";
		var summary = new XRSummary();
		summary.Scripts.OnGetResult = "e.Result = 1;";
		Assert.Equal("rows++;", report.Scripts.OnDataSourceRowChanged);
		Assert.Equal("fill();", report.Scripts.OnFillEmptySpace);
		Assert.Equal("", report.Scripts.OnBandHeightChanged);
		// The same instance comes back on both reads, so the scripts object is cached rather than
		// rebuilt on each access.
		Assert.Same(report.Scripts, report.Scripts);
		Assert.Equal("e.Result = 1;", summary.Scripts.OnGetResult);
	}

	[Fact]
	public void BandIgnoresHiddenScripts() {
		var band = new Band();
		band.Scripts.OnLocationChanged = "a";
		band.Scripts.OnParentChanged = "b";
		band.Scripts.OnPrintOnPage = "c";
		Assert.Equal("", band.Scripts.OnLocationChanged);
		Assert.Equal("", band.Scripts.OnParentChanged);
		Assert.Equal("", band.Scripts.OnPrintOnPage);
	}

	[Fact]
	public void DefaultHandlerForEvent() {
		var a = Attr<EventScriptAttribute>(typeof(XtraReportScripts), "OnDataSourceRowChanged");
		Assert.Equal("private void xtraReport1_DataSourceRowChanged(System.Object sender, System.EventArgs e) {\r\n\r\n}",
			a.GetDefaultValue("xtraReport1_", ScriptLanguage.CSharp));
		Assert.Equal("Private Sub xtraReport1_DataSourceRowChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)\r\n\r\nEnd Sub",
			a.GetDefaultValue("xtraReport1_", ScriptLanguage.VisualBasic));
	}

	[Fact]
	public void DefaultHandlerForSummaryMethod() {
		var a = Attr<MethodScriptAttribute>(typeof(XRSummaryScripts), "OnReset");
		Assert.Equal("function xrSummary1_Reset(sender : System.Object, e : System.EventArgs) {\r\n\r\n}",
			a.GetDefaultValue("xrSummary1_", ScriptLanguage.JScript));
	}
}
