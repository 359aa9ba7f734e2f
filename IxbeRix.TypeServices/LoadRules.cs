/*
 * Decides which reflected types and members are loaded for display. Each IsLoadable entry point
 * reads the static TestAssys.DisplayInternals flag, which is set when testing assemblies are
 * configured. It then applies either a broad internal rule or a public-only rule.
 * IsLoadableNestedType applies a public-only test whatever the flag says.
 */
using System;
using System.Reflection;

namespace IxbeRix.TypeServices
{
	internal static class LoadRules
	{
		internal static bool IsLoadable(Type inType)
		{
			if (TestAssys.DisplayInternals)
				return IsLoadableInternalType(inType);
			else
				return IsLoadablePublicType(inType);
		}

		internal static bool IsLoadableConstructor(MethodBase constructor)
		{
			if (TestAssys.DisplayInternals)
				return IsLoadableInternalConstructor(constructor);
			else
				return IsLoadablePublicConstructor(constructor);
		}

		internal static bool IsLoadableMethod(MethodBase method)
		{
			if (TestAssys.DisplayInternals)
				return IsLoadableInternalMethod(method);
			else
				return IsLoadablePublicMethod(method);
		}

		internal static bool IsLoadableField(FieldInfo field)
		{
			if (TestAssys.DisplayInternals)
				return IsLoadableInternalField(field);
			else
				return IsLoadablePublicField(field);
		}

		/// <summary>
		/// Same as the public type rule but tests IsNestedPublic, because nested types report
		/// IsPublic as false.
		/// </summary>
		internal static bool IsLoadableNestedType(Type inType)
		{
			return (inType.IsNestedPublic &&
				   (inType.IsInterface ||
					inType.IsClass ||
					inType.IsValueType ||
					inType.IsPrimitive) &&
					// Aren't ApplicationExceptions
					(inType.IsSubclassOf(typeof(System.ApplicationException)) == false) &&
					inType.IsEnum == false);

		}
		internal static bool IsLoadablePublicType(Type inType)
		{
			// Enums are value types, so IsEnum is excluded explicitly. IsSubclassOf drops only
			// types derived from System.ApplicationException, not that class itself.
			return (inType.IsPublic &&
				   (inType.IsInterface ||
					inType.IsClass ||
					inType.IsValueType ||
					inType.IsPrimitive) &&
					// Aren't ApplicationExceptions
					(inType.IsSubclassOf(typeof(System.ApplicationException)) == false) &&
					inType.IsEnum == false);
		}

		internal static bool IsLoadableInternalType(Type inType)
		{
			// Ignores visibility but drops types whose full name begins with "<" or contains
			// "+<>c__", e.g. "Outer+<>c__DisplayClass1".
			return ((inType.IsInterface ||
				   inType.IsClass ||
				   inType.IsValueType ||
				   inType.IsPrimitive) &&
				// Aren't ApplicationExceptions
				(inType.IsSubclassOf(typeof(System.ApplicationException)) == false) &&
				inType.IsEnum == false && inType.FullName.StartsWith("<") == false && inType.FullName.Contains("+<>c__") == false);
		}

		internal static bool IsLoadableInternalConstructor(MethodBase constructor)
		{
			// With internals shown, any constructor passes whatever its visibility.
			return (constructor.MemberType == MemberTypes.Constructor);
		}

		internal static bool IsLoadablePublicConstructor(MethodBase constructor)
		{
			return (constructor.IsPublic &&
				constructor.MemberType == MemberTypes.Constructor);
		}

		internal static bool IsLoadableInternalMethod(MethodBase method)
		{
			// Any method passes unless its name begins with "<".
			return (method.MemberType == MemberTypes.Method && method.Name.StartsWith("<") == false);
		}

		internal static bool IsLoadablePublicMethod(MethodBase method)
		{
			return (method.IsPublic &&
				method.MemberType == MemberTypes.Method);
		}

		internal static bool IsLoadableInternalField(FieldInfo field)
		{
			// Every field passes, private ones included, unless its name begins with "CS$<".
			return field.Name.StartsWith("CS$<") == false;
		}

		internal static bool IsLoadablePublicField(FieldInfo field)
		{
			return field.IsPublic;
		}
	}
}
