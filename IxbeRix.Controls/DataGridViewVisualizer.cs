/*
 * Shows a loaded object as rows in a DataGridView. Load only stores the object, and Display calls
 * Render, which converts it with ObjectConverter.ConvertToDataSource and binds the result to the
 * grid. When the result is enumerable or a list source, a frozen image column is added before
 * binding. A click in that column maps the row back to a position in the loaded object through
 * _indexes and raises RequestDisplayItem with that element. DisplayControl must be assigned before
 * Render, Clear or Hide run, since they all use _dgvDisplay, and the setter also wires the click,
 * tooltip and data-error handlers.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using System.Runtime.Serialization.Formatters.Binary;

using ClassMaster.Runtime;

using IxbeRix.Utilities;

namespace IxbeRix.Controls
{
	#region DataGridViewVisualizer

	class DataGridViewVisualizer : IVisualizer, IDisposable
	{
		#region PRIVATES

		object                    _objectToDisplay = null;
		/// <summary>
		/// Maps the hash code of each row's bound item to that row's index. Render rebuilds it and
		/// OnViewButtonClick reads it.
		/// </summary>
		Dictionary<int, int>    _indexes         = new Dictionary<int, int>();
		DataGridView            _dgvDisplay      = null;
		string                    _imageResource   = "ObjectDisplay.Graphics.DataGridViewVisualizer.Grid.bmp";
		string                    _typeKey         = "DataGridViewVisualizer";
		bool                    _readOnly        = true;
		bool                    _visible         = false;

		#endregion

		#region EVENTS

		internal event DisplayItemEventHandler RequestDisplayItem;

		#endregion

		#region METHODS

		void Render()
		{
			object     eval       = null;

			try
			{
				// Unbinding and then clearing columns removes both the generated columns and any
				// earlier image column, so a newly built image column is the first column, which
				// the handlers test as column 0.
				if (_dgvDisplay.DataSource != null)
					_dgvDisplay.DataSource = null;
				_dgvDisplay.Columns.Clear();
				
				_dgvDisplay.Refresh();

				// Byte arrays are not bound, so they leave the grid empty. Any exception in this
				// try is swallowed, which can leave the grid partly rebuilt.
				if (_objectToDisplay != null && 
					_objectToDisplay.GetType().FullName != "System.Byte[]")
				{
					eval = ObjectConverter.ConvertToDataSource(_objectToDisplay);

					if (eval != null)
					{
						if (typeof(IEnumerable).IsAssignableFrom(eval.GetType()) ||
							typeof(IListSource).IsAssignableFrom(eval.GetType()))
							BuildButtonGridColumn();
					}

					_dgvDisplay.DataSource = eval;

					// reindex dgv
					_indexes.Clear();
					// Example: items A and B with hash codes 7 and 9 give {7:0, 9:1}. If two items
					// share a hash code, only the first row is kept, so clicking the later row
					// resolves to the earlier index.
					foreach (DataGridViewRow row in _dgvDisplay.Rows)
					{
						if (!_indexes.ContainsKey(row.DataBoundItem.GetHashCode()))
							_indexes.Add(row.DataBoundItem.GetHashCode(), row.Index);
					}

					// onshow
					_dgvDisplay.Refresh();
					_dgvDisplay.BringToFront();
				}
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Builds a 20-pixel image column from a manifest resource that is frozen, cannot be sorted
		/// or resized, and is read-only, so it stays at the left as a per-row button.
		/// </summary>
		void BuildButtonGridColumn()
		{
			DataGridViewImageColumn
				viewColumn = new DataGridViewImageColumn();

			viewColumn.Width = 20;

			viewColumn.ImageLayout = DataGridViewImageCellLayout.NotSet;
			viewColumn.Image =
				new Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("IxbeRix.Controls.ObjectDisplay.Graphics.GridElipseButton.bmp"));
			
			viewColumn.Frozen = true;
			viewColumn.SortMode = DataGridViewColumnSortMode.NotSortable;
			viewColumn.Resizable = DataGridViewTriState.False;
			viewColumn.ReadOnly = true;

			DataGridViewCellStyle
				viewCellStyle = new DataGridViewCellStyle();

			viewCellStyle.Alignment = DataGridViewContentAlignment.TopCenter;
			viewCellStyle.BackColor = Color.LightGray;
			viewCellStyle.ForeColor = Color.Black;
			// The selection colours equal the normal colours, so the button cell looks the same
			// when it is selected.
			viewCellStyle.SelectionBackColor = Color.LightGray;
			viewCellStyle.SelectionForeColor = Color.Black;
			viewColumn.DefaultCellStyle = viewCellStyle;

			_dgvDisplay.Columns.Add(viewColumn);
		}

		/// <summary>
		/// Handles every cell click, but acts only on column 0 of a data row. The index taken from
		/// _indexes is applied to the loaded object, not to the converted data source.
		/// </summary>
		void OnViewButtonClick(object sender, DataGridViewCellEventArgs e)
		{
			int			goToIndex = 0;
			int			counter   = 0;
			object		goToVal   = null;
			object		dSource   = null;

			// check what we're looking at to see if links are allowed
			dSource = _dgvDisplay.DataSource;
			// If the bound source is neither an IListSource nor an IList, the click is ignored.
			if (typeof(IListSource).IsAssignableFrom(dSource.GetType()))
				dSource = (dSource as IListSource).GetList();
			else if (!typeof(IList).IsAssignableFrom(dSource.GetType()))
				return;

			// check if there was something clicked
			if (e.ColumnIndex == 0 &&
				e.RowIndex > -1)
			{
				// this is the item we clicked on
				goToIndex = _indexes[_dgvDisplay.Rows[e.RowIndex].DataBoundItem.GetHashCode()];

				// we link on whatever we clicked on to go to it
				if (_objectToDisplay.GetType().IsArray)
					goToVal = (_objectToDisplay as Array).GetValue(goToIndex);
				else if (typeof(IListSource).IsAssignableFrom(_objectToDisplay.GetType()))
					goToVal = (_objectToDisplay as IListSource).GetList()[goToIndex];
				else if (typeof(IList).IsAssignableFrom(_objectToDisplay.GetType()))
					goToVal = (_objectToDisplay as IList)[goToIndex];
				else
				{
					// else it is enumerable
					foreach (object obj in (_objectToDisplay as IEnumerable))
					{
						// Example: goToIndex 2 stops on the third enumerated element. If the
						// sequence is shorter, goToVal stays null and null is sent with the event.
						if (goToIndex == counter)
						{
							goToVal = obj;
							break;
						}
						else
							counter++;
					}
				}

				// set the source to the new selected item
				if (RequestDisplayItem != null)
					RequestDisplayItem(sender, new GotoRequestEventArgs(goToVal));
			}
		}

		void OnCellToolTipView(object sender, DataGridViewCellToolTipTextNeededEventArgs e)
		{
			if (e.ColumnIndex == 0 &&
				e.RowIndex > -1 && typeof(IEnumerable).IsAssignableFrom(_dgvDisplay.DataSource.GetType()))
			{
				e.ToolTipText = "View...";
			}
		}

		/// <summary>
		/// Cancels every grid data error, so a cell that fails to format or commit is dropped here.
		/// </summary>
		void OnDataError(object sender, DataGridViewDataErrorEventArgs e)
		{
			e.Cancel = true;
		}

		#endregion

		#region IVisualizer

		/// <summary>
		/// Forgets the object and unbinds the grid, so a later Display shows nothing until Load
		/// runs again.
		/// </summary>
		public void Clear()
		{
			_objectToDisplay = null;

			if (_dgvDisplay.DataSource != null)
				_dgvDisplay.DataSource = null;
			_dgvDisplay.Columns.Clear();

			_dgvDisplay.Refresh();
		}

        public void Load(object sender, ObjectLoadedEventArgs e)
		{
			this._objectToDisplay = e.ObjectLoaded;
		}

		public void Display(object sender, EventArgs e)
		{
			this.Render();
		}

		public void Hide()
		{
			// The control is sent behind its siblings rather than hidden. Visibility is handled
			// separately by Visible.
			_dgvDisplay.SendToBack();
		}

		public Bitmap DisplayBitmap
		{
			get
			{
                // Each call creates a new Bitmap from the resource named relative to this type's
                // namespace.
                return new Bitmap(typeof(DataGridViewVisualizer), this._imageResource);
			}
		}

		public Control DisplayControl
		{
			get
			{
				return _dgvDisplay;
			}
			set
			{
				// The cast throws if the control is not a DataGridView. The handlers are added on
				// each assignment.
				this._dgvDisplay = (DataGridView)value;
				this._dgvDisplay.ShowCellToolTips = true;

				// monitor frozen cell mouse clicks
				_dgvDisplay.CellClick += new DataGridViewCellEventHandler(OnViewButtonClick);
				_dgvDisplay.CellToolTipTextNeeded += new DataGridViewCellToolTipTextNeededEventHandler(OnCellToolTipView);
				_dgvDisplay.DataError += new DataGridViewDataErrorEventHandler(OnDataError);

				_dgvDisplay.Visible = _visible;
			}
		}

		public string VisualizerType
		{
			get
			{
				return this._typeKey;
			}
		}

		public bool ReadOnly
		{
			get
			{
				return this._readOnly;
			}
		}

		public object EditedObject
		{
			get
			{
				return _objectToDisplay;
			}
		}

		public bool Visible
		{
			get
			{
				return _visible;
			}
			set
			{
				_visible = value;

				// Visible may be set before a control exists. The value is kept and applied by the
				// DisplayControl setter.
				if (_dgvDisplay != null)
					_dgvDisplay.Visible = value;
			}
		}
		#endregion

		#region IDISPOSABLE

		/// <summary>
		/// The grid is not disposed here.
		/// </summary>
		public void Dispose()
		{
			// do nothing
		}
		#endregion
	}
	#endregion
}
