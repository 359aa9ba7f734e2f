using System;
using System.Drawing;
using System.Windows.Forms;

namespace IxbeRix.Controls
{
	/// <summary>
	/// One way of showing an object inside ObjectDisplay: Load hands it the object, Display renders
	/// it into DisplayControl, Hide puts the control behind the others.
	/// </summary>
	interface IVisualizer
	{
		void Clear();
		void Load(object sender, ObjectLoadedEventArgs e);
		void Display(object sender, EventArgs e);
		void Hide();
		Bitmap DisplayBitmap { get; }
		Control DisplayControl { get; set; }
		string VisualizerType { get; }
		bool ReadOnly { get; }
		object EditedObject { get; }
		bool Visible { get; set; }
	}
}
