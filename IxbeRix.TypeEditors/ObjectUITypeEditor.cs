#region Using directives

using System;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel;
using ClassMaster.Services;
using ClassMaster.Runtime;

#endregion
namespace IxbeRix.TypeEditors
{
	/// <summary>
	/// UI editor for complex objects.
	/// </summary>
	public class ObjectUITypeEditor : System.Drawing.Design.UITypeEditor
	{
		#region Constructors/Destructors

		/// <summary>
		/// The editor service is fetched once per editor instance.
		/// </summary>
		public ObjectUITypeEditor()
			: base()
		{
			ClassMasterRuntime rt = new ClassMasterRuntime();
			_editorService = rt.GetService(typeof(ITypeEditorService)) as ITypeEditorService;
		}
		#endregion
		
		#region Public methods

		/// <summary>
		/// Gets the editor style used by the EditValue method.
		/// </summary>
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			// Modal makes the property grid show a button that opens EditValue.
			return UITypeEditorEditStyle.Modal;
		}

		public override object EditValue(System.ComponentModel.ITypeDescriptorContext context, System.IServiceProvider provider, object value)
		{
			// Assumes the grid supplies a context with a property descriptor.
			bool readOnly = context.PropertyDescriptor.IsReadOnly;

			ObjectEditorForm frm = new ObjectEditorForm(value, context.PropertyDescriptor.PropertyType, readOnly);
			ShowEditor(frm, context);
			// The dialog result is not checked; the form's EditedValue is taken either way.
			value = frm.EditedValue;
			frm.Dispose();

			return base.EditValue (context, provider, value);
		}

		/// <summary>
		/// Places the editor on the cascade of open editors, titles it after the property and
		/// shows it.
		/// </summary>
		protected void ShowEditor(Form frm, ITypeDescriptorContext context)
		{
			// Find position of last editor if possible.
			Point lastLocation = _editorService.GetLastEditorLocation();
			// Point.Empty is read as "no earlier editor"; then the dialog centers on its parent.
			if (lastLocation != Point.Empty)
			{
				frm.StartPosition = FormStartPosition.Manual;
				frm.Location = lastLocation;
			}
			else
				frm.StartPosition = FormStartPosition.CenterParent;
			
			// Property "Items" of type List`1 gives the title "Items (List`1)".
			frm.Text = context.PropertyDescriptor.Name + " (" + context.PropertyDescriptor.PropertyType.Name + ")";
			frm.ShowDialog();
		}
		#endregion
		
		#region Private fields/properties

		/// <summary>
		/// Active editor service
		/// </summary>
		private ITypeEditorService _editorService = null;

		#endregion
	}
}
