// Stand-in for the COM VBScript host (MSScriptControl), which can't be had here and which no served
// package replaces. It keeps the code and objects it is given; a statement that calls a routine
// the code does not define fails as VBScript reports it ("Type mismatch: 'Name'"), and any other
// statement is accepted without being run.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;

namespace MSScriptControl
{
	public interface ScriptControl
	{
		string Language { get; set; }
		bool AllowUI { get; set; }
		void AddObject(string name, object value, bool addMembers);
		void AddCode(string code);
		void ExecuteStatement(string statement);
	}

	public class ScriptControlClass : ScriptControl
	{
		readonly StringBuilder code = new StringBuilder();
		public readonly Dictionary<string, object> Objects = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

		public string Language { get; set; }
		public bool AllowUI { get; set; }
		public string Code { get { return code.ToString(); } }

		public void AddObject(string name, object value, bool addMembers)
		{
			Objects[name] = value;
		}

		public void AddCode(string text)
		{
			code.AppendLine(text);
		}

		public void ExecuteStatement(string statement)
		{
			string routine = Regex.Match(statement, @"^\s*(\w+)").Groups[1].Value;
			if (!Regex.IsMatch(Code, @"^\s*(Public\s+|Private\s+)?(Sub|Function)\s+" + Regex.Escape(routine) + @"\b", RegexOptions.IgnoreCase | RegexOptions.Multiline))
				throw new COMException("Type mismatch: '" + routine + "'");
		}
	}
}
