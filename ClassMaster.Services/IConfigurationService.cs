/*
 * Declares configuration storage for an assembly DataTable, removal by name, and flags for
 * assembly scope, internals display and thread model.
 */
using System;
using System.Data;

namespace ClassMaster.Services
{
    public interface IConfigurationService
    {
        DataTable GetAssembliesAsTable();
        bool SaveAssemblies(DataTable dt);
        bool RemoveAssembly(String assemblyName);
        bool SaveAssemblyScope(bool scope);

        bool GetDisplayInternals();

        bool SaveThreadModel(bool singleOnly);
        bool GetThreadModel();
    }
}
