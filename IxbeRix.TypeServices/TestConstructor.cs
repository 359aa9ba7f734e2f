/*
 * Wraps a reflected constructor with a signature supplied by the caller and computes its image key
 * once, from the constructor's access modifiers, before anything reads it.
 */
using System.Reflection;
using ClassMaster.Runtime;

namespace IxbeRix.TypeServices
{
    public class TestConstructor : ITestTypeInfo
    {
        private string _imageKey = string.Empty;
        private string _signature = string.Empty;
        private ConstructorInfo _constructorInfo = null;

        public TestConstructor(ConstructorInfo constructor, string signature)
        {
            _constructorInfo = constructor;
            _signature = signature;

            // Must follow the field assignments, because SetImageKey reads _constructorInfo.
            SetImageKey();
        }

        /// <summary>
        /// The checks run in order and each match overwrites the key, so the last one wins. A
        /// private static constructor ends as MethodStatic. A family-and-assembly constructor that
        /// is not static matches none of them and keeps the empty key.
        /// </summary>
        private void SetImageKey()
        {
            string key = string.Empty;

            if (_constructorInfo.IsPrivate)
                key = ImageKeys.MethodPrivate;
            if (_constructorInfo.IsPublic)
                key = ImageKeys.Method;
            if (_constructorInfo.IsStatic)
                key = ImageKeys.MethodStatic;
            if ((_constructorInfo.IsFamilyOrAssembly || _constructorInfo.IsFamily))
                key = ImageKeys.MethodProtected;
            if (_constructorInfo.IsAssembly)
                key = ImageKeys.MethodInternal;

            _imageKey = key;
        }

        public ConstructorInfo Constructor
        {
            get { return _constructorInfo; }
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
