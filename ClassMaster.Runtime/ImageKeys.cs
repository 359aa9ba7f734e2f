namespace ClassMaster.Runtime
{
	/// <summary>
	/// Class for image keys used in the user interface.
	/// </summary>
	public static class ImageKeys
	{
		/// <summary>Public Method.</summary>
		public static readonly string Method = "method";
		/// <summary>Internal Method.</summary>
		public static readonly string MethodInternal = "methodinternal";
		/// <summary>Protected Method.</summary>
		public static readonly string MethodProtected = "methodprotected";
		/// <summary>Private Method.</summary>
		public static readonly string MethodPrivate = "methodprivate";
		/// <summary>Static Method.</summary>
		public static readonly string MethodStatic = "methodstatic";
		/// <summary>Protected Static Method.</summary>
		public static readonly string MethodProtectedStatic = "methodprotectedstatic";
		/// <summary>Private Static Method.</summary>
		public static readonly string MethodPrivateStatic = "methodprivatestatic";
		/// <summary>Internal Static Method.</summary>
		public static readonly string MethodInternalStatic = "methodinternalstatic";
		/// <summary>Public Property.</summary>
		public static readonly string Property = "property";
		/// <summary>Internal Property.</summary>
		public static readonly string PropertyInternal = "propertyinternal";
		/// <summary>Protected Property.</summary>
		public static readonly string PropertyProtected = "propertyprotected";
		/// <summary>Private Property.</summary>
		public static readonly string PropertyPrivate = "propertyprivate";
		/// <summary>Public Static Property.</summary>
		public static readonly string PropertyStatic = "propertystatic";
		/// <summary>Internal Static Property.</summary>
		public static readonly string PropertyInternalStatic = "propertyintstatic";
		/// <summary>Private Static Property.</summary>
		public static readonly string PropertyPrivateStatic = "propertyprivatestatic";
		/// <summary>Protected Static Property.</summary>
		public static readonly string PropertyProtectedStatic = "propertyprostatic";
		/// <summary>Public Type.</summary>
		public static readonly string Type = "type";
		/// <summary>Internal Type.</summary>
		public static readonly string TypeInternal = "typeinternal";
		/// <summary>Private Type.</summary>
		public static readonly string TypePrivate = "typeprivate";
		/// <summary>Public Field.</summary>
		public static readonly string Field = "field";
		/// <summary>Internal Field</summary>
		public static readonly string FieldInternal = "fieldinternal";
		/// <summary>Protected Field.</summary>
		public static readonly string FieldProtected = "fieldprotected";
		/// <summary>Private Field.</summary>
		public static readonly string FieldPrivate = "fieldprivate";
		/// <summary>Static Field.</summary>
		public static readonly string FieldStatic = "fieldstatic";
		/// <summary>Internal Static Field.</summary>
		public static readonly string FieldInternalStatic = "fieldstaticint";
		/// <summary>Private Static Field.</summary>
		public static readonly string FieldPrivateStatic = "fieldstaticpriv";
		/// <summary>Protected Static Field.</summary>
		public static readonly string FieldProtectedStatic = "fieldstaticpro";
		/// <summary>Public Abstract Class.</summary>
		public static readonly string Abstract = "abstract";
		/// <summary>Private Abstract Class.</summary>
		public static readonly string AbstractPrivate = "abstractpriv";
		/// <summary>Internal Abstract Class.</summary>
		public static readonly string AbstractInternal = "abstractint";
		/// <summary>Protected Abstract Class.</summary>
		public static readonly string AbstractProtected = "abstractpro";
		/// <summary>Static Abstract Class.</summary>
		public static readonly string AbstractStatic = "abstractstatic";
		/// <summary>Internal Static Abstract Class.</summary>
		public static readonly string AbstractInternalStatic = "abstractstaticint";
		/// <summary>Private Static Abstract Class.</summary>
		public static readonly string AbstractPrivateStatic = "abstractstaticpriv";
		/// <summary>Protected Static Abstract Class.</summary>
		public static readonly string AbstractProtectedStatic = "abstractstaticpro";
		/// <summary>Namespace.</summary>
		public static readonly string Namespace = "namespace";
		/// <summary>Assembly.</summary>
		public static readonly string Assembly = "assembly";
		/// <summary>Assemblies.</summary>
		public static readonly string Assemblies = "assemblies";
		/// <summary>Error.</summary>
		public static readonly string Error = "error";
		/// <summary>Implemented Interfaces.</summary>
		public static readonly string ImplementedInterfaces = "implementedinterfaces";
	}
}
