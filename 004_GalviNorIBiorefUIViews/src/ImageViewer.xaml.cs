/*
 * Code-behind for an image view control that moves keyboard focus to its zoom-and-pan scroll
 * viewer whenever the control itself gains focus.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace GalviNor.IBioref.UI.Views
{
    public partial class ImageViewer : UserControl
    {
        public ImageViewer()
        {
            InitializeComponent();
            GotFocus += (sender, args) => { Keyboard.Focus(ZoomAndPanScrollViewerControl); };
        }
    }
}
