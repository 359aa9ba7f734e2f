/*
 * Modal editor for a collection: the left display lists the collection and the right display shows
 * whichever entry is picked in that list. Picking an entry raises ListItemChanged, which stores
 * the entry in _itemViewObject and loads it on the right, keeping whatever visualizer is already
 * active there. When the collection display loads, the form registers itself with the editor
 * service and fills the list; closing the form unregisters it. Add appends a newly created item
 * and reloads the list. Goto and clipboard actions work on the stored collection or entry, not on
 * the event arguments.
 */
#region Using directives

using System;
using IxbeRix.Controls;
using System.Drawing;
using System.Windows.Forms;
using ClassMaster.Services;
using ClassMaster.Runtime;


#endregion

namespace IxbeRix.TypeEditors
{
	/// <summary>
	/// TypeEditor form used to enter collection and edit collection items
	/// </summary>
	public class CollectionEditorForm : System.Windows.Forms.Form
	{
		#region Designer fields

		private System.Windows.Forms.SplitContainer mainspc;
		private System.Windows.Forms.SplitContainer collectionspc;
		private System.Windows.Forms.SplitContainer itemspc;
		private IxbeRix.Controls.ObjectDisplay objectDisplayCollection;
		private System.Windows.Forms.Button btnRemove;
		private System.Windows.Forms.Button btnAdd;
		private IxbeRix.Controls.ObjectDisplay objectDisplayItem;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnOk;

		#endregion

		#region Constructors/Destructors

