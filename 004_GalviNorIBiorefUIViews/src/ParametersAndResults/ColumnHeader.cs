using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults
{
	/// <summary>
	/// This class is used for results
	/// </summary>
	public class ComboBoxHeaderColumn : ComboBox { }
	/// <summary>
	///  This class is used for results
	/// </summary>
	public class SubHeaderColumn : UserControl { }

}
