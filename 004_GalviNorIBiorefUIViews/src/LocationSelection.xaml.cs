/*
 * Code-behind for a map-based location picker: when the country, country subdivision or region
 * subdivision combo box selection changes, a Bing Maps WPF control is recentred and its overlays
 * are redrawn. Each selection first clears old pushpins (and, except for region subdivisions,
 * border polygons), then zooms on stored coordinates, drawing subdivision borders as polygons or a
 * region subdivision as a pushpin. While loaded, a timer asks the view model every 30 seconds to
 * recheck internet access, and a map loading error flags the map's offline message to be hidden on
 * a later layout pass. Zoom is kept between MinZoom and MaxZoom, and combo box display names
 * follow the current culture.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using GalviNor.IBioref.CultureManagement;
using GalviNor.IBioref.Presentation.ViewModels;
using Microsoft.Maps.MapControl.WPF;
using Microsoft.Maps.MapControl.WPF.Overlays;

namespace GalviNor.IBioref.UI.Views
{
    public partial class LocationSelection
    {
        /// <summary>
        /// Created in OnLoaded and disposed in OnUnloaded; as a System.Threading.Timer its callback
        /// runs on a thread-pool thread, not the UI thread.
        /// </summary>
        private Timer _TimerInternet;
        /// <summary>
        /// Zoom bounds kept by the zoom buttons and the view-change handler; MinZoom is also the
        /// zoom of both default views.
        /// </summary>
        private const int MaxZoom = 20;
        private const int MinZoom = 2;

        /// <summary>
        /// Set when the map reports a loading error and cleared only once the offline message
        /// control has been found and hidden.
        /// </summary>
        private bool _OfflineMessageToRemove;

        public LocationSelection()
        {
            InitializeComponent();
            Loaded += OnLoaded;
            Unloaded += OnUnloaded;

            Map.LoadingError += MapLoadingError;
            Map.LayoutUpdated += MapLayoutUpdated;

            // With culture en-US the combo boxes show NameResourceKey, with any other culture
            // NameFrench; CultureChangedEndEventHandler repeats this after a culture switch.
            CountryComboBox.DisplayMemberPath = ResourceManagerService.CurrentCulture.Value == "en-US" ? "NameResourceKey" : "NameFrench";
            CountrySubdivisionComboBox.DisplayMemberPath = ResourceManagerService.CurrentCulture.Value == "en-US" ? "NameResourceKey" : "NameFrench";

            // Culture-change listeners are attached once per instance here; DetachHandlers removes
            // the same three.
            AttachHandlers();
        }

        private void MapLoadingError(object sender, LoadingErrorEventArgs e)
        {
            _OfflineMessageToRemove = true;
        }

        private void MapLayoutUpdated(object sender, EventArgs e)
        {
            // Hiding is retried on every layout update while the flag is set, because the flag is
            // cleared only after a LoadingErrorMessage child is actually found.
            if (_OfflineMessageToRemove)
            {
                RemoveOfflineErrorMessage();
            }
        }

        private void RemoveOfflineErrorMessage()
        {
            // With no such child SingleOrDefault yields null, so the flag stays set for the next
            // layout pass.
            var offlineMessageControl = Map.Children.OfType<LoadingErrorMessage>().SingleOrDefault();

            if ( offlineMessageControl != null)
            {
                offlineMessageControl.Visibility = Visibility.Hidden;
                _OfflineMessageToRemove = false;
            }
        }

        private void ShowCountry(ICountry country)
        {
            RemoveMarkersFromMap();

            if (country == null)
            {
                // With no country selected the map goes back to a fixed world-scale view at
                // MinZoom.
                ZoomOnRegion(35, 9, MinZoom);
                return;
            }

            // A country lacking either coordinate keeps the current view, although its markers
            // were already cleared above.
            if (!(country.Longitude.HasValue && country.Latitude.HasValue))
            {
                return;
            }

            ZoomOnRegion(country.Latitude, country.Longitude, country.Zoom);
        }

        private void ShowCountrySubdivision(ICountrySubdivision countrySubdivision)
        {
            RemoveMarkersFromMap();

            // A null or coordinate-less subdivision leaves the map cleared, with no zoom and no
            // border drawn.
            if (countrySubdivision == null || !(countrySubdivision.Longitude.HasValue && countrySubdivision.Latitude.HasValue))
            {
                return;
            }
            
            ZoomOnRegion(countrySubdivision.Latitude, countrySubdivision.Longitude, countrySubdivision.Zoom);

            // Border coordinates are optional; with none, only the zoom happens.
            if (countrySubdivision.BorderCoordinates.Any())
            {
                DrawTerritoryBorderPolygon(countrySubdivision.BorderCoordinates);
            }
        }

        private void ShowRegionSubdivision(IRegionSubdivision regionSubdivision)
        {
            // Passing false keeps the parent subdivision's border polygon and drops only earlier
            // pushpins.
            RemoveMarkersFromMap(false);

            if (regionSubdivision == null || !(regionSubdivision.Longitude.HasValue && regionSubdivision.Latitude.HasValue))
            {
                return;
            }

            // The view is centred on the parent country subdivision with its zoom, so it matches
            // the subdivision view and only the pushpin marks the region subdivision; if the
            // parent lacks coordinates nothing is drawn.
            if (!(regionSubdivision.Region.CountrySubdivision.Longitude.HasValue &&
                  regionSubdivision.Region.CountrySubdivision.Latitude.HasValue))
            {
                return;
            }

            ZoomOnRegion(regionSubdivision.Region.CountrySubdivision.Latitude, regionSubdivision.Region.CountrySubdivision.Longitude, regionSubdivision.Region.CountrySubdivision.Zoom);

            DrawMarker(regionSubdivision.Latitude, regionSubdivision.Longitude);
        }

        private void CheckIsConnectedToInternet(LocationSelectionViewModel vm)
        {
            // A zero due time runs the first check at once, then every 30 seconds; with a null
            // view model the timer still runs but its callback does nothing.
            TimeSpan dueTime = TimeSpan.Zero;
            var interval = TimeSpan.FromSeconds(30);

            _TimerInternet = new Timer(e => { vm?.CheckIsConnectedToInternet(); }, null, dueTime, interval);
        }

        private void ZoomOnRegion(double? latitude, double? longitude, int zoom)
        {
            // Zoom is applied even when a coordinate is missing; only the centre is then left
            // unchanged.
            Map.ZoomLevel = zoom;

            if (latitude.HasValue && longitude.HasValue)
            {
                Map.Center = new Location(latitude.Value, longitude.Value);
            }            
        }

        private void DrawMarker(double? latitude, double? longitude)
        {
            // FindResource throws when CustomPushpinTemplate is not reachable from this control's
            // resources.
            ControlTemplate pushpinTemplate = (ControlTemplate)this.FindResource("CustomPushpinTemplate");

            if (!latitude.HasValue || !longitude.HasValue)
            {
                return;
            }

            var marker = new Pushpin()
            {
                Location = new Location(latitude.Value, longitude.Value),
                Template = pushpinTemplate
            };

            Map.Children.Add(marker);
        }

        private void DrawTerritoryBorderPolygon(IEnumerable<ICountrySubdivisionBorderCoordinates> countrySubdivisionBorderCoordinates)
        {
            // Each distinct Order value yields one polygon, e.g. coordinates with Order 1, 1, 1,
            // 2, 2, 2 give two outlines; points keep their enumeration order within a group.
            foreach (var by in countrySubdivisionBorderCoordinates.GroupBy(c => c.Order))
            {
                var locationCollection = new LocationCollection();

                var coordinates = by.ToList();

                foreach (var borderCoordinate in coordinates)
                {
                    // Points lacking latitude or longitude are skipped, and the outline continues
                    // with the next point.
                    if (!borderCoordinate.Latitude.HasValue)
                    {
                        continue;
                    }
                    if (!borderCoordinate.Longitude.HasValue)
                    {
                        continue;
                    }
                    locationCollection.Add(new Location(borderCoordinate.Latitude.Value, borderCoordinate.Longitude.Value));
                }

                // The transparent fill leaves only the dark blue outline visible over the map.
                var polygon = new MapPolygon()
                {
                    Stroke = Brushes.DarkBlue,
                    StrokeThickness = 1.5,
                    Effect = null,
                    Fill = new SolidColorBrush(Colors.Transparent),                       
                    Locations = locationCollection
                };

                Map.Children.Add(polygon);
            }
        }

        private void RemoveMarkersFromMap(bool shouldRemovePolygon = true)
        {
            // Returns quietly while the Map field is still null.
            if (Map == null)
            {
                return;
            }

            // Removes each Pushpin, and each MapPolygon unless shouldRemovePolygon is false, among
            // the map children VisualTreeReader returns; other children, such as the offline
            // message, stay.
            var children = VisualTreeReader.GetChildControls<UIElement>(Map, false);

            foreach (var elem in children)
            {
                var child = elem;

                if (child is Pushpin || (child is MapPolygon && shouldRemovePolygon))
                {
                    Map.Children.Remove(elem);
                }
            }
        }

        private void OnLoaded(object sender, RoutedEventArgs eventArgs)
        {
            var vm = this.DataContext as LocationSelectionViewModel;

            // The timer starts before the null check, so OnUnloaded has a timer to dispose even
            // without a view model.
            CheckIsConnectedToInternet(vm);

            if (vm  == null)
            {
                return;
            }

            // Only when no selection has been applied does the map jump to the default overview at
            // MinZoom; otherwise the current view is kept.
            if (!vm.IsSelectionApplied)
            {
                ZoomOnRegion(23.8685, 10.8245, MinZoom);
            }
        }

        private void OnUnloaded(object sender, RoutedEventArgs e)
        {
            // Stops the polling started in OnLoaded and clears all overlays; the culture listeners
            // stay attached.
            _TimerInternet.Dispose();
            RemoveMarkersFromMap();
        }

        private void Country_OnSelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            var comboBox = sender as ComboBox;

            // A cleared selection or an item that is not an ICountry passes null, which resets the
            // map to the default view.
            ShowCountry(comboBox?.SelectedItem as ICountry);
        }

        private void CountrySubdivision_OnSelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            var comboBox = sender as ComboBox;

            ShowCountrySubdivision(comboBox?.SelectedItem as ICountrySubdivision);
        }

        private void RegionSubdivision_OnSelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            var comboBox = sender as ComboBox;

            ShowRegionSubdivision(comboBox?.SelectedItem as IRegionSubdivision);
        }

        private void ZoomButton_OnClick(object sender, RoutedEventArgs e)
        {
            // Example: ZoomLevel 19.5 plus one is 20.5, above MaxZoom, so it is set to 20.
            if (Map.ZoomLevel + 1 > MaxZoom)
            {
                Map.ZoomLevel = MaxZoom;
            }
            else
            {
                Map.ZoomLevel = Map.ZoomLevel + 1;
            }            
        }

        private void UnzoomButton_OnClick(object sender, RoutedEventArgs e)
        {
            // Example: ZoomLevel 2.5 minus one is 1.5, below MinZoom, so it is set to 2.
            if (Map.ZoomLevel - 1 < MinZoom)
            {
                Map.ZoomLevel = MinZoom;
            }
            else
            {
                Map.ZoomLevel = Map.ZoomLevel - 1;
            }
        }

        private void HandleMapViewChangeOnFrame(object sender, MapEventArgs e)
        {
            // Pulls any zoom reached outside MinZoom to MaxZoom, for example by mouse wheel, back
            // to the nearest bound on each view-change frame.
            double newZoom = Map.ZoomLevel;
            if (newZoom > MaxZoom)
                Map.ZoomLevel = MaxZoom;
            if (newZoom < MinZoom)
                Map.ZoomLevel = MinZoom;
        }

        #region Changement de culture

        /// <summary>
        /// HandlerStart
        /// </summary>
        /// <param name="obj"></param>
        protected virtual void CultureChangedStartEventHandler(object obj) { }

        /// <summary>
        /// HandlerListRefresh
        /// </summary>
        /// <param name="obj"></param>
        protected virtual void CultureChangedListRefreshEvent(object obj) { }

        /// <summary>
        /// HandlerEnd
        /// </summary>
        /// <param name="obj"></param>
        protected virtual void CultureChangedEndEventHandler(object obj)
        {
            // Reapplies the culture-dependent display member once a culture change has finished.
            CountryComboBox.DisplayMemberPath = ResourceManagerService.CurrentCulture.Value == "en-US" ? "NameResourceKey" : "NameFrench";
            CountrySubdivisionComboBox.DisplayMemberPath = ResourceManagerService.CurrentCulture.Value == "en-US" ? "NameResourceKey" : "NameFrench";
        }

        /// <summary>
        /// Attache handlers.
        /// </summary>
        public void AttachHandlers()
        {
            CultureEventAggregator.AddListener<CultureChangedStartEvent>(CultureChangedStartEventHandler);
            CultureEventAggregator.AddListener<CultureChangedListRefreshEvent>(CultureChangedListRefreshEvent);
            CultureEventAggregator.AddListener<CultureChangedEndEvent>(CultureChangedEndEventHandler);
        }

        /// <summary>
        /// Détache handlers.
        /// </summary>
        public void DetachHandlers()
        {
            // Removal matches only because the same method groups used in AttachHandlers are
            // passed here.
            CultureEventAggregator.RemoveListener<CultureChangedStartEvent>(CultureChangedStartEventHandler);
            CultureEventAggregator.RemoveListener<CultureChangedListRefreshEvent>(CultureChangedListRefreshEvent);
            CultureEventAggregator.RemoveListener<CultureChangedEndEvent>(CultureChangedEndEventHandler);
        }
        #endregion
    }
}
