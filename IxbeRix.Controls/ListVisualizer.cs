/*
 * Lists the elements of a loaded collection in a sorted ListBox. Unlike Display alone, Load stores
 * the object and renders at once. Render empties the box, resets the selection tracker, sets the
 * item height and adds each element of an ICollection, skipping byte arrays. When the selected
 * index changes to a new non-negative value, ListItemChanged is raised with the selected item.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows.Forms;

using ClassMaster.Runtime;

using IxbeRix.Utilities;

namespace IxbeRix.Controls
{
	class ListVisualizer : IVisualizer, IDisposable
	{
		#region PRIVATES

		object			_objectToDisplay = null;
		ListBox			_lb              = null;
		string			_imageResource   = "ObjectDisplay.Graphics.ListVisualizer.bmp";
		string			_typeKey         = "ListVisualizer";
		bool            _readOnly        = true;
		/// <summary>
		/// Holds the last index reported, so reselecting the same index raises nothing. A value of
		/// -1 means nothing has been reported.
		/// </summary>
		int				_lastIndexSelected=-1;
		bool			_visible         = false;

		#endregion

		#region EVENTS

		internal event ListItemChangedEventHandler ListItemChanged;

		#endregion

		#region METHODS

		void OnListItemChanged(object sender, EventArgs e)
		{
			if (typeof(ICollection).IsAssignableFrom(_objectToDisplay.GetType()))
			{
				if (_lb.SelectedIndex > -1 &&
					_lb.SelectedIndex != _lastIndexSelected)
				{
					if (ListItemChanged != null)
					{
						// The tracker moves only when a subscriber exists, so without one each
						// change is seen as new.
						_lastIndexSelected = _lb.SelectedIndex;
						ListItemChanged(sender, new GotoRequestEventArgs(_lb.SelectedItem));
					}
				}
			}
		}
		#endregion
		void AdjustListBoxItemHeight()
		{
			// Example: a font height of 13 with a border width of 1 gives 13 + 2 = 15.
			_lb.ItemHeight = _lb.Font.Height + SystemInformation.BorderSize.Width * 2;
		}

		void LoadCollection()
		{
			ICollection
				coll = _objectToDisplay as ICollection;

			if (coll != null &&
				_objectToDisplay.GetType().FullName != "System.Byte[]")
			{
				try
				{
					_lb.BeginUpdate();
					foreach (object item in coll)
						_lb.Items.Add(item);
				}
				finally
				{
					// EndUpdate sits in finally so painting resumes even if an Add throws.
					_lb.EndUpdate();
				}
			}
		}

		void Render()
		{
			try
			{
				_lb.Items.Clear();
				// A fresh list has no earlier selection to compare with.
				_lastIndexSelected = -1;

				AdjustListBoxItemHeight();
				
				if (_objectToDisplay != null)
					LoadCollection();
			}
			catch (Exception)
			{
			}
			_lb.BringToFront();
		}
		#region IVisualizer

		public void Clear()
		{
			// _lastIndexSelected is not reset here. Render resets it.
			_lb.Items.Clear();
			_objectToDisplay = null;
		}

		public void Load(object sender, ObjectLoadedEventArgs e)
		{
			_objectToDisplay = e.ObjectLoaded;

			Render();
		}

		public void Display(object sender, EventArgs e)
		{
			this.Render();
		}

		public void Hide()
		{
			_lb.SendToBack();
		}

		public Bitmap DisplayBitmap
		{
			get
			{
                return new Bitmap(typeof(ListVisualizer), _imageResource);
			}
		}

		public Control DisplayControl
		{
			get
			{
				return _lb;
			}
			set
			{
				_lb = (ListBox)value;
				_lb.SelectedIndexChanged +=	new EventHandler(OnListItemChanged);
				_lb.Visible = this._visible;
				// Sorting means list indices follow sorted order, not the collection's own order.
				_lb.Sorted = true;
				_lb.DisplayMember = String.Empty;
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
				return _readOnly;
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

				if (_lb != null)
					_lb.Visible = value;
			}
		}
		#endregion

		#region IDISPOSABLE

		/// <summary>
		/// Only reachable through an IDisposable cast. It disposes the list box assigned as
		/// DisplayControl.
		/// </summary>
		void IDisposable.Dispose()
		{
			if (_lb != null)
				_lb.Dispose();
		}

		#endregion
	}
}
