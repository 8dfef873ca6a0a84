// Stand-in for Northwoods GoXam (WPF diagrams; no registry serves it), with only the types and
// members that part 004 uses. The diagram draws nothing and holds no parts of its own.
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;
using Northwoods.GoXam.Tool;

namespace Northwoods.GoXam
{
    /// <summary>
    /// Diagram control: hosts its panel and hands itself to the tools set on it.
    /// </summary>
    public class Diagram : FrameworkElement
    {
        private readonly List<Link> _Links = new List<Link>();
        private CommandHandler _CommandHandler;
        private LinkingTool _LinkingTool;
        private DraggingTool _DraggingTool;
        private DragSelectingTool _DragSelectingTool;
        private PanningTool _PanningTool;
        private LinkReshapingTool _LinkReshapingTool;
        private ClickSelectingTool _ClickSelectingTool;
        private bool _InitialLayoutDone;

        public static string LicenseKey { get; set; }

        /// <summary>
        /// Raised for a link the user draws; this stand-in offers no drawing, so it never is.
        /// </summary>
        public event EventHandler<DiagramEventArgs> LinkDrawn;
        public event EventHandler<DiagramEventArgs> InitialLayoutCompleted;

        public Diagram()
        {
            Panel = new DiagramPanel();
            AddVisualChild(Panel);
            Loaded += HandleLoaded;
        }

        public DiagramPanel Panel { get; }

        public IEnumerable<Link> Links => _Links;

        public PartManager PartManager { get; set; }

        public object ApplyChangeService { get; set; }

        public CommandHandler CommandHandler
        {
            get => _CommandHandler;
            set
            {
                if (_CommandHandler != null && _CommandHandler.Diagram == this) _CommandHandler.Diagram = null;
                _CommandHandler = value;
                if (value != null) value.Diagram = this;
            }
        }

        public LinkingTool LinkingTool { get => _LinkingTool; set => _LinkingTool = Own(_LinkingTool, value); }
        public DraggingTool DraggingTool { get => _DraggingTool; set => _DraggingTool = Own(_DraggingTool, value); }
        public DragSelectingTool DragSelectingTool { get => _DragSelectingTool; set => _DragSelectingTool = Own(_DragSelectingTool, value); }
        public PanningTool PanningTool { get => _PanningTool; set => _PanningTool = Own(_PanningTool, value); }
        public LinkReshapingTool LinkReshapingTool { get => _LinkReshapingTool; set => _LinkReshapingTool = Own(_LinkReshapingTool, value); }
        public ClickSelectingTool ClickSelectingTool { get => _ClickSelectingTool; set => _ClickSelectingTool = Own(_ClickSelectingTool, value); }

        /// <summary>
        /// Releases the old tool if this diagram held it, and takes the new one.
        /// </summary>
        private T Own<T>(T oldTool, T newTool) where T : DiagramTool
        {
            if (oldTool != null && oldTool.Diagram == this) oldTool.Diagram = null;
            if (newTool != null) newTool.Diagram = this;
            return newTool;
        }

        /// <summary>
        /// The first load ends the initial layout.
        /// </summary>
        private void HandleLoaded(object sender, RoutedEventArgs e)
        {
            if (_InitialLayoutDone) return;
            _InitialLayoutDone = true;
            InitialLayoutCompleted?.Invoke(this, new DiagramEventArgs());
        }

        protected override int VisualChildrenCount => 1;

        protected override Visual GetVisualChild(int index) => Panel;

        protected override Size MeasureOverride(Size constraint)
        {
            Panel.Measure(constraint);
            return Panel.DesiredSize;
        }

        protected override Size ArrangeOverride(Size arrangeBounds)
        {
            Panel.Arrange(new Rect(arrangeBounds));
            return arrangeBounds;
        }
    }

    /// <summary>
    /// The diagram's view: document bounds, the scrolled position and the scale. Each change of
    /// the bounds or of the viewport is reported.
    /// </summary>
    public class DiagramPanel : FrameworkElement
    {
        private Rect _DiagramBounds;
        private Point _Position;
        private double _Scale = 1;

        public event RoutedPropertyChangedEventHandler<Rect> DiagramBoundsChanged;
        public event RoutedPropertyChangedEventHandler<Rect> ViewportBoundsChanged;

        public Rect DiagramBounds
        {
            get => _DiagramBounds;
            set
            {
                if (_DiagramBounds == value) return;
                var old = _DiagramBounds;
                _DiagramBounds = value;
                DiagramBoundsChanged?.Invoke(this, new RoutedPropertyChangedEventArgs<Rect>(old, value));
            }
        }

        public Point Position
        {
            get => _Position;
            set
            {
                if (_Position == value) return;
                var old = ViewportBounds;
                _Position = value;
                RaiseViewportBoundsChanged(old);
            }
        }

        public double Scale
        {
            get => _Scale;
            set
            {
                if (_Scale == value || value <= 0) return;
                var old = ViewportBounds;
                _Scale = value;
                RaiseViewportBoundsChanged(old);
            }
        }

        /// <summary>
        /// Part of the document in view, in document coordinates.
        /// </summary>
        private Rect ViewportBounds => new Rect(_Position, new Size(ActualWidth / _Scale, ActualHeight / _Scale));

        protected override void OnRenderSizeChanged(SizeChangedInfo sizeInfo)
        {
            base.OnRenderSizeChanged(sizeInfo);
            var old = new Rect(_Position, new Size(sizeInfo.PreviousSize.Width / _Scale, sizeInfo.PreviousSize.Height / _Scale));
            RaiseViewportBoundsChanged(old);
        }

        /// <summary>
        /// Draws nothing visible; the transparent fill lets the diagram receive the mouse.
        /// </summary>
        protected override void OnRender(DrawingContext drawingContext)
        {
            drawingContext.DrawRectangle(Brushes.Transparent, null, new Rect(RenderSize));
        }

        private void RaiseViewportBoundsChanged(Rect old)
        {
            ViewportBoundsChanged?.Invoke(this, new RoutedPropertyChangedEventArgs<Rect>(old, ViewportBounds));
        }
    }

    public class DiagramEventArgs : EventArgs
    {
        public Part Part { get; set; }
    }

    /// <summary>
    /// A node or link of the diagram, over its data item.
    /// </summary>
    public class Part
    {
        public object Data { get; set; }
    }

    public class Link : Part
    {
        public Route Route { get; } = new Route();
    }

    /// <summary>
    /// Points a link passes through.
    /// </summary>
    public class Route
    {
        public IList<Point> Points { get; set; } = new List<Point>();

        /// <summary>
        /// Nothing is drawn, so the points stay as they are.
        /// </summary>
        public void UpdatePoints()
        {
        }
    }

    public class CommandHandler
    {
        public Diagram Diagram { get; set; }
    }

    public class PartManager
    {
        public object ApplyChangeService { get; set; }
    }
}

namespace Northwoods.GoXam.Tool
{
    /// <summary>
    /// A tool works on the diagram that holds it.
    /// </summary>
    public class DiagramTool
    {
        public Diagram Diagram { get; set; }
    }

    public class LinkingTool : DiagramTool { }

    public class DraggingTool : DiagramTool { }

    public class DragSelectingTool : DiagramTool { }

    public class PanningTool : DiagramTool { }

    public class LinkReshapingTool : DiagramTool { }

    public class ClickSelectingTool : DiagramTool { }
}
