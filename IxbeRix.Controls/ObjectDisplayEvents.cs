using System;
using System.Windows.Forms;
using ClassMaster.Runtime;

namespace IxbeRix.Controls
{
	public delegate void ListItemChangedEventHandler(object sender, GotoRequestEventArgs e);
	public delegate void DisplayItemEventHandler(object sender, GotoRequestEventArgs e);
	public delegate void GotoClickEventHandler(object sender, GotoRequestEventArgs e);
	public delegate void ClipboardClickEventHandler(object sender, EventArgs e);

	/// <summary>
	/// The object a visualizer is to show, and whether it may be edited.
	/// </summary>
	public class ObjectLoadedEventArgs : EventArgs
	{
		private object _objectLoaded;
		private bool _readOnly;

		public ObjectLoadedEventArgs(object objectLoaded, bool readOnly)
		{
			_objectLoaded = objectLoaded;
			_readOnly = readOnly;
		}

		public object ObjectLoaded
		{
			get { return _objectLoaded; }
		}

		public bool ReadOnly
		{
			get { return _readOnly; }
		}
	}

	public class OnDisplayInternalsArgs : EventArgs
	{
		private bool _displayInternals;

		public OnDisplayInternalsArgs(bool displayInternals)
		{
			_displayInternals = displayInternals;
		}

		public bool DisplayInternals
		{
			get { return _displayInternals; }
		}
	}

	/// <summary>
	/// A tooltip that shows again each time the pointer comes back, even while its window is
	/// inactive.
	/// </summary>
	public class ReDisplayableToolTip : ToolTip
	{
		public ReDisplayableToolTip()
		{
			this.ShowAlways = true;
		}
	}
}
