/*
 * Loads the testing assemblies named in the user settings and answers namespace lookups over them.
 */
using ClassMaster.Runtime;
using ClassMaster.Services;
namespace IxbeRix.TypeServices
{
	public class TypeInfoService : ITypeInfoService
	{
		private TestAssys _testAssys = null;
		/// <summary>
		/// If the settings service is unavailable, nothing changes. Otherwise the existing set is
		/// reused after clearing, and it stays empty when no settings are returned.
		/// </summary>
		internal void Load()
		{
			ClassMasterRuntime rt = new ClassMasterRuntime();
			IUserSettingsService uSvc = rt.GetService(typeof(IUserSettingsService)) as IUserSettingsService;
			if (uSvc != null)
			{
				if (_testAssys != null)
					_testAssys.Clear();
				else
					_testAssys = new TestAssys();

				UserSettings us = uSvc.GetUserSettings();
				if (us != null)
				{
					_testAssys.GetTestingAssemblies(us.TestingAssemblies, ClassMasterRuntime.DisplayInternals);
				}
			}

		}
		#region ITypeInfoService Members

		/// <summary>
		/// Returns an empty string before any load, without starting one.
		/// </summary>
		public string GetNamespace(string assemblyName, string typeName)
		{
			string s = string.Empty;
			if (_testAssys != null)
				s = _testAssys.GetNamespace(assemblyName, typeName);

			return s;
		}

		#endregion

		#region ITypeInfoService Members

		public ITestAssys GetTestAssemblies()
		{
			if (_testAssys == null)
				Load();

			return _testAssys;
		}

		public void RefreshAssemblies()
		{
			Load();
		}

		#endregion
	}
}
