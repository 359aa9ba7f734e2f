/*
 * Shows a loaded object in a PropertyGrid. Load stores the object and its read-only flag, and
 * Display renders. The grid receives a wrapper from WrapperFactory.BuildWrapperWithProperties,
 * with internals hidden unless SetDisplayInternal turned them on. If building the wrapper throws,
 * the raw object is shown instead. A null object or a byte array empties the grid.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.Serialization.Formatters.Binary;

using ClassMaster.Runtime;

using IxbeRix.Reflection;

namespace IxbeRix.Controls
{
	class PropertyGridVisualizer : IVisualizer, IDisposable
	{
		#region PRIVATES

		object					_objectToDisplay = null;
		bool					_displayInternals= false;
		PropertyGrid			_pg              = null;
		string					_imageResource   = "ObjectDisplay.Graphics.PropertyGridVisualizer.bmp";
		string					_typeKey         = "PropertyGridVisualizer";
		bool                    _readOnly        = true;
		bool					_visible         = false;

		#endregion

		#region METHODS

		void Render()
		{
			try
			{
				// first check if we actually have something at all
				if (_objectToDisplay == null ||
					_objectToDisplay.GetType().FullName == "System.Byte[]")
				{
					_pg.SelectedObject = null;
				}
				else
					_pg.SelectedObject = WrapperFactory.BuildWrapperWithProperties(_objectToDisplay, !_displayInternals).Wrapper;
			}
			catch (Exception)
			{
				// Fallback: the unwrapped object goes straight into the grid.
				_pg.SelectedObject = _objectToDisplay;
			}
			_pg.BringToFront();
		}

		/// <summary>
		/// Only stores the flag. It takes effect at the next Display.
		/// </summary>
		public void SetDisplayInternal(object sender, OnDisplayInternalsArgs e)
		{
			_displayInternals = e.DisplayInternals;
		}
		#endregion

		#region IVisualizer

		public void Clear()
		{
			_objectToDisplay = null;

			_pg.SelectedObject = null;
			_pg.Refresh();
		}

		public void Load(object sender, ObjectLoadedEventArgs e)
		{
			this._objectToDisplay = e.ObjectLoaded;
			// The flag is reported through ReadOnly, but the grid itself is not made read-only
			// here.
			this._readOnly = e.ReadOnly;
		}

		public void Display(object sender, EventArgs e)
		{
			this.Render();
		}

		public void Hide()
		{
			this._pg.SendToBack();
		}

		public Bitmap DisplayBitmap
		{
			get
			{
                return new Bitmap(typeof(PropertyGridVisualizer), _imageResource);
			}
		}

		public Control DisplayControl
		{
			get
			{
				return _pg;
			}
			set
			{
				// The cast throws if the control is not a PropertyGrid.
				_pg = (PropertyGrid)value;
				_pg.Visible = _visible;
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
				return this._objectToDisplay;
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

				if (_pg != null)
					_pg.Visible = value;
			}
		}


		#endregion

		#region IDISPOSABLE

		public void Dispose()
		{
			// do nothing
		}

		#endregion
	}
}