		/// <summary>
		/// Create the collection editor for the given object.
		/// </summary>
		public CollectionEditorForm(Object viewObject, System.Type viewObjectType, bool readOnly)
		{
			// Must run first, because it creates the ObjectDisplay controls that the next lines
			// subscribe to and configure.
			InitializeComponent();

			_readOnly = readOnly;
			_viewObject = viewObject;
			_viewObjectType = viewObjectType;

			// This subscription is the only path by which _itemViewObject is set, so the item pane
			// and its clipboard and goto actions stay empty until an entry is picked.
			objectDisplayCollection.ListItemChanged +=new ListItemChangedEventHandler(OnCollectionItemChanged);

			ClassMasterRuntime rt = new ClassMasterRuntime();
			// Both services are fetched here, before Load or FormClosed can fire, because those
			// handlers call them without a null check.
			_editorService = rt.GetService(typeof(ITypeEditorService)) as ITypeEditorService;
			_clipboardService = rt.GetService(typeof(IClipboardService)) as IClipboardService;
			// The item pane takes its internals setting from the runtime; the collection pane
			// keeps the designer value of false.
			objectDisplayItem.DisplayInternals = ClassMasterRuntime.DisplayInternals;

			// In read-only mode Add stays disabled, as the designer sets it.
			btnAdd.Enabled = !_readOnly;
		}



		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#endregion

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.mainspc = new System.Windows.Forms.SplitContainer();
			this.collectionspc = new System.Windows.Forms.SplitContainer();
			this.btnRemove = new System.Windows.Forms.Button();
			this.btnAdd = new System.Windows.Forms.Button();
			this.objectDisplayCollection = new IxbeRix.Controls.ObjectDisplay();
			this.itemspc = new System.Windows.Forms.SplitContainer();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOk = new System.Windows.Forms.Button();
			this.objectDisplayItem = new IxbeRix.Controls.ObjectDisplay();
			this.mainspc.Panel1.SuspendLayout();
			this.mainspc.Panel2.SuspendLayout();
			this.mainspc.SuspendLayout();
			this.collectionspc.Panel1.SuspendLayout();
			this.collectionspc.Panel2.SuspendLayout();
			this.collectionspc.SuspendLayout();
			this.itemspc.Panel1.SuspendLayout();
			this.itemspc.Panel2.SuspendLayout();
			this.itemspc.SuspendLayout();
			this.SuspendLayout();
			// 
			// mainspc
			// 
			this.mainspc.Dock = System.Windows.Forms.DockStyle.Fill;
			this.mainspc.Location = new System.Drawing.Point(0, 0);
			this.mainspc.Name = "mainspc";
			// 
			// mainspc.Panel1
			// 
			this.mainspc.Panel1.Controls.Add(this.collectionspc);
			// 
			// mainspc.Panel2
			// 
			this.mainspc.Panel2.Controls.Add(this.itemspc);
			this.mainspc.Size = new System.Drawing.Size(793, 389);
			this.mainspc.SplitterDistance = 385;
			this.mainspc.SplitterWidth = 1;
			this.mainspc.TabIndex = 0;
			// 
			// collectionspc
			// 
			this.collectionspc.Dock = System.Windows.Forms.DockStyle.Fill;
			this.collectionspc.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
			this.collectionspc.Location = new System.Drawing.Point(0, 0);
			this.collectionspc.Name = "collectionspc";
			this.collectionspc.Orientation = System.Windows.Forms.Orientation.Horizontal;
			// 
			// collectionspc.Panel1
			// 
			this.collectionspc.Panel1.Controls.Add(this.objectDisplayCollection);
			// 
			// collectionspc.Panel2
			// 
			this.collectionspc.Panel2.Controls.Add(this.btnRemove);
			this.collectionspc.Panel2.Controls.Add(this.btnAdd);
			this.collectionspc.Panel2MinSize = 50;
			this.collectionspc.Size = new System.Drawing.Size(385, 389);
			this.collectionspc.SplitterDistance = 331;
			this.collectionspc.SplitterWidth = 1;
			this.collectionspc.TabIndex = 0;
			// 
			// btnRemove
			// 
			this.btnRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnRemove.Enabled = false;
			this.btnRemove.Location = new System.Drawing.Point(295, 13);
			this.btnRemove.Name = "btnRemove";
			this.btnRemove.Size = new System.Drawing.Size(75, 23);
			this.btnRemove.TabIndex = 1;
			this.btnRemove.Text = "Remove";
			this.btnRemove.UseVisualStyleBackColor = true;
			// 
			// btnAdd
			// 
			this.btnAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnAdd.Enabled = false;
			this.btnAdd.Location = new System.Drawing.Point(214, 13);
			this.btnAdd.Name = "btnAdd";
			this.btnAdd.Size = new System.Drawing.Size(75, 23);
			this.btnAdd.TabIndex = 0;
			this.btnAdd.Text = "Add";
			this.btnAdd.UseVisualStyleBackColor = true;
			this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
			// 
			// objectDisplayCollection
			// 
			this.objectDisplayCollection.AutoSize = true;
			this.objectDisplayCollection.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
			this.objectDisplayCollection.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
			this.objectDisplayCollection.DisplayClipboard = true;
			this.objectDisplayCollection.DisplayCloseAllEditors = false;
			this.objectDisplayCollection.DisplayDataGridViewVisualizer = false;
			this.objectDisplayCollection.DisplayDelete = false;
			this.objectDisplayCollection.DisplayEditCombo = true;
			this.objectDisplayCollection.DisplayGoto = true;
			this.objectDisplayCollection.DisplayHtmlVisualizer = false;
			this.objectDisplayCollection.DisplayInternals = false;
			this.objectDisplayCollection.DisplayListVisualizer = true;
			this.objectDisplayCollection.DisplayPropertyGridVisualizer = false;
			this.objectDisplayCollection.DisplaySave = true;
			this.objectDisplayCollection.DisplayTextVisualizer = false;
			this.objectDisplayCollection.DisplayXmlVisualizer = false;
			this.objectDisplayCollection.Dock = System.Windows.Forms.DockStyle.Fill;
			this.objectDisplayCollection.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.objectDisplayCollection.Location = new System.Drawing.Point(0, 0);
			this.objectDisplayCollection.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
			this.objectDisplayCollection.Name = "objectDisplayCollection";
			this.objectDisplayCollection.Size = new System.Drawing.Size(385, 331);
			this.objectDisplayCollection.TabIndex = 0;
			this.objectDisplayCollection.Load += new System.EventHandler(this.objectDisplayCollection_Load);
			this.objectDisplayCollection.ClipboardClick += new IxbeRix.Controls.ClipboardClickEventHandler(this.objectDisplayCollection_ClipboardClick);
			this.objectDisplayCollection.GotoClick += new IxbeRix.Controls.GotoClickEventHandler(this.objectDisplayCollection_GotoClick);
			// 
			// itemspc
			// 
			this.itemspc.Dock = System.Windows.Forms.DockStyle.Fill;
			this.itemspc.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
			this.itemspc.Location = new System.Drawing.Point(0, 0);
			this.itemspc.Name = "itemspc";
			this.itemspc.Orientation = System.Windows.Forms.Orientation.Horizontal;
			// 
			// itemspc.Panel1
			// 
			this.itemspc.Panel1.Controls.Add(this.objectDisplayItem);
			// 
			// itemspc.Panel2
			// 
			this.itemspc.Panel2.Controls.Add(this.btnCancel);
			this.itemspc.Panel2.Controls.Add(this.btnOk);
			this.itemspc.Size = new System.Drawing.Size(407, 389);
			this.itemspc.SplitterDistance = 331;
			this.itemspc.SplitterWidth = 1;
			this.itemspc.TabIndex = 0;
			// 
			// btnCancel
			// 
			this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(320, 13);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 1;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnOk
			// 
			this.btnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOk.Location = new System.Drawing.Point(239, 13);
			this.btnOk.Name = "btnOk";
			this.btnOk.Size = new System.Drawing.Size(75, 23);
			this.btnOk.TabIndex = 0;
			this.btnOk.Text = "Ok";
			this.btnOk.UseVisualStyleBackColor = true;
			// 
			// objectDisplayItem
			// 
			this.objectDisplayItem.AutoSize = true;
			this.objectDisplayItem.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
			this.objectDisplayItem.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
			this.objectDisplayItem.DisplayClipboard = true;
			this.objectDisplayItem.DisplayCloseAllEditors = false;
			this.objectDisplayItem.DisplayDataGridViewVisualizer = true;
			this.objectDisplayItem.DisplayDelete = false;
			this.objectDisplayItem.DisplayEditCombo = false;
			this.objectDisplayItem.DisplayGoto = true;
			this.objectDisplayItem.DisplayHtmlVisualizer = true;
			this.objectDisplayItem.DisplayInternals = false;
			this.objectDisplayItem.DisplayListVisualizer = false;
			this.objectDisplayItem.DisplayPropertyGridVisualizer = true;
			this.objectDisplayItem.DisplaySave = false;
			this.objectDisplayItem.DisplayTextVisualizer = true;
			this.objectDisplayItem.DisplayXmlVisualizer = true;
			this.objectDisplayItem.Dock = System.Windows.Forms.DockStyle.Fill;
			this.objectDisplayItem.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.objectDisplayItem.Location = new System.Drawing.Point(0, 0);
			this.objectDisplayItem.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
			this.objectDisplayItem.Name = "objectDisplayItem";
			this.objectDisplayItem.Size = new System.Drawing.Size(407, 331);
			this.objectDisplayItem.TabIndex = 0;
			this.objectDisplayItem.ClipboardClick += new IxbeRix.Controls.ClipboardClickEventHandler(this.objectDisplayItem_ClipboardClick);
			this.objectDisplayItem.GotoClick += new IxbeRix.Controls.GotoClickEventHandler(this.objectDisplayItem_GotoClick);
			// 
			// CollectionEditorForm
			// 
			this.AcceptButton = this.btnOk;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(793, 389);
			this.Controls.Add(this.mainspc);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow;
			this.Name = "CollectionEditorForm";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.Text = "CollectionEditorForm";
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.CollectionEditorForm_FormClosed);
			this.mainspc.Panel1.ResumeLayout(false);
			this.mainspc.Panel2.ResumeLayout(false);
			this.mainspc.ResumeLayout(false);
			this.collectionspc.Panel1.ResumeLayout(false);
			this.collectionspc.Panel1.PerformLayout();
			this.collectionspc.Panel2.ResumeLayout(false);
			this.collectionspc.ResumeLayout(false);
			this.itemspc.Panel1.ResumeLayout(false);
			this.itemspc.Panel1.PerformLayout();
			this.itemspc.Panel2.ResumeLayout(false);
			this.itemspc.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		/// <summary>
		/// Return selected object from Collection editor.
		/// </summary>
		public Object EditedValue
		{
			get 
			{
				// This is the entry selected in the list, not the collection itself, and it can be
				// null if nothing is selected.
				return objectDisplayCollection.SelectedObject;
			}
		}

