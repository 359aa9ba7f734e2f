/*
 * Carries the object a goto request points at; it is set once in the constructor and only read
 * afterwards.
 */
using System;

namespace ClassMaster.Runtime
{
    public class GotoRequestEventArgs : EventArgs
    {
        private object _objectGoto = null;

        public GotoRequestEventArgs(object objectGoto)
            : base()
        {
            _objectGoto = objectGoto;
        }

        public object ObjectGoto
        { 
            get { return _objectGoto; }
        }
    }
}
