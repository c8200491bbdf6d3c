// Stand-in for the DevExpress XtraReports script language and handler generator (ScriptLanguage,
// ScriptGenerator), written from the callers in 017_DevExpressXtraReports.
using System.Reflection;

namespace DevExpress.XtraReports {
	public enum ScriptLanguage { CSharp, VisualBasic, JScript }
}

namespace DevExpress.XtraReports.Native {
	internal static class ScriptGenerator {
		// An empty handler named name with the parameters of mi.
		public static string GenerateMethod(MethodInfo mi, string name, ScriptLanguage language) {
			ParameterInfo[] ps = mi.GetParameters();
			string[] args = new string[ps.Length];
			for (int i = 0; i < ps.Length; i++) {
				string type = (ps[i].ParameterType.FullName ?? ps[i].ParameterType.Name).Replace('+', '.');
				if (language == ScriptLanguage.VisualBasic)
					args[i] = "ByVal " + ps[i].Name + " As " + type;
				else if (language == ScriptLanguage.JScript)
					args[i] = ps[i].Name + " : " + type;
				else
					args[i] = type + " " + ps[i].Name;
			}
			string list = string.Join(", ", args);
			if (language == ScriptLanguage.VisualBasic)
				return "Private Sub " + name + "(" + list + ")\r\n\r\nEnd Sub";
			if (language == ScriptLanguage.JScript)
				return "function " + name + "(" + list + ") {\r\n\r\n}";
			return "private void " + name + "(" + list + ") {\r\n\r\n}";
		}
	}
}
