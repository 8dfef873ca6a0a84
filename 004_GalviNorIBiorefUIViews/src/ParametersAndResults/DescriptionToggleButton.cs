using System.Windows.Controls.Primitives;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults
{
	/// <summary>
	/// ToggleButton used to show a description popup
	/// </summary>
	public class DescriptionToggleButton : ToggleButton
	{

	}
}
