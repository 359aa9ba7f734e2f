/*
 * Shows a loaded object as text in a TextBox. By default ConvertToEditableXml produces the text,
 * and subclasses use the protected constructor and ConvertToText to supply their own resource, key
 * and conversion. Load stores the object and applies the read-only flag, and Display converts and
 * shows it. TextChanged replaces EditedObject with the box's string, including when Render or
 * Clear sets the text, so after a changing Display, EditedObject is the text rather than the
 * original object.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.Serialization.Formatters.Binary;

using ClassMaster.Runtime;

using IxbeRix.Utilities;

namespace IxbeRix.Controls
{
	class TextVisualizer : IVisualizer, IDisposable
	{
		#region PRIVATES

		object		_objectToDisplay = null;
		TextBox		_tb              = null;
		string		_imageResource   = "ObjectDisplay.Graphics.TextVisualizer.png";
		string		_typeKey         = "TextVisualizer";
		bool		_readOnly        = true;
		bool		_visible         = false;

		#endregion

		internal TextVisualizer()
		{
		}

		/// <summary>
		/// Lets a subclass supply its own bitmap resource and visualizer key.
		/// </summary>
		protected TextVisualizer(string imageResource, string typeKey)
		{
			_imageResource = imageResource;
			_typeKey = typeKey;
		}

		#region METHODS

		protected virtual string ConvertToText(object objectToDisplay)
		{
			return ObjectConverter.ConvertToEditableXml(objectToDisplay);
		}

		void Render()
		{
			try
			{
				// A null object shows as empty text; a conversion error is swallowed and empties the
				// box, while the loaded object stays the edited one.
				_tb.Text = _objectToDisplay != null ? 
					ConvertToText(_objectToDisplay) :
					String.Empty;
				_tb.Refresh();
				_tb.BringToFront();
			}
			catch (Exception)
			{
				// Setting the text to empty fires TextChanged, which would store "" as the edited
				// object. Saving and restoring keeps the loaded object.
				object loaded = _objectToDisplay;
				_tb.Text = String.Empty;
				_objectToDisplay = loaded;
			}
		}

		void OnTextChanged(object sender, EventArgs e)
		{
			_objectToDisplay = _tb.Text;
		}
		
		#endregion

		#region IVisualizer

		public void Clear()
		{
			_objectToDisplay = null;
			_tb.Text = String.Empty;
		}

		public void Load(object sender, ObjectLoadedEventArgs e)
		{
			_objectToDisplay = e.ObjectLoaded;
			// Applies the flag both to the box and to the value reported by ReadOnly.
			_tb.ReadOnly = e.ReadOnly;
			_readOnly = e.ReadOnly;
		}

		public void Display(object sender, EventArgs e)
		{
			this.Render();
		}

		public void Hide()
		{
			_tb.SendToBack();
		}

		public Bitmap DisplayBitmap
		{
			get
			{
                return new Bitmap(typeof(TextVisualizer), _imageResource);
			}
		}

		public Control DisplayControl
		{
			get
			{
				return _tb;
			}
			set
			{
				// A control that is not a TextBox leaves _tb null, and no handlers are wired.
				_tb = value as TextBox;
				
				if (_tb != null)
				{
					_tb.TextChanged += new EventHandler(OnTextChanged);
					_tb.Visible = this._visible;
					_tb.WordWrap = true;
				}
			}
		}

		public string VisualizerType
		{
			get
			{
				return _typeKey;
			}
		}

		public bool ReadOnly
		{
			get
			{
				return _readOnly;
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

				if (_tb != null)
					_tb.Visible = value;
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
