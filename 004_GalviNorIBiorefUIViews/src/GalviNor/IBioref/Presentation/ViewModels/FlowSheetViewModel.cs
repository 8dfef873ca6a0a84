using System.Windows;
using GalviNor.Common.Presentation;
using GalviNor.IBioref.Presentation.GoXam;
using Northwoods.GoXam;
using Northwoods.GoXam.Tool;

namespace GalviNor.IBioref.Presentation.ViewModels
{
    /// <summary>
    /// View model of the flowsheet diagram. It owns the diagram's tools, so that they outlive the
    /// view, and keeps the diagram's bounds, scrolled position and scale between two showings.
    /// </summary>
    public class FlowSheetViewModel : CustomViewModelBase
    {
        public FlowSheetViewModel()
        {
            ResetTools();
        }

        public CommandHandler CommandHandler { get; private set; }

        public LinkingTool LinkingTool { get; private set; }

        public DraggingTool DraggingTool { get; private set; }

        public DragSelectingTool DragSelectingTool { get; private set; }

        public PanningTool PanningTool { get; private set; }

        public GoXamLinkReshapingTool LinkingReshapingTool { get; private set; }

        public ClickSelectingTool ClickSelectingTool { get; private set; }

        /// <summary>
        /// The diagram's parts; kept when the tools are reset.
        /// </summary>
        public PartManager PartManager { get; } = new PartManager();

        public Rect DiagramBounds { get; set; }

        public Point DiagramPosition { get; set; }

        public double Scale { get; set; } = 1;

        /// <summary>
        /// Replaces the command handler and every tool with new ones that belong to no diagram, so
        /// that another diagram can take them.
        /// </summary>
        public void ResetTools()
        {
            CommandHandler = new CommandHandler();
            LinkingTool = new LinkingTool();
            DraggingTool = new DraggingTool();
            DragSelectingTool = new DragSelectingTool();
            PanningTool = new PanningTool();
            LinkingReshapingTool = new GoXamLinkReshapingTool();
            ClickSelectingTool = new ClickSelectingTool();
        }
    }
}
