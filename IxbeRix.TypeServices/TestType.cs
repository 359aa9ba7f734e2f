/*
 * Builds a reflection snapshot of a type. On construction it computes an image key and fills
 * sorted lists of loadable constructors, methods, fields and interfaces, each wrapped in its own
 * class. Constructors and methods are keyed by signatures built here, fields by name and
 * interfaces by full name, and lookups return null for an absent key. Each interface is itself
 * built as a TestType, so it is reflected recursively. ErrorAssy pairs an assembly path with a
 * load error message.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Reflection;
using ClassMaster.Runtime;

namespace IxbeRix.TypeServices
{
    public class TestType : ITestTypeInfo
    {
        private SortedList<string, TestConstructor> _constructors = new SortedList<string, TestConstructor>();
        private SortedList<string, TestMethod> _methods = new SortedList<string, TestMethod>();
        private SortedList<string, TestField> _fields = new SortedList<string, TestField>();
        private SortedList<string, TestType> _interfaces = new SortedList<string, TestType>();
        private string _typeName = string.Empty;
        private Type _type = null;
        private string _imageKey = string.Empty;
        private string _signature = string.Empty;

        public TestType(Type inType)
        {
            _type = inType;
            // FullName is null for some types, such as generic type parameters, so the signature
            // falls back to empty.
            _signature = inType.FullName != null ? inType.FullName : string.Empty;
            SetImageKey();
            BuildConstructors();
            BuildMethods();
            BuildInterfaces();
            BuildFields();
        }
        #region public.section

        public string Name
        {
            get { return _signature; }
        }

        public ICollection<TestMethod> Methods
        {
            get { return _methods.Values; }
        }

        public ICollection<TestField> Fields
        {
            get { return _fields.Values; }
        }

        public ICollection<TestConstructor> Constructors
        {
            get { return _constructors.Values; }
        }

        /// <summary>
        /// Returns the list itself rather than a copy, so changes made through it alter this
        /// instance.
        /// </summary>
        public SortedList<string, TestType> Interfaces
        {
            get { return _interfaces; }
        }

        public Type GetTestType()
        {
            return _type;
        }

        /// <summary>
        /// The name must exactly match a key built by BuildSignature, e.g. New(Foo(System.Int32)
        /// for a Foo(int) constructor; anything else returns null.
        /// </summary>
        public TestConstructor GetTestConstructor(string name)
        {
            if (_constructors.ContainsKey(name))
                return _constructors[name];

            return null;
        }

        /// <summary>
        /// Keys end with a space and the return type, e.g. Parse(System.String) System.Int32, so a
        /// bare method name finds nothing.
        /// </summary>
        public TestMethod GetTestMethod(string name)
        {
            if (_methods.ContainsKey(name))
                return _methods[name];

            return null;
        }

        public TestField GetTestField(string name)
        {
            if (_fields.ContainsKey(name))
                return _fields[name];

            return null;
        }

        #endregion

        #region private.section
        private void SetImageKey()
        {
            string key = string.Empty;

            // Static classes are abstract and sealed in metadata, so IsSealed selects the Static
            // keys: a public static class gives AbstractStatic. Interfaces are abstract too and
            // take the Abstract keys. Nested protected types share the internal keys, while nested
            // protected-internal or private-protected types match no branch and keep the empty
            // key.
            if (_type.IsAbstract)
            {
                if (_type.IsPublic || _type.IsNestedPublic)
                    key = _type.IsSealed == false ?
                        ImageKeys.Abstract : ImageKeys.AbstractStatic;
                else if (_type.IsNotPublic || _type.IsNestedAssembly || _type.IsNestedFamily)
                    key = _type.IsSealed == false ?
                        ImageKeys.AbstractInternal : ImageKeys.AbstractInternalStatic;
                else if (_type.IsNestedPrivate)
                    key = _type.IsSealed == false ?
                        ImageKeys.AbstractPrivate : ImageKeys.AbstractPrivateStatic;
            }
            else
            {
                if (_type.IsPublic || _type.IsNestedPublic)
                    key = ImageKeys.Type;
                if (_type.IsNotPublic || _type.IsNestedAssembly || _type.IsNestedFamily)
                    key = ImageKeys.TypeInternal;
                if (_type.IsNestedPrivate)
                    key = ImageKeys.TypePrivate;
            }

            _imageKey = key;
        }

        private void BuildConstructors()
        {
            string signature = string.Empty;

            // Only instance constructors declared on this type are requested, so a static type
            // initializer is never listed; LoadRules then filters what remains.
            ConstructorInfo[] ctors = _type.GetConstructors(BindingFlags.DeclaredOnly | BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);

            foreach (MethodBase method in ctors)
            {
                if (LoadRules.IsLoadableConstructor(method))
                {
                    signature = BuildSignature(method);

                    // If two constructors format to the same key, the first is kept and Add is not
                    // reached for the rest.
                    if (!_constructors.ContainsKey(signature))
                        _constructors.Add(signature, new TestConstructor(method as ConstructorInfo, signature));
                }
            }
        }

        private void BuildMethods()
        {
            string signature = string.Empty;

            // Without DeclaredOnly, inherited public and protected instance methods come back
            // along with this type's own. Property accessors appear here as get_/set_ methods.
            MethodInfo[] methods = _type.GetMethods(BindingFlags.Instance | BindingFlags.Static |
                BindingFlags.Public | BindingFlags.NonPublic);

            foreach (MethodBase method in methods)
            {
                if (LoadRules.IsLoadableMethod(method))
                {
                    // signatures include return type so our sorted list will contain all 
                    // variations of method name, e.g. fn(int) and fn(string)
                    signature = BuildSignature(method) + " " + (method as MethodInfo).ReturnType.ToString();

                    // A method that hides an inherited one with the same parameters and return
                    // type yields the same key, and only the first one returned is kept.
                    if (!_methods.ContainsKey(signature))
                        _methods.Add(signature, new TestMethod(method, signature));
                }
            }
        }

        private void BuildInterfaces()
        {
            Type[] infs = _type.GetInterfaces();

            foreach (Type t in infs)
            {
                // Interfaces without a full name are skipped. Each kept interface becomes a full
                // TestType, so its own members and base interfaces are built too.
                if (!String.IsNullOrEmpty(t.FullName) && !_interfaces.ContainsKey(t.FullName))
                    _interfaces.Add(t.FullName, new TestType(t));
            }
        }

        private void BuildFields()
        {
            FieldInfo[] fields = _type.GetFields(BindingFlags.DeclaredOnly | BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);

            foreach (FieldInfo field in fields)
            {
                // DeclaredOnly limits this to fields declared on this type, keyed by bare name.
                if (LoadRules.IsLoadableField(field) && !_fields.ContainsKey(field.Name))
                    _fields.Add(field.Name, new TestField(field));
            }
        }

        /// <summary>
        /// Produces Name(ParamType,ParamType) for methods and New(TypeName(ParamType,...) for
        /// constructors, using each parameter type's full name. A method with no parameters gives
        /// Name().
        /// </summary>
        private string BuildSignature(MethodBase method)
        {
            ParameterInfo[] parms = null;
            StringBuilder sb = new StringBuilder();

            if (method.MemberType == MemberTypes.Constructor)
            {
                sb.Append("New(");
                sb.Append(method.DeclaringType.Name + "(");
            }
            else
            {
                sb.Append(method.Name + "(");
            }

            // pull out the params
            parms = method.GetParameters();

            // get params
            foreach (ParameterInfo p in parms)
            {
                sb.Append(p.ParameterType);

                // Position is zero-based, so a comma follows every parameter except the last:
                // (int, string) yields System.Int32,System.String.
                if (p.Position != parms.Length - 1)
                    sb.Append(",");
            }

            sb.Append(")");

            return sb.ToString();
        }
        #endregion
        #region ITestTypeInfo Members

        public string ImageKey
        {
            get { return _imageKey; }
        }

        public string Signature
        {
            get { return _signature; }
        }

        #endregion
    }

    /// <summary>
    /// Implements IInfoAssembly for an assembly path paired with a load error message.
    /// </summary>
    public class ErrorAssy : ClassMaster.Services.IInfoAssembly
    {
        private string _codeLocation = string.Empty;
        private string _name = string.Empty;
        private string _loadError = string.Empty;

        public ErrorAssy(string inAsm, string loadError)
        {
            _codeLocation = inAsm;
            // Strips directory and extension, e.g. plugins/Foo.dll gives Foo.
            _name = System.IO.Path.GetFileNameWithoutExtension(inAsm);
            _loadError = loadError;
        }

        public string LoadError
        {
            get { return _loadError; }
        }

        #region IInfoAssembly Members

        public string CodeLocation
        {
            get { return _codeLocation; }
        }

        public string Name
        {
            get { return _name; }
        }

        #endregion
    }
}