		#endregion

		#region Protected fields/properties

		/// <summary>
		/// Container
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Read only flag
		/// </summary>
		private bool _readOnly = true;

		/// <summary>
		/// Current viewing object.
		/// </summary>
		private Object _viewObject = null;

		/// <summary>
		/// Current viewing object type.
		/// </summary>
		private System.Type _viewObjectType = null;

		/// <summary>
		/// Item viewing object
		/// </summary>
		private Object _itemViewObject = null;

		/// <summary>
		/// Active editor service
		/// </summary>
		private ITypeEditorService _editorService = null;

		/// <summary>
		/// Clipboard service
		/// </summary>
		private IClipboardService _clipboardService = null;

		#endregion
		
		#region Private eventhandlers

		/// <summary>
		/// Collection item has changed. Reset to active item.
		/// </summary>
		private void OnCollectionItemChanged(object sender, GotoRequestEventArgs e)
		{
			_itemViewObject = e.ObjectGoto;
			// _readOnly is passed through so an item inherits the collection's read-only state.
			objectDisplayItem.SetObject(e.ObjectGoto, objectDisplayItem.CurrentVisualizer, _readOnly);
		}

		/// <summary>
		/// Save item to clipboard.
		/// </summary>
		private void objectDisplayCollection_ClipboardClick(object sender, EventArgs e)
		{
			// The whole collection is copied, not the selected entry.
			if (_viewObject == null)
			{
				MessageBox.Show("There is no object to save to the clipboard.", "Object clipboard", MessageBoxButtons.OK, MessageBoxIcon.Information);
				return;
			}

			_clipboardService.SaveToClipboard(_viewObject);
		}

