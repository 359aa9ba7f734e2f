using System;
using System.IO;
using System.Text;
using System.Xml;

namespace IxbeRix.Controls
{
	/// <summary>
	/// Shows an XmlNode, XmlDocument or node list as indented XML, and any other object as the XML
	/// it serializes to.
	/// </summary>
	class XmlVisualizer : TextVisualizer
	{
		internal XmlVisualizer() : base("ObjectDisplay.Graphics.XmlVisualizer.bmp", "XmlVisualizer")
		{
		}

		protected override string ConvertToText(object objectToDisplay)
		{
			XmlNodeList nodes = objectToDisplay as XmlNodeList;
			XmlNode node = objectToDisplay as XmlNode;
			if (nodes == null && node == null)
				return base.ConvertToText(objectToDisplay);

			StringBuilder sb = new StringBuilder();
			XmlWriterSettings settings = new XmlWriterSettings();
			settings.Indent = true;
			settings.OmitXmlDeclaration = true;
			settings.ConformanceLevel = ConformanceLevel.Fragment;
			using (XmlWriter writer = XmlWriter.Create(sb, settings))
			{
				if (node != null)
					node.WriteTo(writer);
				else
					foreach (XmlNode n in nodes)
						n.WriteTo(writer);
			}
			return sb.ToString();
		}
	}
}
