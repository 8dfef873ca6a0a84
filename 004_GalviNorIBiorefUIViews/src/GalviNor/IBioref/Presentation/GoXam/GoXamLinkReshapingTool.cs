using GalviNor.IBioref.Presentation.ViewModels.Components.Streams;
using Northwoods.GoXam;
using Northwoods.GoXam.Tool;

namespace GalviNor.IBioref.Presentation.GoXam
{
    /// <summary>
    /// Link reshaping tool of the flowsheet: keeps each link's route in the link's stream view
    /// model, so that the route is restored when the flowsheet is shown again.
    /// </summary>
    public class GoXamLinkReshapingTool : LinkReshapingTool
    {
        /// <summary>
        /// Saves the link's route points into its stream view model; with updateRoute the route
        /// is recomputed first. A link whose data is not a stream is left alone.
        /// </summary>
        public void UpdatePoints(Link link, bool updateRoute)
        {
            if (updateRoute)
            {
                link.Route.UpdatePoints();
            }

            if (link.Data is StreamViewModel stream)
            {
                stream.Points = link.Route.Points;
            }
        }
    }
}
