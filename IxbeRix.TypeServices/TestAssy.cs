/*
 * Represents one assembly file and builds its type and namespace lists on first access. The
 * constructor only records the path and takes the name from the file name, so load errors surface
 * later, when Types or Namespaces is first read. Each property creates its list before calling its
 * Init method, which fills that list through Assembly.LoadFrom. The lists are then cached.
 */
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.IO;
using ClassMaster.Services;

namespace IxbeRix.TypeServices
{
	public class TestAssy : ITypeContainer, IInfoAssembly
	{
		private SortedList<string, TestType> _types = null;
		private SortedList<string, TestNamespace> _namespaces = null;
		private string _asmName = string.Empty;
		private string _location = string.Empty;

		public TestAssy(string location)
		{
			_location = location;
			_asmName = Path.GetFileNameWithoutExtension(location);
		}


		private void InitTypes()
		{
			Assembly asm = Assembly.LoadFrom(_location);
			foreach (Module module in asm.GetModules())
			{

				// FindTypes is used only for its callback and the returned array is discarded. A
				// full name already present is skipped instead of throwing.
				module.FindTypes((type, filter) =>
				{
					if (LoadRules.IsLoadable(type))
					{
						if (!_types.ContainsKey(type.FullName))
						{
							TestType tt = new TestType(type);
							_types.Add(type.FullName, tt);
						}
					};

					return true;
				}, null);
			}
		}

		private void InitNamespaces()
		{
			Assembly asm = Assembly.LoadFrom(_location);
			IEnumerable<string> ns = null;

			TestNamespace tn = null;
			if (asm != null)
			{
				if (_namespaces != null)
					_namespaces.Clear();

				// Get All the Namespaces that are distinct.
				ns = (from t in asm.GetTypes()
					  where t.Namespace != null && LoadRules.IsLoadable(t)
					  select t.Namespace).Distinct();

				// Types without a namespace are left out. Each namespace gets the loaded Assembly
				// for its own lazy type scan.
				foreach (string n in ns)
				{
					tn = new TestNamespace(n, asm);
					_namespaces.Add(n, tn);
				}
			}
		}

		#region ITypeContainer Members

		public SortedList<string, TestNamespace> Namespaces
		{
			get
			{
				if (_namespaces == null)
				{
					_namespaces = new SortedList<string, TestNamespace>();
					InitNamespaces();
				}
				return _namespaces;
			}

		}

		public SortedList<string, TestType> Types
		{
			get
			{
				if (_types == null)
				{
					_types = new SortedList<string, TestType>();
					InitTypes();
				}
				return _types;
			}
		}

		#endregion


		#region IInfoAssembly Members

		public string CodeLocation
		{
			get
			{
				return _location;
			}
		}

		#endregion

		#region IInfoAssembly Members

		public string Name
		{
			get
			{
				return _asmName;
			}
		}

		#endregion
	}
}
