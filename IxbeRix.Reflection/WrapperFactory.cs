/*
 * Builds, at run time, a class that exposes an object's fields and properties as ordinary
 * properties, decorated with `System.ComponentModel` attributes for design-time editing.
 * `BuildWrapperWithProperties` picks one of two paths by the instance's runtime type. For
 * reference types, each generated accessor reads or writes the live instance through reflection on
 * every call. For value types, each member gets a public backing field named `"_"` plus the member
 * name. `HydrateWrapper` fills those fields once after construction, so the wrapper holds a
 * snapshot. Both paths share `CreateConstructor` to store the instance and
 * `CreateCustomAttributes` to decorate each property.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Reflection.Emit;
using System.Threading;

namespace IxbeRix.Reflection {
	public class WrapperFactory {
		public WrapperFactory() {
		}
		/// <summary>
		/// Attributes shared by every generated accessor. `FamANDAssem` (2) ORed with `Family` (4)
		/// gives 6, the value of `FamORAssem`, so the accessors are not marked `Public`.
		/// </summary>
		private static MethodAttributes getSetAttr =
			MethodAttributes.SpecialName |MethodAttributes.HideBySig |
			MethodAttributes.FamANDAssem |MethodAttributes.Family ;

		/// <summary>
		/// The assembly and module are created once and reused by every reference-type wrapper.
		/// Each type defined in them therefore needs a unique name.
		/// </summary>
		internal static AssemblyBuilder _wrapperAB = null;
		internal static ModuleBuilder _wrapperMB = null;

		/// <summary>
		/// Returns null when `instance` is null or when the reference-type path fails. The
		/// value-type path throws on failure instead.
		/// </summary>
		public static ObjectWrapper BuildWrapperWithProperties(object instance, bool publicOnly) {
			Type wrapperType = null;
			if (instance != null) {
				if (instance.GetType().IsValueType)
					wrapperType = BuildDynamicValueTypeWithProperties(instance,publicOnly);
				else
					wrapperType = BuildDynamicRefTypeWithProperties(instance,publicOnly);
			}

			if (wrapperType != null) {
				// Calls the generated one-argument constructor, whose parameter type is the
				// instance's own type.
				object wrapper = Activator.CreateInstance(wrapperType, new object[] { instance });
				// Only value-type wrappers need this step. Their accessors read snapshot fields
				// that stay at default values until copied here. Reference-type accessors read the
				// live instance instead.
				if (instance.GetType().IsValueType)
					HydrateWrapper(instance,wrapper,publicOnly);

				return new ObjectWrapper(instance, wrapper);
			}
			return null;
		}

		/// <summary>
		/// Copies every declared field and every non-indexed property whose public getter exists
		/// into the wrapper field `"_"` plus the member name. A member with no matching wrapper
		/// field makes `GetField` return null. The resulting exception is swallowed, so members
		/// skipped by `publicOnly` are simply left out.
		/// </summary>
		private static void HydrateWrapper(object instance, object wrapper, bool publicOnly) {
			Type inst = instance.GetType();
			Type wrap = wrapper.GetType();

			foreach (FieldInfo fi in inst.GetFields(BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public| BindingFlags.NonPublic| BindingFlags.DeclaredOnly)) {
				try {
					wrap.GetField("_" + fi.Name).SetValue(wrapper, fi.GetValue(
						instance ));
				}
				catch (Exception) {
				}
			}

			foreach (PropertyInfo pi in inst.GetProperties(BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic)) {

				// Indexed properties cannot be read with a null index array, and the builder
				// defined no field for them.
				if (pi.GetIndexParameters() != null
					&& pi.GetIndexParameters().Length > 0) 
					continue;
				// `GetGetMethod()` without arguments finds only a public getter, so both branches
				// copy only properties that have one.
				if ((publicOnly && pi.GetGetMethod() != null && pi.GetGetMethod().IsPublic) 
					|| (!publicOnly && pi.GetGetMethod() != null)){

					try {
						wrap.GetField("_" + pi.Name).SetValue(
							wrapper, pi.GetValue(instance,null));
					}
					catch {
					}
				}
			}

		}

		/// <exclude/>
		public static Type BuildDynamicRefTypeWithProperties(object instance, bool publicOnly) {

			AppDomain domain = Thread.GetDomain();

			AssemblyName assemblyName = new AssemblyName();
			assemblyName.Name = "ElviNiaWrappers";

			// Static members are included, and `NonPublic` is added only when `publicOnly` is
			// false. These flags decide which members get wrapper properties.
			BindingFlags bFlag = (publicOnly)? BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public: BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public| BindingFlags.NonPublic;


			try {
				// Lazy creation into the static fields means the first call fixes the assembly and
				// module for the rest of the process.
				if (_wrapperAB == null)
					_wrapperAB = domain.DefineDynamicAssembly(assemblyName, 
						AssemblyBuilderAccess.Run);
				if (_wrapperMB == null)
					_wrapperMB = _wrapperAB.DefineDynamicModule(
						assemblyName.Name);

				// A GUID suffix keeps type names distinct inside the shared module, for example
				// `Wrapper3f2c…`.
				TypeBuilder builder = _wrapperMB.DefineType("Wrapper" + Guid.NewGuid().ToString(), 
					TypeAttributes.Public);

				// Holds the wrapped instance. Every generated accessor in this path loads it and
				// calls reflection on it.
				FieldBuilder instanceField =
					builder.DefineField("wrappedInstance", instance.GetType(),
					FieldAttributes.Private);

				// build the constructor to store the instance
				CreateConstructor(instanceField, builder, instance);

				// for each of the instance's fields, build a property for it. 
				// hopefully a property won't be named the same as a field...
				foreach (FieldInfo fi in instance.GetType().GetFields(bFlag | BindingFlags.DeclaredOnly)) {
					// Only fields declared on the runtime type itself are wrapped, because of
					// `DeclaredOnly`. Inherited properties are still wrapped below.
					BuildInstanceFieldProperty(fi, builder, instanceField);
				}

				// for each of the instance's properties, build a matching property
				// in the wrapper.
				foreach (PropertyInfo pi in instance.GetType().GetProperties(bFlag)) {
					// Should we even bother to wrap this property?
					// i.e. is it an indexed property?
					
					if (pi.GetIndexParameters() != null 
						&& pi.GetIndexParameters().Length > 0) continue;
					
					// Any exception from here to `CreateType` is swallowed, and the method returns
					// null.
					BuildInstanceProperty(pi,builder, instanceField);
				}

				return builder.CreateType();
			}
			catch (Exception) {
			}
			return null;
		}

		/// <summary>
		/// Arrays are typed as `object` at the property level. A setter is emitted only for public
		/// fields, so non-public fields show as read-only.
		/// </summary>
		private static void BuildInstanceFieldProperty(FieldInfo fi, 
			TypeBuilder tb, FieldBuilder fb) {

			Type type = null;
			if (fi.FieldType.IsArray)
				type = typeof(object);
			else
				type = fi.FieldType;

			PropertyBuilder propertyBuilder = tb.DefineProperty(fi.Name, 
				PropertyAttributes.HasDefault, 
				type, 
				null);

			BuildInstanceFieldGetProperty(fi, propertyBuilder,tb,fb);
			if (fi.IsPublic)
				BuildInstanceFieldSetProperty(fi, propertyBuilder,tb,fb);

			// For a public `int` field this yields "Public  field. System.Int32", with a double
			// space from the two concatenated parts.
			object [] atts = new object [] {
											   new System.ComponentModel.DescriptionAttribute((fi.IsPublic? "Public " : "Internal or Private ") + " field. " + fi.FieldType.ToString())};
			CreateCustomAttributes(atts, propertyBuilder, fi.FieldType);
		}

		private static void BuildInstanceFieldGetProperty(FieldInfo fi,
			PropertyBuilder propertyBuilder, TypeBuilder typeBuilder, FieldBuilder instanceField) {

			// The emitted getter does, at call time, `wrappedInstance.GetType().GetField(name,
			// flags).GetValue(wrappedInstance)`, so each read sees the instance's current value.
			MethodBuilder getMethodBuilder = typeBuilder.DefineMethod("get_" + fi.Name,
				getSetAttr,
				fi.FieldType,
				Type.EmptyTypes);

			ILGenerator cg = getMethodBuilder.GetILGenerator();

			cg.Emit(OpCodes.Ldarg_0);
			cg.Emit(OpCodes.Ldfld, instanceField);
			cg.Emit(OpCodes.Callvirt, instanceField.FieldType.GetMethod("GetType"));
			cg.Emit(OpCodes.Ldstr, fi.Name);
			// Public 16, NonPublic 32, Static 8 and Instance 4 sum to 60 as the `BindingFlags`
			// argument.
			cg.Emit(OpCodes.Ldc_I4_S, (int) (BindingFlags.Public
				|BindingFlags.NonPublic
				|BindingFlags.Static
				|BindingFlags.Instance));

			cg.Emit(OpCodes.Callvirt, typeof(Type).GetMethod("GetField",
				new Type[] {typeof(string),
						   typeof(BindingFlags)} ));
			cg.Emit(OpCodes.Ldarg_0);
			cg.Emit(OpCodes.Ldfld, instanceField);

			cg.EmitCall(OpCodes.Callvirt, typeof(FieldInfo).GetMethod("GetValue", 
				new Type [] { typeof(object) }),
				null);

			// `GetValue` returns `object`. Value types must be unboxed to match the getter's
			// declared return type, and reference types are cast.
			if (fi.FieldType.IsValueType)
				cg.Emit(OpCodes.Unbox_Any, fi.FieldType);
			else
				cg.Emit(OpCodes.Castclass, fi.FieldType);

			cg.Emit(OpCodes.Ret);

			propertyBuilder.SetGetMethod(getMethodBuilder);

		}

		/// <summary>
		/// Mirrors the getter. The stack is built as `FieldInfo`, target instance, then value
		/// before calling `FieldInfo.SetValue(object, object)`.
		/// </summary>
		private static void BuildInstanceFieldSetProperty(FieldInfo fi,
			PropertyBuilder propertyBuilder, TypeBuilder typeBuilder, FieldBuilder instanceField) {
			MethodBuilder setMethodBuilder = typeBuilder.DefineMethod("set_" + fi.Name,
				getSetAttr,
				null,
				new Type [] { fi.FieldType });

			ILGenerator il = setMethodBuilder.GetILGenerator();

			il.Emit(OpCodes.Ldarg_0);
			il.Emit(OpCodes.Ldfld, instanceField);
			il.Emit(OpCodes.Callvirt, instanceField.FieldType.GetMethod("GetType"));
			il.Emit(OpCodes.Ldstr, fi.Name);
			il.Emit(OpCodes.Ldc_I4_S, (int) (BindingFlags.Public
				|BindingFlags.NonPublic
				|BindingFlags.Static
				|BindingFlags.Instance));

			il.Emit(OpCodes.Callvirt, typeof(Type).GetMethod("GetField",
				new Type[] {typeof(string),
						   typeof(BindingFlags)} ));
			il.Emit(OpCodes.Ldarg_0);
			il.Emit(OpCodes.Ldfld, instanceField);

			il.Emit(OpCodes.Ldarg_1);
			// FieldInfo.SetValue takes object, so value types must be boxed before the call.
			if (fi.FieldType.IsValueType)
				il.Emit(OpCodes.Box, fi.FieldType);

			il.EmitCall(OpCodes.Callvirt, typeof(FieldInfo).GetMethod("SetValue", 
				new Type [] { typeof(object),typeof(object) }),
				null);

			il.Emit(OpCodes.Ret);

			propertyBuilder.SetSetMethod(setMethodBuilder);
		}

		/// <summary>
		/// Wraps one property of a reference-type instance. Getters and setters are emitted only
		/// where the source property has them.
		/// </summary>
		private static void BuildInstanceProperty(PropertyInfo pi, 
			TypeBuilder tb, FieldBuilder fb) {

			Type type = null;
			if (pi.PropertyType.IsArray)
				type = typeof(object);
			else
				type = pi.PropertyType;

			PropertyBuilder propertyBuilder = tb.DefineProperty(pi.Name, 
				PropertyAttributes.HasDefault, 
				type, 
				null);

			if (pi.CanRead)
				BuildInstanceGetProperty(pi, propertyBuilder,tb,fb);
			if (pi.CanWrite)
				BuildInstanceSetProperty(pi, propertyBuilder,tb,fb);

			// Passes the source property's attributes so that `Description`, `Category` and
			// `DisplayName` carry over.
			CreateCustomAttributes(pi.GetCustomAttributes(true), propertyBuilder, pi.PropertyType);
		}

		/// <summary>
		/// Same pattern as the field getter, but it uses `GetProperty` and
		/// `PropertyInfo.GetValue(object, object[])`.
		/// </summary>
		private static void BuildInstanceGetProperty(PropertyInfo propertyInfo,
			PropertyBuilder propertyBuilder, TypeBuilder typeBuilder, FieldBuilder instanceField) {

			MethodBuilder getMethodBuilder = typeBuilder.DefineMethod("get_" + propertyInfo.Name,
				getSetAttr,
				propertyInfo.PropertyType,
				Type.EmptyTypes);

			ILGenerator cg = getMethodBuilder.GetILGenerator();

			cg.Emit(OpCodes.Ldarg_0);
			cg.Emit(OpCodes.Ldfld, instanceField);
			cg.Emit(OpCodes.Callvirt, instanceField.FieldType.GetMethod("GetType"));
			cg.Emit(OpCodes.Ldstr, propertyInfo.Name);
			cg.Emit(OpCodes.Ldc_I4_S, (int) (BindingFlags.Public
				|BindingFlags.NonPublic
				|BindingFlags.Static
				|BindingFlags.Instance));

			cg.Emit(OpCodes.Callvirt, typeof(Type).GetMethod("GetProperty",
				new Type[] {typeof(string),
						   typeof(BindingFlags)} ));
			cg.Emit(OpCodes.Ldarg_0);
			cg.Emit(OpCodes.Ldfld, instanceField);
			// A null index array is valid here because indexed properties were skipped before this
			// builder runs.
			cg.Emit(OpCodes.Ldnull);

			cg.EmitCall(OpCodes.Callvirt, typeof(PropertyInfo).GetMethod("GetValue", 
				new Type [] { typeof(object), typeof(object[]) }),
				null);

			if (propertyInfo.PropertyType.IsValueType)
				cg.Emit(OpCodes.Unbox_Any,propertyInfo.PropertyType);
			else
				cg.Emit(OpCodes.Castclass, propertyInfo.PropertyType);

			cg.Emit(OpCodes.Ret);

			propertyBuilder.SetGetMethod(getMethodBuilder);
		}

		private static void BuildInstanceSetProperty(PropertyInfo propertyInfo,
			PropertyBuilder propertyBuilder, TypeBuilder typeBuilder, FieldBuilder instanceField) {
			MethodBuilder setMethodBuilder = typeBuilder.DefineMethod("set_" + propertyInfo.Name,
				getSetAttr,
				null,
				new Type [] { propertyInfo.PropertyType });

			ILGenerator il = setMethodBuilder.GetILGenerator();

			il.Emit(OpCodes.Ldarg_0);
			il.Emit(OpCodes.Ldfld, instanceField);
			il.Emit(OpCodes.Callvirt, instanceField.FieldType.GetMethod("GetType"));
			il.Emit(OpCodes.Ldstr, propertyInfo.Name);
			il.Emit(OpCodes.Ldc_I4_S, (int) (BindingFlags.Public
				|BindingFlags.NonPublic
				|BindingFlags.Static
				|BindingFlags.Instance));

			il.Emit(OpCodes.Callvirt, typeof(Type).GetMethod("GetProperty",
				new Type [] {typeof(string),
						   typeof(BindingFlags)} ));
			il.Emit(OpCodes.Ldarg_0);
			il.Emit(OpCodes.Ldfld, instanceField);

			// The argument order on the stack must match `SetValue(object target, object value,
			// object[] index)`: target, boxed value, then null index.
			il.Emit(OpCodes.Ldarg_1);
			if (propertyInfo.PropertyType.IsValueType)
				il.Emit(OpCodes.Box, propertyInfo.PropertyType);

			il.Emit(OpCodes.Ldnull);

			il.EmitCall(OpCodes.Callvirt, typeof(PropertyInfo).GetMethod("SetValue", 
				new Type [] { typeof(object),
								typeof(object), 
								typeof(object[]) }),
				null);

			il.Emit(OpCodes.Ret);

			propertyBuilder.SetSetMethod(setMethodBuilder);
		}

		/// <summary>
		/// Only `Description`, `Category` and `DisplayName` attributes are recreated, each from its
		/// single string value. Other attributes are dropped.
		/// </summary>
		private static void CreateCustomAttributes(Array customAttributes, PropertyBuilder propertyBuilder, Type wrappedType) {
			ConstructorInfo customAttConstructorInfo = null;
			object[] customAttConstructorParams = null;

			if (customAttributes != null) {

				// The three type tests are independent `if`s, so an attribute matching none leaves
				// both locals null and nothing is emitted.
				foreach (Attribute attribute in customAttributes) {
					customAttConstructorInfo = null;
					customAttConstructorParams = null;

					if (attribute is System.ComponentModel.DescriptionAttribute) {
						System.ComponentModel.DescriptionAttribute d =
							attribute as System.ComponentModel.DescriptionAttribute;
						customAttConstructorInfo =
							typeof(System.ComponentModel.DescriptionAttribute).GetConstructor(
							new Type[] {typeof(string)});

						customAttConstructorParams = new object[] { d.Description };

					}

					if (attribute is System.ComponentModel.CategoryAttribute) {
						System.ComponentModel.CategoryAttribute c =
							attribute as System.ComponentModel.CategoryAttribute;

						customAttConstructorInfo =
							typeof(System.ComponentModel.CategoryAttribute).GetConstructor(
							new Type[] {typeof(string)});

						customAttConstructorParams = new object[] { c.Category };
					}

					if (attribute is System.ComponentModel.DisplayNameAttribute) {
						System.ComponentModel.DisplayNameAttribute d =
							attribute as System.ComponentModel.DisplayNameAttribute;

						customAttConstructorInfo =
							typeof(System.ComponentModel.DisplayNameAttribute).GetConstructor(
							new Type[] {typeof(string)});

						customAttConstructorParams = new object[] { d.DisplayName };
					}

					if (customAttConstructorInfo != null
						&& customAttConstructorParams != null)
						propertyBuilder.SetCustomAttribute(new CustomAttributeBuilder(
							customAttConstructorInfo, customAttConstructorParams));
				}
			}

			// Every generated property gets `RefreshProperties(All)`, whatever attributes it had.
			customAttConstructorInfo =
				typeof(System.ComponentModel.RefreshPropertiesAttribute).GetConstructor(
				new Type[] {typeof(System.ComponentModel.RefreshProperties)});

			customAttConstructorParams = new object[] { System.ComponentModel.RefreshProperties.All};

			if (customAttConstructorInfo != null
				&& customAttConstructorParams != null)
				propertyBuilder.SetCustomAttribute(new CustomAttributeBuilder(
					customAttConstructorInfo, customAttConstructorParams));

			// The editor is chosen by the first matching case. `int[]` takes the array branch,
			// even though arrays implement `ICollection`. `string` takes the string branch,
			// `List<int>` the collection branch, and another class the object branch. Value types
			// such as `int` get no editor.
			if (wrappedType.IsArray) {
				customAttConstructorInfo =
					typeof(System.ComponentModel.TypeConverterAttribute).GetConstructor(
					new Type[] {typeof(Type)});

				customAttConstructorParams = new object[] {typeof(System.ComponentModel.TypeConverter)};

				if (customAttConstructorInfo != null
					&& customAttConstructorParams != null)
					propertyBuilder.SetCustomAttribute(new CustomAttributeBuilder(
						customAttConstructorInfo, customAttConstructorParams));

				customAttConstructorInfo =
					typeof(System.ComponentModel.EditorAttribute).GetConstructor(
					new Type[] {typeof(string),typeof(Type)});

				customAttConstructorParams = new object[] {"IxbeRix.TypeEditors.ObjectUITypeEditor,CDTypeEditors",
															  typeof(System.Drawing.Design.UITypeEditor)};

				if (customAttConstructorInfo != null
					&& customAttConstructorParams != null)
					propertyBuilder.SetCustomAttribute(new CustomAttributeBuilder(
						customAttConstructorInfo, customAttConstructorParams));
			}
			else if (!wrappedType.IsValueType
				& !typeof(System.Collections.ICollection).IsAssignableFrom(wrappedType)
				& !typeof(System.String).IsAssignableFrom(wrappedType)) {

				// This branch covers reference types that are neither collections nor strings.
				// Editors are named by assembly-qualified string, so their assembly is resolved
				// only when a designer asks for them.
				customAttConstructorInfo =
					typeof(System.ComponentModel.EditorAttribute).GetConstructor(
					new Type[] {typeof(string),typeof(Type)});

				customAttConstructorParams = new object[] {"IxbeRix.TypeEditors.ObjectUITypeEditor,CDTypeEditors",
															  typeof(System.Drawing.Design.UITypeEditor)};

				if (customAttConstructorInfo != null
					&& customAttConstructorParams != null)
					propertyBuilder.SetCustomAttribute(new CustomAttributeBuilder(
						customAttConstructorInfo, customAttConstructorParams));
			}
			else if (!wrappedType.IsValueType
				& typeof(System.String).IsAssignableFrom(wrappedType)) {

				// Strings get a different editor type from the object editor.
				customAttConstructorInfo =
					typeof(System.ComponentModel.EditorAttribute).GetConstructor(
					new Type[] {typeof(string),typeof(Type)});

				customAttConstructorParams = new object[] {"IxbeRix.TypeEditors.XmlUITypeEditor,CDTypeEditors",
															  typeof(System.Drawing.Design.UITypeEditor)};

				if (customAttConstructorInfo != null
					&& customAttConstructorParams != null)
					propertyBuilder.SetCustomAttribute(new CustomAttributeBuilder(
						customAttConstructorInfo, customAttConstructorParams));
			}
			else if (!wrappedType.IsValueType
				& typeof(System.Collections.ICollection).IsAssignableFrom(wrappedType)) {

				// This branch is reached by non-array `ICollection` types.
				customAttConstructorInfo =
					typeof(System.ComponentModel.EditorAttribute).GetConstructor(
					new Type[] {typeof(string),typeof(Type)});

				customAttConstructorParams = new object[] {"IxbeRix.TypeEditors.CollectionUITypeEditor,CDTypeEditors",
															  typeof(System.Drawing.Design.UITypeEditor)};

				if (customAttConstructorInfo != null
					&& customAttConstructorParams != null)
					propertyBuilder.SetCustomAttribute(new CustomAttributeBuilder(
						customAttConstructorInfo, customAttConstructorParams));
			}

		}

		/// <summary>
		/// The generated constructor first calls `object()`, then stores its single argument into
		/// `instanceField`. That is what `Activator.CreateInstance` invokes with the wrapped
		/// instance.
		/// </summary>
		private static void CreateConstructor(FieldBuilder instanceField, 
			TypeBuilder typeBuilder, object instance) {
			Type[] constructorArgs = { instance.GetType() } ;

			ConstructorBuilder constructor = 
				typeBuilder.DefineConstructor(MethodAttributes.Public,
				CallingConventions.Standard, 
				constructorArgs);

			ILGenerator il = constructor.GetILGenerator();

			ConstructorInfo superConstructor = typeof(object).GetConstructor(new Type [] {}); 
			il.Emit(OpCodes.Ldarg_0); 
			il.Emit(OpCodes.Call, superConstructor); 
			il.Emit(OpCodes.Ldarg_0); 
			il.Emit(OpCodes.Ldarg_1); 

			il.Emit(OpCodes.Stfld, instanceField);
			il.Emit(OpCodes.Ret);
		}

		/// <summary>
		/// Unlike the reference-type path, this defines a new dynamic assembly and module on every
		/// call. The fixed type name `Wrapper` therefore does not collide across calls. Failures
		/// are rethrown wrapped in a new exception rather than returning null.
		/// </summary>
		private static Type BuildDynamicValueTypeWithProperties(object instance, bool publicOnly) {
			AppDomain domain = Thread.GetDomain();
			AssemblyName assemblyName = new AssemblyName();
			assemblyName.Name = "ElviNiaWrappers";

			PropertyTemplate template = null;

			try {
				AssemblyBuilder assemBuilder = domain.DefineDynamicAssembly(assemblyName, 
					AssemblyBuilderAccess.Run);
				ModuleBuilder moduleBuilder = assemBuilder.DefineDynamicModule(
					assemblyName.Name);

				TypeBuilder builder = moduleBuilder.DefineType("Wrapper", 
					TypeAttributes.Public);

				FieldBuilder instanceField = 
					builder.DefineField("wrappedInstance", instance.GetType(), 
					FieldAttributes.Private);

				// build the constructor to store the instance
				CreateConstructor(instanceField, builder, instance);

				// for each of the instance's fields, build a property for it. 
				// hopefully a property won't be named the same as a field...
				foreach (FieldInfo fi in instance.GetType().GetFields(BindingFlags.Instance |
					BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic 
					| BindingFlags.DeclaredOnly)) {
					// Non-public fields are skipped only when `publicOnly` is set.
					if ((publicOnly && fi.IsPublic) | !publicOnly) {

						template = new PropertyTemplate();
						template.LinkedTypeBuilder = builder;
						template.Name = fi.Name;
						template.PropertyType = fi.FieldType;
						template.CanRead = true;
						// Field snapshots are exposed read-only, and no setter is generated for
						// them.
						template.CanWrite = false;
						object [] atts = new object [] {
														   new System.ComponentModel.DescriptionAttribute((fi.IsPublic? "Public " : "Internal or Private ") + " field. " + fi.FieldType.ToString())};
						template.CustomAttributes = atts;
						BuildValueTypeProperty(template);
					}
				}

				// for each of the instance's properties, build a matching property
				// in the wrapper.
				foreach (PropertyInfo pi in instance.GetType().GetProperties(BindingFlags.Instance |
					BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic)) {

					// Should we even bother to wrap this property?
					// i.e. is it an indexed property?
					
					if (pi.GetIndexParameters() != null 
						&& pi.GetIndexParameters().Length > 0) continue;

					template = new PropertyTemplate();
					template.LinkedTypeBuilder = builder;
					template.Name = pi.Name;
					template.PropertyType = pi.PropertyType;
					// When publicOnly is set, CanRead and CanWrite need a public getter and setter;
					// otherwise any accessor will do. Any write reaches only the snapshot field.
					template.CanRead = (publicOnly)? (pi.GetGetMethod() != null) : pi.CanRead;
					template.CanWrite = (publicOnly)? (pi.GetSetMethod() != null) : pi.CanWrite;
					template.CustomAttributes = pi.GetCustomAttributes(true);
					BuildValueTypeProperty(template);
				}

				// Both loops must finish before `CreateType`, because no members can be added to a
				// type after it is created.
				return builder.CreateType();
			}
			catch (Exception e) {
				throw new Exception("Error creating property viewer.", e);
			}
		}

		/// <summary>
		/// Each property gets a public backing field `"_"` plus the name. This is the name
		/// `HydrateWrapper` looks up when copying values in.
		/// </summary>
		private static void BuildValueTypeProperty(PropertyTemplate pt) {
			FieldBuilder fb = pt.LinkedTypeBuilder.DefineField("_" + pt.Name, pt.PropertyType, FieldAttributes.Public); 

			PropertyBuilder pb = pt.LinkedTypeBuilder.DefineProperty(pt.Name, 
				PropertyAttributes.HasDefault, 
				pt.PropertyType, 
				null);

			if (pt.CanRead)
				BuildValueTypeGetProperty(pt.LinkedTypeBuilder, fb, pb);

			if (pt.CanWrite)
				BuildValueTypeSetProperty(pt.LinkedTypeBuilder, fb, pb);
			// For fields this receives the synthesized `Description` attribute; for properties,
			// the source property's attributes.
			CreateCustomAttributes(pt.CustomAttributes, pb, pb.PropertyType);
		}

		/// <summary>
		/// Returns the snapshot field directly, with no reflection on the wrapped instance.
		/// </summary>
		private static void BuildValueTypeGetProperty(TypeBuilder wrapperBuilder,
			FieldBuilder fb,  PropertyBuilder pb) {

			MethodBuilder getMethodBuilder = wrapperBuilder.DefineMethod("get_" + pb.Name,
				getSetAttr,
				fb.FieldType,
				Type.EmptyTypes);

			ILGenerator il = getMethodBuilder.GetILGenerator();

			il.Emit(OpCodes.Ldarg_0);
			il.Emit(OpCodes.Ldfld, fb);
			il.Emit(OpCodes.Ret);

			pb.SetGetMethod(getMethodBuilder);
		}

		/// <summary>
		/// Stores into the snapshot field only. The original value-type instance is left unchanged.
		/// </summary>
		private static void BuildValueTypeSetProperty(TypeBuilder wrapperBuilder,
			FieldBuilder fb,  PropertyBuilder pb) {

			MethodBuilder setMethodBuilder = wrapperBuilder.DefineMethod("set_" + pb.Name,
				getSetAttr,
				null,
				new Type [] { fb.FieldType });

			ILGenerator il = setMethodBuilder.GetILGenerator();

			il.Emit(OpCodes.Ldarg_0);
			il.Emit(OpCodes.Ldarg_1);
			il.Emit(OpCodes.Stfld, fb);
			il.Emit(OpCodes.Ret);

			pb.SetSetMethod(setMethodBuilder);
		}
	}
}
