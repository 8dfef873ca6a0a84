/*
 * Binds a GoXam diagram to whichever FlowSheetViewModel is the data context: the view model
 * supplies the command handler, tools and part manager, and link routes, panel bounds, position
 * and scale are written back to it. On a data context change, the previous view model's tools are
 * detached and its panel view saved before the new one's tools are installed. After the initial
 * layout, stored stream points are pushed into the link routes and the saved panel view is
 * restored. Panel change events then keep the view model in sync. Mouse handlers scroll the panel
 * while the left button is held near an edge.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using GalviNor.IBioref.Presentation.GoXam;
using GalviNor.IBioref.Presentation.ViewModels;
using GalviNor.IBioref.Presentation.ViewModels.Components.Streams;
using Northwoods.GoXam;
using Northwoods.GoXam.Tool;

namespace GalviNor.IBioref.UI.Views.Flowsheet
{
    ///<summary>
    /// <para><b>Classe créée automatiquement par Visual Studio lors de la copie du code XAML dans le fichier .xaml de la vue associé.</b></para>
    /// 
    /// <para><b>Liste des classes référencées par la classe (Hiérarchie de classe):</b></para>
    /// <list type="bullet">
    /// <item><see cref="UserControl"/></item>   
    /// </list>
    ///</summary> 
    public partial class Flowsheet
    {
        /// <summary>
        /// View model last applied by HandleDataContextChanged; the panel bounds and viewport
        /// handlers write the current view back into it.
        /// </summary>
        private FlowSheetViewModel _PreviousDataContext;
        /// <summary>
        /// Panel-relative point of the last left-button press; auto-scroll is skipped when that
        /// press lay right of or below the panel's rendered size.
        /// </summary>
        private Point              _LastClickPosition;

        ///<summary>
        /// Flowsheet class constructor
        ///</summary> 
        public Flowsheet()
        {
            InitializeComponent();
            MyDiagram.LinkDrawn             += MapPoints;
            // Handlers run in subscription order, so routes are restored before the panel view.
            MyDiagram.InitialLayoutCompleted += UpdateRoutes;
            MyDiagram.InitialLayoutCompleted += UpdateDiagramPanelPosition;
            DataContextChanged               += HandleDataContextChanged;
            Unloaded                         += HandleUnloaded;
        }

        /// <summary>
        /// For each link whose stream holds a different point list than its route, stored points
        /// replace the route when there are any, and the stream then takes the route's list; an
        /// empty stored list keeps the route from layout.
        /// </summary>
        private void UpdateRoutes(object sender, DiagramEventArgs e)
        {
            foreach (var i in MyDiagram.Links)
            {
                // Assumes every link's data is a StreamViewModel; any other data throws on this
                // cast.
                var streamVm = (StreamViewModel)i.Data;
                if (streamVm.Points != i.Route.Points)
                {
                    var parameterPoints = streamVm.Points;
                    if (parameterPoints.Count > 0) { i.Route.Points = parameterPoints; }

                    streamVm.Points = i.Route.Points;
                }
            }
        }

        /// <summary>
        /// Applies the view model's bounds, position and scale, then subscribes so later panel
        /// changes flow back to the view model.
        /// </summary>
        private void UpdateDiagramPanelPosition(object sender, DiagramEventArgs e)
        {
            if (!(DataContext is FlowSheetViewModel vm)) { return; }
            if (MyDiagram.Panel == null) { return; }
            MyDiagram.Panel.DiagramBounds = vm.DiagramBounds;
            var position = new Point(vm.DiagramPosition.X,vm.DiagramPosition.Y);
            MyDiagram.Panel.Position = position;
            MyDiagram.Panel.Scale = vm.Scale;
            MyDiagram.Panel.DiagramBoundsChanged += HandlePanelDiagramBoundsChanged;
            MyDiagram.Panel.ViewportBoundsChanged += HandlePanelViewportBoundsChanged;
        }

        /// <summary>
        /// After a link is drawn, its route points are stored on the stream, then the route and the
        /// reshaping tool are refreshed; the cast requires a GoXamLinkReshapingTool.
        /// </summary>
        private void MapPoints(object sender, DiagramEventArgs e)
        {
            var link = (Link)e.Part;
            ((StreamViewModel)e.Part.Data).Points = link.Route.Points;
            link.Route.UpdatePoints();
            ((GoXamLinkReshapingTool)MyDiagram.LinkReshapingTool).UpdatePoints(link, true);
        }

        private void HandleUnloaded(object sender, RoutedEventArgs e)
        {
            // Clears the diagram's references to the view model's tool instances.
            MyDiagram.CommandHandler       = null;
            MyDiagram.LinkingTool          = null;
            MyDiagram.DraggingTool         = null;
            MyDiagram.DragSelectingTool    = null;
            MyDiagram.PanningTool          = null;
            MyDiagram.LinkReshapingTool    = null;
            MyDiagram.PartManager          = null;
            MyDiagram.ClickSelectingTool   = null;
        }

        private void HandleDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            if (!(DataContext is FlowSheetViewModel vm)) { return; }
            // Detaches the old view model's tools from the diagram and saves its bounds and
            // position, so they can be restored when it is shown again.
            if (_PreviousDataContext != null)
            {
                _PreviousDataContext.LinkingTool.Diagram         = null;
                _PreviousDataContext.DraggingTool.Diagram        = null;
                _PreviousDataContext.DragSelectingTool.Diagram   = null;
                _PreviousDataContext.PanningTool.Diagram         = null;
                _PreviousDataContext.LinkingReshapingTool.Diagram = null;
                _PreviousDataContext.ClickSelectingTool.Diagram  = null;
                _PreviousDataContext.DiagramBounds               = MyDiagram.Panel.DiagramBounds;
                _PreviousDataContext.DiagramPosition             = MyDiagram.Panel.Position;
            }

            // Tools already bound to another diagram are reset before being assigned here.
            if (vm.CommandHandler.Diagram != null && MyDiagram != vm.CommandHandler.Diagram)
            {
                vm.ResetTools();
            }
            MyDiagram.CommandHandler       = vm.CommandHandler;
            MyDiagram.LinkingTool          = vm.LinkingTool;
            MyDiagram.DraggingTool         = vm.DraggingTool;
            MyDiagram.DragSelectingTool    = vm.DragSelectingTool;
            MyDiagram.PanningTool          = vm.PanningTool;
            MyDiagram.LinkReshapingTool    = vm.LinkingReshapingTool;
            MyDiagram.PartManager          = vm.PartManager;
            MyDiagram.ApplyChangeService   = vm.PartManager.ApplyChangeService;
            MyDiagram.ClickSelectingTool   = vm.ClickSelectingTool;
            // Panel can be null before the template is applied; UpdateDiagramPanelPosition then
            // restores the view after the initial layout.
            if (MyDiagram.Panel != null)
            {
                MyDiagram.Panel.DiagramBounds = vm.DiagramBounds;
                MyDiagram.Panel.Position      = vm.DiagramPosition;
            }

            _PreviousDataContext = (FlowSheetViewModel)DataContext;
        }

        private void HandleDiagramPreviewMouseMove(object sender, MouseEventArgs e)
        {
            if (e.LeftButton != MouseButtonState.Pressed
                || _LastClickPosition.Y > MyDiagram.Panel.RenderSize.Height
                || _LastClickPosition.X > MyDiagram.Panel.RenderSize.Width) { return; }

            // Each move inside the outer 10% scrolls by 5 units vertically or 10 horizontally.
            // Example: ActualHeight 400 and pointer Y 30 (below 40) lowers Position.Y by 5.
            if (e.GetPosition(MyDiagram.Panel).Y < MyDiagram.Panel.ActualHeight * 0.1)
            {
                MyDiagram.Panel.Position = new Point(MyDiagram.Panel.Position.X, MyDiagram.Panel.Position.Y - 5);
            }

            if (e.GetPosition(MyDiagram.Panel).Y > MyDiagram.Panel.ActualHeight * 0.90)
            {
                MyDiagram.Panel.Position = new Point(MyDiagram.Panel.Position.X, MyDiagram.Panel.Position.Y + 5);
            }

            if (e.GetPosition(MyDiagram.Panel).X < MyDiagram.Panel.ActualWidth * 0.1)
            {
                MyDiagram.Panel.Position = new Point(MyDiagram.Panel.Position.X - 10, MyDiagram.Panel.Position.Y);
            }

            if (e.GetPosition(MyDiagram.Panel).X > MyDiagram.Panel.ActualWidth * 0.90)
            {
                MyDiagram.Panel.Position = new Point(MyDiagram.Panel.Position.X + 10, MyDiagram.Panel.Position.Y);
            }
        }

        private void HandlePreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            _LastClickPosition = e.GetPosition(MyDiagram.Panel);
        }

        private void HandlePanelDiagramBoundsChanged(object                           sender, RoutedPropertyChangedEventArgs<Rect> e)
        {
            // Copies the position into a new Point before storing it with the bounds.
            _PreviousDataContext.DiagramPosition = new Point(MyDiagram.Panel.Position.X,MyDiagram.Panel.Position.Y);
            _PreviousDataContext.DiagramBounds = MyDiagram.Panel.DiagramBounds;
        }

        private void HandlePanelViewportBoundsChanged(object sender, RoutedPropertyChangedEventArgs<Rect> e)
        {
            _PreviousDataContext.Scale = MyDiagram.Panel.Scale;
        }
    }
}
