/*
 * Lists the loadable types of one namespace within an assembly, built on the first read of Types
 * and then cached.
 */
using System.Collections.Generic;
using System.Reflection;
using ClassMaster.Runtime;

namespace IxbeRix.TypeServices
{
	public class TestNamespace : ITypeContainer
	{
		private string _imageKey = ImageKeys.Namespace;
		private string _signature = string.Empty;
		private SortedList<string, TestType> _types = null;
		private string _namespace = string.Empty;
		private Assembly _asm = null;

		public TestNamespace(string inNamespace, Assembly asm)
		{
			_namespace = inNamespace;
			_asm = asm;
		}

		public string Name
		{
			get
			{
				return _namespace;
			}
		}

		public string ImageKey
		{
			get
			{
				return _imageKey;
			}
		}

		private void InitTypes()
		{
			if (_asm != null)
			{

				foreach (Module module in _asm.GetModules())
				{

					// The namespace is passed as the filter criteria and matched ordinally, so
					// only exact, case-sensitive matches count. Types in "A.B" are not listed
					// under "A", and types with a null namespace never match.
					module.FindTypes((type, filter) =>
					{
						if (string.CompareOrdinal(type.Namespace, filter.ToString()) == 0)
						{
							if (LoadRules.IsLoadable(type))
							{
								// Duplicate full names across modules are skipped.
								if (!_types.ContainsKey(type.FullName))
								{
									TestType tt = new TestType(type);
									_types.Add(type.FullName, tt);
								}
							};
						}

						return true;
					}, _namespace);
				}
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
	}
}
