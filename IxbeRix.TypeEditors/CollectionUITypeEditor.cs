using System;
using System.ComponentModel;

namespace IxbeRix.TypeEditors
{
	/// <summary>
	/// UI editor for collections: lists the items in the collection editor, which adds to the
	/// collection in place.
	/// </summary>
	public class CollectionUITypeEditor : ObjectUITypeEditor
	{
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			using (CollectionEditorForm frm = new CollectionEditorForm(value, context.PropertyDescriptor.PropertyType, context.PropertyDescriptor.IsReadOnly))
				ShowEditor(frm, context);
			return value;
		}
	}

	/// <summary>
	/// UI editor for strings: the object editor shows them with the text or XML visualizer.
	/// </summary>
	public class XmlUITypeEditor : ObjectUITypeEditor
	{
	}
}
