namespace IxbeRix.Controls
{
	/// <summary>
	/// Shows a string or a value as its plain text. Mono has no web browser engine here, so HTML
	/// is shown as its source.
	/// </summary>
	class HtmlVisualizer : TextVisualizer
	{
		internal HtmlVisualizer() : base("ObjectDisplay.Graphics.HtmlVisualizer.bmp", "HtmlVisualizer")
		{
		}

		protected override string ConvertToText(object objectToDisplay)
		{
			return objectToDisplay.ToString();
		}
	}
}
