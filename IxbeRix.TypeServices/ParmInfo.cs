/*
 * Holds one parameter's name, type, generic flag, reflected info, owning member name and position.
 */
using System;
using System.Reflection;

namespace IxbeRix.TypeServices
{
	public class ParmInfo
	{
		public string Name = string.Empty;
		public Type ParmType = null;
		public bool IsGeneric = false;
		public ParameterInfo ReflectedParmInfo = null;
		public string MemberName = string.Empty;
		public int Position = 0;
	}
}
