/*
 * Lets assemblies and namespaces expose their loaded types, keyed by full type name.
 */
using System.Collections.Generic;

namespace IxbeRix.TypeServices
{
	public interface ITypeContainer
	{
		SortedList<string, TestType> Types { get; }
	}
}
