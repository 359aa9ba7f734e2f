/*
 * Wraps a reflected method or accessor together with a signature built by the caller. It derives
 * an image key that tells property accessors from ordinary methods and reflects access level and
 * static-ness. The key is fixed at construction, and the MethodBase and signature are exposed
 * read-only.
 */
using System;
using System.Reflection;
using ClassMaster.Services;
using ClassMaster.Runtime;

namespace IxbeRix.TypeServices
{
    public class TestMethod : ITestTypeInfo
    {
        private string _imageKey = string.Empty;
        private string _signature = string.Empty;
        private MethodBase _methodInfo = null;

        public TestMethod(MethodBase method, string signature)
        {
            _methodInfo = method;
            _signature = signature;

            SetImageKey();
        }

        private void SetImageKey()
        {
            string key = string.Empty;
            bool isProperty = false;

            // Accessor detection rests only on the signature's prefix, which TestType builds from
            // the method name. Any method whose name begins with get_ or set_ is therefore treated
            // as a property.
            if (_signature.StartsWith("get_") || _signature.StartsWith("set_"))
                isProperty = true;

            // Each later match overwrites the key. For example, a protected static getter passes
            // the static check, then protected, then protected static, and ends as
            // PropertyProtectedStatic. A family-and-assembly method that is not static keeps the
            // empty key.
            if (_methodInfo.IsPrivate)
                key = isProperty ? ImageKeys.PropertyPrivate : ImageKeys.MethodPrivate;
            if (_methodInfo.IsPublic)
                key = isProperty ? ImageKeys.Property : ImageKeys.Method;
            if (_methodInfo.IsStatic)
                key = isProperty ? ImageKeys.PropertyStatic : ImageKeys.MethodStatic;
            if (_methodInfo.IsPrivate && _methodInfo.IsStatic)
                key = isProperty ? ImageKeys.PropertyPrivateStatic : ImageKeys.MethodPrivateStatic;
            if ((_methodInfo.IsFamilyOrAssembly || _methodInfo.IsFamily))
                key = isProperty ? ImageKeys.PropertyProtected : ImageKeys.MethodProtected;
            if ((_methodInfo.IsFamilyOrAssembly || _methodInfo.IsFamily) && _methodInfo.IsStatic)
                key = isProperty ? ImageKeys.PropertyProtectedStatic : ImageKeys.MethodProtectedStatic;
            if (_methodInfo.IsAssembly)
                key = isProperty ? ImageKeys.PropertyInternal : ImageKeys.MethodInternal;
            if (_methodInfo.IsAssembly && _methodInfo.IsStatic)
                key = isProperty ? ImageKeys.PropertyInternalStatic : ImageKeys.MethodInternalStatic;

            _imageKey = key;
        }

        public MethodBase Method
        {
            get { return _methodInfo; }
        }
        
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
}
