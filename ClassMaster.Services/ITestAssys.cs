/*
 * Declares a name-keyed, enumerable collection of IInfoAssembly entries, filled from a
 * configuration string with an internals display flag.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace ClassMaster.Services
{
    public interface ITestAssys
    {
        IInfoAssembly this[String AsmName] { get; }
        void Clear();
        bool ContainsKey(String key);
        IEnumerator<IInfoAssembly> GetEnumerator();
        void GetTestingAssemblies(string configAssms, bool displayInternals);
    }
}
