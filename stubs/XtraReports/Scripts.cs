// Stand-in for the DevExpress XtraReports script holders (XRScriptsBase, TruncatedControlScripts),
// written from the callers in 017_DevExpressXtraReports.
using System.ComponentModel;

namespace DevExpress.XtraReports.UI {
	/// <summary>
	/// Stores three handler texts, empty until set; the constructor ignores its control.
	/// </summary>
	public abstract class XRScriptsBase {
	}

	public class TruncatedControlScripts : XRScriptsBase {
		protected string locationChanged = string.Empty;
		protected string parentChanged = string.Empty;
		protected string printOnPage = string.Empty;

		internal TruncatedControlScripts(XRControl control) {
		}

		[DefaultValue("")]
		public virtual string OnLocationChanged {
			get { return locationChanged; }
			set { locationChanged = value; }
		}
		[DefaultValue("")]
		public virtual string OnParentChanged {
			get { return parentChanged; }
			set { parentChanged = value; }
		}
		[DefaultValue("")]
		public virtual string OnPrintOnPage {
			get { return printOnPage; }
			set { printOnPage = value; }
		}
	}
}
