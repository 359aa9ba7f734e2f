/*
 * Tests that the configuration service saves the list of assemblies and returns it sorted, and
 * that it removes one. Saving the scope and thread model also sets the matching static flags on
 * the runtime, and the type info service reads back the assemblies saved through this service.
 */
using System.Data;
using System.Linq;
using ClassMaster.Runtime;
using ClassMaster.Services;
using Xunit;

namespace ClassMaster.Tests
{
    /// <summary>The options' settings through the runtime's services, stored under a fresh HOME.</summary>
    public class ConfigurationTests
    {
        /// <summary>
        /// xUnit builds a new instance per test, so each test gets its own runtime.
        /// </summary>
        readonly ClassMasterRuntime _runtime = new ClassMasterRuntime();

        /// <summary>
        /// The service is fetched again on each access.
        /// </summary>
        IConfigurationService Config
        {
            get { return (IConfigurationService)_runtime.GetService(typeof(IConfigurationService)); }
        }

        /// <summary>
        /// One string column named Assembly, one row per path.
        /// </summary>
        public static DataTable Assemblies(params string[] paths)
        {
            DataTable dt = new DataTable();
            dt.Columns.Add("Assembly", typeof(string));
            foreach (string p in paths) dt.Rows.Add(p);
            return dt;
        }

        [Fact]
        public void AssemblyListIsSavedSortedAndRemoved()
        {
            Assert.True(Config.SaveAssemblies(Assemblies("/z/B.dll", "/z/A.dll")));
            DataTable back = Config.GetAssembliesAsTable();
            Assert.Equal(2, back.Rows.Count);
            // Saved with B first, but the default view puts A first.
            Assert.Equal("/z/A.dll", back.DefaultView[0]["Assembly"]);
            // The saved list is also visible through UserSettings.
            Assert.Contains("/z/B.dll", new UserSettings().TestingAssemblies);

            Assert.True(Config.RemoveAssembly("/z/B.dll"));
            back = Config.GetAssembliesAsTable();
            // Exactly one row remains, and it is A.
            Assert.Equal("/z/A.dll", Assert.Single(back.Rows.Cast<DataRow>())["Assembly"]);
        }

        [Fact]
        public void ScopeAndThreadModelFollowTheSavedChoice()
        {
            // The flag runs the opposite way: saving true turns DisplayInternals off.
            Config.SaveAssemblyScope(true);
            Assert.False(ClassMasterRuntime.DisplayInternals);
            Assert.False(Config.GetDisplayInternals());
            Config.SaveAssemblyScope(false);
            Assert.True(ClassMasterRuntime.DisplayInternals);
            Assert.True(Config.GetDisplayInternals());

            Config.SaveThreadModel(true);
            Assert.True(ClassMasterRuntime.SingleThread);
            Assert.True(Config.GetThreadModel());
            Config.SaveThreadModel(false);
            Assert.False(ClassMasterRuntime.SingleThread);
            Assert.False(Config.GetThreadModel());
        }

        [Fact]
        public void TypeInfoServiceLoadsTheSavedList()
        {
            Config.SaveAssemblies(Assemblies(TypeServicesTests.TargetPath));
            ITypeInfoService tis = (ITypeInfoService)_runtime.GetService(typeof(ITypeInfoService));
            tis.RefreshAssemblies();
            Assert.True(tis.GetTestAssemblies().ContainsKey("TestTarget"));
            // GetNamespace takes the full type name and returns only its namespace part.
            Assert.Equal("Sample.Text", tis.GetNamespace("TestTarget", "Sample.Text.Joiner"));
        }
    }
}
