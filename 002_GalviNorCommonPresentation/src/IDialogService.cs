using System.Windows;

namespace GalviNor.Common.Presentation
{
    /// <summary>
    /// Hands out dialog views; the host program supplies the implementation.
    /// </summary>
    public interface IDialogService
    {
        IDialogView GetDialogView(double width = double.NaN,
            double height = double.NaN,
            ResizeMode resizeMode = ResizeMode.NoResize,
            SizeToContent sizeToContent = SizeToContent.WidthAndHeight,
            WindowState windowState = WindowState.Normal);
    }
}
