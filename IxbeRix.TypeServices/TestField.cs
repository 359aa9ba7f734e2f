/*
 * Wraps a reflected field, uses its bare name as the signature, and derives an image key from its
 * access and static flags when it is constructed.
 */
using System.Reflection;
using ClassMaster.Runtime;

namespace IxbeRix.TypeServices
{
    public class TestField : ITestTypeInfo
    {
        private string _imageKey = string.Empty;
        private string _signature = string.Empty;
        private FieldInfo _fieldInfo = null;

        public TestField(FieldInfo field)
        {
            _fieldInfo = field;
            _signature = field.Name;
            SetImageKey();
        }

        /// <summary>
        /// Later checks overwrite earlier ones, so their order sets precedence. A public static
        /// field ends as FieldStatic and a private static one as FieldPrivateStatic. A protected
        /// static field ends as FieldProtected, because no protected-static key is checked after
        /// it.
        /// </summary>
        private void SetImageKey()
        {
            string key = string.Empty;

            if (_fieldInfo.IsPrivate)
                key = ImageKeys.FieldPrivate;
            if (_fieldInfo.IsPublic)
                key = ImageKeys.Field;
            if (_fieldInfo.IsStatic)
                key = ImageKeys.FieldStatic;
            if (_fieldInfo.IsPrivate && _fieldInfo.IsStatic)
                key = ImageKeys.FieldPrivateStatic;
            if ((_fieldInfo.IsFamilyOrAssembly || _fieldInfo.IsFamily))
                key = ImageKeys.FieldProtected;
            if (_fieldInfo.IsAssembly)
                key = ImageKeys.FieldInternal;
            if (_fieldInfo.IsAssembly && _fieldInfo.IsStatic)
                key = ImageKeys.FieldInternalStatic;

            _imageKey = key;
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
