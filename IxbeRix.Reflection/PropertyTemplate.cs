using System;
using System.Reflection.Emit;

namespace IxbeRix.Reflection {
	/// <summary>
	/// Describes one property for WrapperFactory to emit on a value-type wrapper.
	/// </summary>
	internal class PropertyTemplate {
		internal TypeBuilder LinkedTypeBuilder = null;
		internal string Name = string.Empty;
		internal Type PropertyType = null;
		internal bool CanRead = false;
		internal bool CanWrite = false;
		internal object[] CustomAttributes = null;
	}
}
