/*
 * Dialog that shows one value in an ObjectDisplay with Ok and Cancel buttons. On load it registers
 * itself with the editor service and picks a visualizer from the value, and on close it
 * deregisters. EditedValue then reads the edited object back only after Ok.
 */
using System;
using System.Windows.Forms;
using ClassMaster.Runtime;
using ClassMaster.Services;
using IxbeRix.Controls;

namespace IxbeRix.TypeEditors
{
	/// <summary>
	/// TypeEditor form showing one object, registered with the editor service while open. A string
	/// shows as text, or as XML when it starts with '&lt;'.
	/// </summary>
	public class ObjectEditorForm : Form
	{
		private ObjectDisplay objectDisplay;
		private Panel pnlButtons;
		private Button btnOk;
		private Button btnCancel;

		private object _value;
		/// <summary>
		/// Protected so ItemCreatorForm can set the item type from a collection.
		/// </summary>
		protected Type _valueType;
		private bool _readOnly;
		private ITypeEditorService _editorService;

		public ObjectEditorForm(object value, Type valueType, bool readOnly)
		{
			InitializeComponent();
			_value = value;
			_valueType = valueType;
			_readOnly = readOnly;
			_editorService = new ClassMasterRuntime().GetService(typeof(ITypeEditorService)) as ITypeEditorService;
			objectDisplay.DisplayInternals = ClassMasterRuntime.DisplayInternals;
			// The edit combo is offered only when the value may be changed.
			objectDisplay.DisplayEditCombo = !readOnly;
		}

		/// <summary>
		/// The object as the display holds it, edits included, once the form ended with Ok;
		/// otherwise the value it was opened with.
		/// </summary>
		public object EditedValue
		{
			get { return DialogResult == DialogResult.OK ? objectDisplay.SelectedObject : _value; }
		}

		private void ObjectEditorForm_Load(object sender, EventArgs e)
		{
			_editorService.AddOpenEditor(this);
			string text = _value as string;
			// "  <a/>" picks XmlVisualizer, "abc" picks TextVisualizer, and null or any non-string
			// picks the property grid.
			string key = text == null ? "PropertyGridVisualizer" : (text.TrimStart().StartsWith("<") ? "XmlVisualizer" : "TextVisualizer");
			objectDisplay.SetObject(_value, key, _readOnly, _valueType);
		}

		private void ObjectEditorForm_FormClosed(object sender, FormClosedEventArgs e)
		{
			_editorService.RemoveOpenEditor();
		}

		private void InitializeComponent()
		{
			this.objectDisplay = new IxbeRix.Controls.ObjectDisplay();
			this.pnlButtons = new System.Windows.Forms.Panel();
			this.btnOk = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.pnlButtons.SuspendLayout();
			this.SuspendLayout();
			// 
			// objectDisplay
			// 
			this.objectDisplay.DisplayCloseAllEditors = true;
			this.objectDisplay.DisplayDataGridViewVisualizer = true;
			this.objectDisplay.DisplayPropertyGridVisualizer = true;
			this.objectDisplay.DisplayTextVisualizer = true;
			this.objectDisplay.DisplayXmlVisualizer = true;
			this.objectDisplay.DisplayClipboard = false;
			this.objectDisplay.DisplayGoto = false;
			this.objectDisplay.DisplayDelete = false;
			this.objectDisplay.DisplaySave = false;
			this.objectDisplay.DisplayListVisualizer = false;
			this.objectDisplay.DisplayHtmlVisualizer = false;
			this.objectDisplay.Dock = System.Windows.Forms.DockStyle.Fill;
			this.objectDisplay.Name = "objectDisplay";
			// 
			// pnlButtons
			// 
			this.pnlButtons.Controls.Add(this.btnOk);
			this.pnlButtons.Controls.Add(this.btnCancel);
			this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.pnlButtons.Size = new System.Drawing.Size(407, 40);
			// 
			// btnOk
			// 
			this.btnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOk.Location = new System.Drawing.Point(239, 9);
			this.btnOk.Name = "btnOk";
			this.btnOk.Size = new System.Drawing.Size(75, 23);
			this.btnOk.Text = "Ok";
			// 
			// btnCancel
			// 
			this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(320, 9);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.Text = "Cancel";
			// 
			// ObjectEditorForm
			// 
			this.AcceptButton = this.btnOk;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(407, 389);
			this.Controls.Add(this.objectDisplay);
			this.Controls.Add(this.pnlButtons);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow;
			this.Name = "ObjectEditorForm";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.Load += new System.EventHandler(this.ObjectEditorForm_Load);
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.ObjectEditorForm_FormClosed);
			this.pnlButtons.ResumeLayout(false);
			this.ResumeLayout(false);
		}
	}
}
