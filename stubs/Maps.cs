// Stand-in for Microsoft.Maps.MapControl.WPF (map control; no registry serves it), with only
// the types and members that part 004 uses. The map draws no tiles and calls no online service,
// so it never reports a loading error.
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace Microsoft.Maps.MapControl.WPF
{
    /// <summary>
    /// Map view: a centre and a zoom level, over the pins and shapes placed in Children.
    /// </summary>
    public class Map : FrameworkElement
    {
        private readonly Canvas _Host = new Canvas();
        private double _ZoomLevel = 1;
        private Location _Center = new Location(0, 0);

        public event EventHandler<LoadingErrorEventArgs> LoadingError;
        public event EventHandler<MapEventArgs> ViewChangeOnFrame;

        public Map()
        {
            AddVisualChild(_Host);
        }

        /// <summary>
        /// Elements shown on the map.
        /// </summary>
        public IList Children => _Host.Children;

        public double ZoomLevel
        {
            get => _ZoomLevel;
            set
            {
                if (_ZoomLevel == value) return;
                _ZoomLevel = value;
                OnViewChangeOnFrame();
            }
        }

        public Location Center
        {
            get => _Center;
            set
            {
                _Center = value;
                OnViewChangeOnFrame();
            }
        }

        protected virtual void OnViewChangeOnFrame()
        {
            ViewChangeOnFrame?.Invoke(this, new MapEventArgs());
        }

        protected override int VisualChildrenCount => 1;

        protected override Visual GetVisualChild(int index) => _Host;

        protected override Size MeasureOverride(Size constraint)
        {
            _Host.Measure(constraint);
            return _Host.DesiredSize;
        }

        protected override Size ArrangeOverride(Size arrangeBounds)
        {
            _Host.Arrange(new Rect(arrangeBounds));
            return arrangeBounds;
        }
    }

    public class MapEventArgs : EventArgs
    {
    }

    public class LoadingErrorEventArgs : EventArgs
    {
    }

    /// <summary>
    /// A point on the earth, in degrees.
    /// </summary>
    public class Location
    {
        public Location(double latitude, double longitude)
        {
            Latitude = latitude;
            Longitude = longitude;
        }

        public double Latitude { get; }

        public double Longitude { get; }
    }

    public class LocationCollection : Collection<Location>
    {
    }

    /// <summary>
    /// Pin at a location; its look comes from its template.
    /// </summary>
    public class Pushpin : Control
    {
        public Location Location { get; set; }
    }

    /// <summary>
    /// Closed shape through its locations.
    /// </summary>
    public class MapPolygon : FrameworkElement
    {
        public Brush Stroke { get; set; }

        public double StrokeThickness { get; set; }

        public Brush Fill { get; set; }

        public LocationCollection Locations { get; set; }
    }
}

namespace Microsoft.Maps.MapControl.WPF.Overlays
{
    /// <summary>
    /// Message that the map shows over itself when it cannot load.
    /// </summary>
    public class LoadingErrorMessage : Control
    {
    }
}
