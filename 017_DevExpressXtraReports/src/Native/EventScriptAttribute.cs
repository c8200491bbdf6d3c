/*
 * Attaches to a script property a reflected method whose signature ScriptGenerator.GenerateMethod
 * turns into a default script named prefix plus name.
 */
using System;
using System.Reflection;
using DevExpress.XtraReports;

namespace DevExpress.XtraReports.Native {
	[AttributeUsage(AttributeTargets.Property)]
	public class MethodScriptAttribute : Attribute {
		private MethodInfo mi;
		private string name;

		public string Name { get { return name; } }

		public MethodScriptAttribute(Type type, string name) {
			// Must be set before GetMethodInfo runs, because both the base lookup and the override
			// read the name.
			this.name = name;
			mi = GetMethodInfo(type);
		}
		protected virtual MethodInfo GetMethodInfo(Type type) {
			return type.GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance);
		}
		public string GetDefaultValue(string prefix, ScriptLanguage language) {
			return ScriptGenerator.GenerateMethod(mi, prefix + name, language);
		}
	}
	public sealed class EventScriptAttribute : MethodScriptAttribute {
		public EventScriptAttribute(Type type, string eventName) : base(type, eventName) {
		}
		protected override MethodInfo GetMethodInfo(Type type) {
			EventInfo ei = type.GetEvent(Name);
			// An event's handler signature is the Invoke method of its delegate type.
			return ei.EventHandlerType.GetMethod("Invoke");
		}
	}
}