		/// <summary>
		/// Dialog is closing, remove it from the open editors collections
		/// </summary>
		private void CollectionEditorForm_FormClosed(object sender, FormClosedEventArgs e)
		{
			// Pairs with AddOpenEditor in the Load handler, so every shown form is registered once
			// and removed once.
			_editorService.RemoveOpenEditor();
		}

		/// <summary>
		/// CollectionEditor form loaded.
		/// </summary>
		private void objectDisplayCollection_Load(object sender, EventArgs e)
		{
			// Add this dialog to the collection of open editors
			_editorService.AddOpenEditor(this);
			// The list is filled only at load time, so a later change to _viewObject does not show
			// until SetObject is called again, as Add does.
			objectDisplayCollection.SetObject(_viewObject, "ListVisualizer", _readOnly, _viewObjectType);
		}

		/// <summary>
		/// Save item to clipboard.
		/// </summary>
		private void objectDisplayItem_ClipboardClick(object sender, EventArgs e)
		{
			if (_itemViewObject == null)
			{
				MessageBox.Show("There is no object to save to the clipboard.", "Object clipboard", MessageBoxButtons.OK, MessageBoxIcon.Information);
				return;
			}

			_clipboardService.SaveToClipboard(_itemViewObject);
		}

		/// <summary>
		/// Goto the requested item.
		/// </summary>
		private void objectDisplayCollection_GotoClick(object sender, GotoRequestEventArgs e)
		{
			// Every open editor is closed before the goto request is sent. The request carries the
			// collection, not e.
			_editorService.CloseAllOpenEditors();
			Notification.SendGotoRequest(new GotoRequestEventArgs(_viewObject));
		}

		/// <summary>
		/// Goto the requested item.
		/// </summary>
		private void objectDisplayItem_GotoClick(object sender, GotoRequestEventArgs e)
		{
			_editorService.CloseAllOpenEditors();
			// Uses the last picked entry rather than e, which can be null if nothing was picked.
			Notification.SendGotoRequest(new GotoRequestEventArgs(_itemViewObject));
		}

		private void btnCancel_Click(object sender, EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Add an item to the collection.
		/// </summary>
		private void btnAdd_Click(object sender, EventArgs e)
		{
			// The creator form gets the collection, presumably to decide what item type to build,
			// and is disposed when the block exits.
			using (ItemCreatorForm frm = new ItemCreatorForm())
			{
				frm.Collection = _viewObject;
				if (frm.ShowDialog() == DialogResult.OK)
				{
					// If the collection does not implement IList, the created value is not stored
					// and the list is not refreshed.
					System.Collections.IList list = _viewObject as System.Collections.IList;
					if (list != null)
					{
						list.Add(frm.EditedValue);
						// Reloading rebuilds the list so that the new entry appears.
						objectDisplayCollection.SetObject(_viewObject, "ListVisualizer", _readOnly, _viewObjectType);
					}
				}
			}
		}

		#endregion
	}
}
