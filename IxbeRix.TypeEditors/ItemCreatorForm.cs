using System;
using System.Collections.Generic;

namespace IxbeRix.TypeEditors
{
	/// <summary>
	/// Creates an item for a collection through the display's edit combo (&lt;New&gt;, &lt;Get
	/// from clipboard...&gt;, &lt;Null&gt;); Ok hands it back as EditedValue.
	/// </summary>
	public class ItemCreatorForm : ObjectEditorForm
	{
		public ItemCreatorForm()
			: base(null, typeof(object), false)
		{
			this.Text = "New item";
		}

		/// <summary>
		/// The collection the item is for; a generic list's items take its type argument.
		/// </summary>
		public object Collection
		{
			set
			{
				foreach (Type i in value.GetType().GetInterfaces())
					if (i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IList<>))
						_valueType = i.GetGenericArguments()[0];
			}
		}
	}
}
