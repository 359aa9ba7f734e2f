/*
 * Pairs an original object with the wrapper object built for it; both are required non-null, and
 * `Contains` tests whether a given object is that original instance.
 */
using System;
using System.Reflection.Emit;

namespace IxbeRix.Reflection {
	public class ObjectWrapper {
		public object WrappedInstance {
			get {
				return this._wrappedInstance;
			}
		}

		public object Wrapper {
			get {
				return _wrapper;
			}
		}

		public ObjectWrapper(object element, object wrappedElement) {
			if (element == null)
				throw new ArgumentNullException("element");
			if (wrappedElement == null)
				throw new ArgumentNullException("wrappedElement");

			this._wrappedInstance = element;
			this._wrapper = wrappedElement;
		}

		private object _wrappedInstance = null;
		private object _wrapper = null;

		public bool Contains(object element) {
			if (element == null) return false;
			// `==` on two `object` operands compares references, so a separately boxed copy of an
			// equal value type returns false.
			return element == this._wrappedInstance;
		}
	}
}
