using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using DevExpress.XtraReports.Design;
using DevExpress.XtraReports.Native;

namespace DevExpress.XtraReports.UI {
	/// <summary>
	/// Hides the inherited location, parent and print-on-page handler scripts so bands do not offer them in the
	/// property grid or serialize them.
	/// </summary>
	public class BandScripts : TruncatedControlScripts {
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override string OnLocationChanged {
			get { return locationChanged; }
			// Assignments are ignored, so a script set here is never stored and the getter keeps
			// returning the inherited field.
			set { }
		}
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override string OnParentChanged {
			get { return parentChanged; }
			set { }
		}
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override string OnPrintOnPage {
			get { return printOnPage; }
			set { }
		}
		/// <summary>
		/// Internal, so only this assembly creates script holders for its controls.
		/// </summary>
		internal BandScripts(XRControl control) : base(control) {
		}
	}
}
