/*
 * Holds one object and shows it in whichever of six visualizers is chosen, each with its own
 * docked control in the panel and an image button on the toolbar. Both are keyed by
 * VisualizerType, and the Display switches and FirstShown look them up by that key. SetObject
 * stores the object, its read-only flag and its type, picks a visualizer, refreshes which buttons
 * are enabled, and hands off to ShowVisualizer. ShowVisualizer hides the other visualizers, then
 * loads and displays the chosen one. SelectedObject reads back through the current visualizer so
 * edits are seen, and the other toolbar buttons either raise events to the host or act locally.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

using ClassMaster.Runtime;
using ClassMaster.Services;

namespace IxbeRix.Controls
{
	/// <summary>
	/// Shows one object through a choice of visualizers (property grid, data grid, list, text, XML
	/// and HTML), with a toolbar whose buttons the Display switches show or hide.
	/// </summary>
	public class ObjectDisplay : UserControl
	{
		#region PRIVATES

		/// <summary>
		/// Add throws on a second visualizer with the same VisualizerType, so each type may be
		/// added once.
		/// </summary>
		Dictionary<string, IVisualizer> _visualizers = new Dictionary<string, IVisualizer>();
		Dictionary<string, ToolStripButton> _visualizerButtons = new Dictionary<string, ToolStripButton>();
		/// <summary>
		/// Kept apart from the dictionary because SetObject and FirstShown fall back to it and
		/// DisplayInternals forwards to it alone.
		/// </summary>
		PropertyGridVisualizer _propertyGridVisualizer = new PropertyGridVisualizer();
		/// <summary>
		/// Null until the first ShowVisualizer, and SelectedObject and CurrentVisualizer fall back
		/// on that.
		/// </summary>
		IVisualizer _current = null;
		object _object = null;
		/// <summary>
		/// The type the edit combo creates; it survives a SetObject with a null object and no type.
		/// </summary>
		Type _objectType = null;
		/// <summary>
		/// Starts read-only, so the edit combo stays disabled until a SetObject passes false.
		/// </summary>
		bool _readOnly = true;
		bool _displayInternals = false;

		ToolStrip tsDisplay;
		Panel pnlVisualizers;
		ToolStripComboBox tscEdit;
		ToolStripButton tsbClipboard;
		ToolStripButton tsbGoto;
		ToolStripButton tsbSave;
		ToolStripButton tsbDelete;
		ToolStripButton tsbCloseAllEditors;

		#endregion

		#region EVENTS

		public event ClipboardClickEventHandler ClipboardClick;
		public event GotoClickEventHandler GotoClick;
		public event EventHandler DeleteClick;
		public event ListItemChangedEventHandler ListItemChanged;

		#endregion

		public ObjectDisplay()
		{
			InitializeComponent();

			// The list's item changes are re-raised as ListItemChanged, and a grid row's request
			// makes this display show that item instead.
			ListVisualizer list = new ListVisualizer();
			list.ListItemChanged += new ListItemChangedEventHandler(OnListItemChanged);
			DataGridViewVisualizer grid = new DataGridViewVisualizer();
			grid.RequestDisplayItem += new DisplayItemEventHandler(OnRequestDisplayItem);

			// The order of these calls is the toolbar order, because each button is inserted at
			// the count of visualizers added so far.
			AddVisualizer(_propertyGridVisualizer, new PropertyGrid());
			// The bound rows are indexed by their items, so the grid has no new-row placeholder.
			DataGridView dgv = new DataGridView();
			dgv.AllowUserToAddRows = false;
			AddVisualizer(grid, dgv);
			AddVisualizer(list, new ListBox());
			AddVisualizer(new TextVisualizer(), new TextBox());
			AddVisualizer(new XmlVisualizer(), new TextBox());
			AddVisualizer(new HtmlVisualizer(), new TextBox());
			// No object yet, so every visualizer and object button starts disabled, and so does
			// the combo, since _objectType is still null.
			UpdateButtons();
		}

		/// <summary>
		/// The fill panel is added before the toolbar so it takes only the space the docked toolbar
		/// leaves.
		/// </summary>
		void InitializeComponent()
		{
			this.tsDisplay = new ToolStrip();
			this.pnlVisualizers = new Panel();
			this.tscEdit = new ToolStripComboBox();
			this.tsbClipboard = new ToolStripButton("Clipboard");
			this.tsbGoto = new ToolStripButton("Goto");
			this.tsbSave = new ToolStripButton("Save");
			this.tsbDelete = new ToolStripButton("Delete");
			this.tsbCloseAllEditors = new ToolStripButton("Close all");
			this.SuspendLayout();

			this.tscEdit.Name = "tscEdit";
			this.tscEdit.DropDownStyle = ComboBoxStyle.DropDownList;
			this.tscEdit.Items.AddRange(new object[] { "<New>", "<Get from clipboard...>", "<Null>" });
			this.tscEdit.ToolTipText = "Set the object";
			this.tscEdit.SelectedIndexChanged += new EventHandler(OnEditSelected);
			this.tsbClipboard.Name = "tsbClipboard";
			this.tsbClipboard.ToolTipText = "Save object to clipboard";
			this.tsbClipboard.Click += delegate(object s, EventArgs e) { if (ClipboardClick != null) ClipboardClick(this, e); };
			this.tsbGoto.Name = "tsbGoto";
			this.tsbGoto.ToolTipText = "Go to the object's type";
			this.tsbGoto.Click += delegate(object s, EventArgs e) { if (GotoClick != null) GotoClick(this, new GotoRequestEventArgs(SelectedObject)); };
			this.tsbSave.Name = "tsbSave";
			this.tsbSave.ToolTipText = "Save text to a file";
			this.tsbSave.Click += new EventHandler(OnSaveClick);
			this.tsbDelete.Name = "tsbDelete";
			this.tsbDelete.ToolTipText = "Delete";
			this.tsbDelete.Click += delegate(object s, EventArgs e) { if (DeleteClick != null) DeleteClick(this, e); };
			this.tsbCloseAllEditors.Name = "tsbCloseAllEditors";
			this.tsbCloseAllEditors.ToolTipText = "Close all editors";
			this.tsbCloseAllEditors.Click += new EventHandler(OnCloseAllEditorsClick);

			this.tsDisplay.Name = "tsDisplay";
			this.tsDisplay.GripStyle = ToolStripGripStyle.Hidden;
			this.tsDisplay.Items.AddRange(new ToolStripItem[] { new ToolStripSeparator(), this.tscEdit, this.tsbClipboard, this.tsbGoto, this.tsbSave, this.tsbDelete, this.tsbCloseAllEditors });
			this.pnlVisualizers.Name = "pnlVisualizers";
			this.pnlVisualizers.Dock = DockStyle.Fill;

			this.Controls.Add(this.pnlVisualizers);
			this.Controls.Add(this.tsDisplay);
			this.Name = "ObjectDisplay";
			this.Size = new Size(300, 200);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		void AddVisualizer(IVisualizer visualizer, Control control)
		{
			control.Dock = DockStyle.Fill;
			// Text-based visualizers need several lines and scroll bars to show long text.
			TextBox tb = control as TextBox;
			if (tb != null)
			{
				tb.Multiline = true;
				tb.ScrollBars = ScrollBars.Both;
			}
			visualizer.DisplayControl = control;
			pnlVisualizers.Controls.Add(control);

			ToolStripButton button = new ToolStripButton();
			// ShowVisualizer matches this Name against the VisualizerType to check the active
			// button.
			button.Name = visualizer.VisualizerType;
			button.ToolTipText = visualizer.VisualizerType;
			button.DisplayStyle = ToolStripItemDisplayStyle.Image;
			button.Image = visualizer.DisplayBitmap;
			button.Click += delegate(object s, EventArgs e) { ShowVisualizer(visualizer); };
			// The toolbar starts with the separator at index 0, so the first button goes at 0, the
			// second at 1, and after six calls the separator sits at 6, after the visualizer
			// buttons.
			tsDisplay.Items.Insert(_visualizers.Count, button);

			_visualizers.Add(visualizer.VisualizerType, visualizer);
			_visualizerButtons.Add(visualizer.VisualizerType, button);
		}

		#region PROPERTIES

		/// <summary>
		/// Only the property grid visualizer is told of the change.
		/// </summary>
		[DefaultValue(false)]
		public bool DisplayInternals
		{
			get { return _displayInternals; }
			set
			{
				_displayInternals = value;
				_propertyGridVisualizer.SetDisplayInternal(this, new OnDisplayInternalsArgs(value));
			}
		}

		/// <summary>
		/// The key must be a VisualizerType added in the constructor. Hiding a button leaves its
		/// visualizer in place, so SetObject can still show it by key.
		/// </summary>
		public bool DisplayPropertyGridVisualizer { get { return IsShown("PropertyGridVisualizer"); } set { Show("PropertyGridVisualizer", value); } }
		public bool DisplayDataGridViewVisualizer { get { return IsShown("DataGridViewVisualizer"); } set { Show("DataGridViewVisualizer", value); } }
		public bool DisplayListVisualizer { get { return IsShown("ListVisualizer"); } set { Show("ListVisualizer", value); } }
		public bool DisplayTextVisualizer { get { return IsShown("TextVisualizer"); } set { Show("TextVisualizer", value); } }
		public bool DisplayXmlVisualizer { get { return IsShown("XmlVisualizer"); } set { Show("XmlVisualizer", value); } }
		public bool DisplayHtmlVisualizer { get { return IsShown("HtmlVisualizer"); } set { Show("HtmlVisualizer", value); } }
		// Mono leaves a hidden host's combo box on screen, so the control is hidden with it.
		public bool DisplayEditCombo { get { return tscEdit.Available; } set { tscEdit.Available = value; tscEdit.Control.Visible = value; } }
		public bool DisplayClipboard { get { return tsbClipboard.Available; } set { tsbClipboard.Available = value; } }
		public bool DisplayGoto { get { return tsbGoto.Available; } set { tsbGoto.Available = value; } }
		public bool DisplaySave { get { return tsbSave.Available; } set { tsbSave.Available = value; } }
		public bool DisplayDelete { get { return tsbDelete.Available; } set { tsbDelete.Available = value; } }
		public bool DisplayCloseAllEditors { get { return tsbCloseAllEditors.Available; } set { tsbCloseAllEditors.Available = value; } }

		/// <summary>
		/// The object as the current visualizer holds it, edits included.
		/// </summary>
		[Browsable(false)]
		public object SelectedObject
		{
			// Before any visualizer has been shown, this returns the object as it was set.
			get { return _current != null ? _current.EditedObject : _object; }
		}

		[Browsable(false)]
		public string CurrentVisualizer
		{
			get { return _current != null ? _current.VisualizerType : null; }
		}

		#endregion

		#region METHODS

		public void SetObject(object obj, bool readOnly)
		{
			// Keeps the visualizer now shown; before the first show the key is null and the
			// default choice applies.
			SetObject(obj, CurrentVisualizer, readOnly, null);
		}

		public void SetObject(object obj, string visualizerKey, bool readOnly)
		{
			SetObject(obj, visualizerKey, readOnly, null);
		}

		/// <summary>
		/// Shows obj in the visualizer named by visualizerKey; an unknown or missing key picks the
		/// property grid, or else the first visualizer shown. objectType is what the edit combo
		/// creates.
		/// </summary>
		public void SetObject(object obj, string visualizerKey, bool readOnly, Type objectType)
		{
			_object = obj;
			_readOnly = readOnly;
			// An explicit type wins, then the object's own type. For SetObject(null, key, false,
			// null) the previous type is kept, so the combo can still create one.
			_objectType = objectType != null ? objectType : (obj != null ? obj.GetType() : _objectType);

			IVisualizer visualizer = null;
			// For a null or unknown key, the property grid is used while its button is shown, and
			// otherwise the first shown visualizer.
			if (visualizerKey == null || !_visualizers.TryGetValue(visualizerKey, out visualizer))
				visualizer = DisplayPropertyGridVisualizer ? _propertyGridVisualizer : FirstShown();
			// Buttons are refreshed before showing, from the new object and read-only flag.
			UpdateButtons();
			ShowVisualizer(visualizer);
		}

		/// <summary>
		/// _current and _objectType are left as they are, so SelectedObject still asks the last
		/// visualizer.
		/// </summary>
		public void Clear()
		{
			_object = null;
			foreach (IVisualizer visualizer in _visualizers.Values)
				visualizer.Clear();
			UpdateButtons();
		}

		/// <summary>
		/// Any later UpdateButtons, from SetObject or Clear, sets its own enablement again over
		/// this.
		/// </summary>
		public void EnableAllButtons(bool enable)
		{
			foreach (ToolStripItem item in tsDisplay.Items)
				item.Enabled = enable;
		}

		/// <summary>
		/// The control fills the space it is given rather than growing or shrinking to its parts.
		/// </summary>
		public override Size GetPreferredSize(Size proposedSize)
		{
			// Reports the present size whatever size is proposed.
			return this.Size;
		}

		bool IsShown(string key)
		{
			// The indexer throws KeyNotFoundException for a key with no button.
			return _visualizerButtons[key].Available;
		}

		void Show(string key, bool value)
		{
			_visualizerButtons[key].Available = value;
		}

		IVisualizer FirstShown()
		{
			// Returns the first visualizer whose button is available, or the property grid when
			// none is.
			foreach (IVisualizer visualizer in _visualizers.Values)
				if (IsShown(visualizer.VisualizerType))
					return visualizer;
			return _propertyGridVisualizer;
		}

		void ShowVisualizer(IVisualizer visualizer)
		{
			foreach (IVisualizer other in _visualizers.Values)
			{
				if (other == visualizer) continue;
				other.Visible = false;
				other.Hide();
			}
			_current = visualizer;
			visualizer.Visible = true;
			// Load gets the stored object and read-only flag before Display draws it.
			visualizer.Load(this, new ObjectLoadedEventArgs(_object, _readOnly));
			visualizer.Display(this, EventArgs.Empty);
			foreach (ToolStripButton button in _visualizerButtons.Values)
				button.Checked = button.Name == visualizer.VisualizerType;
		}

		void UpdateButtons()
		{
			bool hasObject = _object != null;
			foreach (ToolStripButton button in _visualizerButtons.Values)
				button.Enabled = hasObject;
			tsbClipboard.Enabled = hasObject;
			tsbGoto.Enabled = hasObject;
			tsbDelete.Enabled = hasObject;
			// Only a string can be saved; the `is` test is false for null.
			tsbSave.Enabled = _object is string;
			tsbCloseAllEditors.Enabled = true;
			// Editable only when not read-only and a type is known, e.g. readOnly false with obj
			// "x" enables it.
			tscEdit.Enabled = !_readOnly && _objectType != null;
		}

		#endregion

		#region EVENT HANDLERS

		void OnListItemChanged(object sender, GotoRequestEventArgs e)
		{
			if (ListItemChanged != null)
				ListItemChanged(this, e);
		}

		void OnRequestDisplayItem(object sender, GotoRequestEventArgs e)
		{
			// The item gets the default visualizer and its own type, and keeps the present
			// read-only flag.
			SetObject(e.ObjectGoto, null, _readOnly, null);
		}

		void OnEditSelected(object sender, EventArgs e)
		{
			// Resetting the index to -1 below fires this handler again, and this return ends that
			// second call.
			if (tscEdit.SelectedIndex < 0)
				return;
			object created = null;
			string errMessage = String.Empty;
			// On success the created object replaces the current one, keeping the visualizer and
			// type. On failure a message shows only when one was given.
			if (ObjectDisplayUtility.TryProcessEditDropDown(tscEdit.Text, _objectType, ref created, ref errMessage))
				SetObject(created, CurrentVisualizer, _readOnly, _objectType);
			else if (errMessage.Length > 0)
				MessageBox.Show(errMessage, "Object display", MessageBoxButtons.OK, MessageBoxIcon.Information);
			// Clearing the selection lets the same entry be picked again.
			tscEdit.SelectedIndex = -1;
		}

		void OnSaveClick(object sender, EventArgs e)
		{
			using (SaveFileDialog dlg = new SaveFileDialog())
			{
				dlg.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*";
				if (dlg.ShowDialog(this) == DialogResult.OK)
					File.WriteAllText(dlg.FileName, Convert.ToString(SelectedObject));
			}
		}

		void OnCloseAllEditorsClick(object sender, EventArgs e)
		{
			// Each click asks a new runtime instance for the editor service and does nothing if
			// none comes back.
			ITypeEditorService editorService = new ClassMasterRuntime().GetService(typeof(ITypeEditorService)) as ITypeEditorService;
			if (editorService != null)
				editorService.CloseAllOpenEditors();
		}

		#endregion
	}
}
