using System.Collections.Generic;
using System.Windows;
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels.Components.Streams
{
    /// <summary>
    /// Data of a flowsheet link: keeps the points of the link's route so that it can be restored.
    /// </summary>
    public class StreamViewModel : CustomViewModelBase, IStreamViewModel
    {
        /// <summary>
        /// Saved route points; empty until the link has been drawn.
        /// </summary>
        public IList<Point> Points { get; set; } = new List<Point>();
    }
}
