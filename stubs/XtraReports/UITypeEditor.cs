// Stand-in for System.Drawing.Design.UITypeEditor, which .NET 10 lacks (net48 has it in
// System.Drawing); the XtraReports script attributes name it in [Editor].
#if !NETFRAMEWORK
namespace System.Drawing.Design {
	internal class UITypeEditor {
	}
}
#endif
