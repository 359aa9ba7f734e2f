/*
 * Declares an assembly's name and code location as read-only strings.
 */
using System;

namespace ClassMaster.Services
{
    public interface IInfoAssembly
    {
        String Name { get; }
        String CodeLocation { get; }
    }
}
