/*
 * Holds the configured testing assemblies, keyed by name and ignoring case. GetTestingAssemblies
 * clears the set and stores the internals flag in a static field that LoadRules reads. It then
 * adds a TestAssy for each configured path, or an ErrorAssy when creating or adding one throws.
 * TestAssy caches its lists on first access, so the flag in force at that moment decides what they
 * contain.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

// Logic assumes namespaces are getting generated properly in the 
// assembly.  This is not always the case if the developer does not generate the 
// XML documentation files.  This will need to be corrected for working with a 
// public assembly.
namespace IxbeRix.TypeServices
{
	public class TestAssys : ClassMaster.Services.ITestAssys
	{
		private SortedList<string, ClassMaster.Services.IInfoAssembly> _assemblies = new SortedList<string, ClassMaster.Services.IInfoAssembly>(StringComparer.InvariantCultureIgnoreCase);
		internal static bool DisplayInternals = false;

		#region ITestAssys Members

		/// <summary>
		/// Returns an empty string when the assembly or type is unknown, when the entry is not a
		/// TestAssy, or when loading its types throws.
		/// </summary>
		internal string GetNamespace(string assemblyName, string typeName)
		{
			string ns = string.Empty;
			try
			{
				if (_assemblies != null)
				{
					if (_assemblies.ContainsKey(assemblyName))
					{
						TestAssy ta = _assemblies[assemblyName] as TestAssy;
						if (ta != null)
						{
							if (ta.Types.ContainsKey(typeName))
							{
								ns = ta.Types[typeName].GetTestType().Namespace;
							}
						}
					}
				}
			}
			catch (Exception)
			{
			}

			return ns;
		}
		public void Clear()
		{
			if (_assemblies != null)
				_assemblies.Clear();

		}

		public bool ContainsKey(string key)
		{
			return _assemblies.ContainsKey(key);
		}

		public IEnumerator<ClassMaster.Services.IInfoAssembly> GetEnumerator()
		{
			return _assemblies.Values.AsEnumerable<ClassMaster.Services.IInfoAssembly>().GetEnumerator();
		}

		public void GetTestingAssemblies(string configAssms, bool displayInternals)
		{
			TestAssy ta = null;
			ErrorAssy ea = null;
			DisplayInternals = displayInternals;

			// First clear the contents of the dictionary
			this.Clear();

			if (!string.IsNullOrEmpty(configAssms))
			{
				XElement xAssys = XElement.Parse(configAssms);

				// Every element named "assembly" at any depth counts, and its text is taken as a
				// file path; e.g. <assembly>bin/Lib.dll</assembly> gives key "Lib".
				var theList = (from a in xAssys.Descendants("assembly") select a);

				if (theList != null && theList.Count() > 0)
				{
					string asm = string.Empty;
					foreach (XElement xElem in theList)
					{
						asm = (string)xElem;

						try
						{
							ta = new TestAssy(asm);
							// A second file with the same name throws here, so it is recorded
							// through the catch as an ErrorAssy.
							this._assemblies.Add(ta.Name, ta);
						}
						catch (Exception ex)
						{
							ea = new ErrorAssy(asm, ex.Message);
							_assemblies.Add(ea.Name, ea);
						}
					}
				}
			}
		}

		#endregion

		#region ITestAssys Members

		public ClassMaster.Services.IInfoAssembly this[string AsmName]
		{
			get { return _assemblies[AsmName]; }
		}

		#endregion
	}
}
