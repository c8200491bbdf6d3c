// Stand-in for the DevExpress design-time classes the XtraReports scripts name (ScriptEditor,
// UniversalTypeConverterEx), written from the callers in 017_DevExpressXtraReports.
using System.ComponentModel;

namespace DevExpress.XtraReports.Design {
	public class ScriptEditor {
	}
}

namespace DevExpress.Utils.Design {
	public class UniversalTypeConverterEx : TypeConverter {
	}
}
