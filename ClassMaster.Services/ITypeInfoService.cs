/*
 * Declares access to test assemblies, their refresh, and a namespace lookup for a type.
 */
using System;

namespace ClassMaster.Services
{
    public interface ITypeInfoService
    {
        ITestAssys GetTestAssemblies();
        void RefreshAssemblies();
        String GetNamespace(String assemblyName,String typeName);
    }
}
