using System.Collections.Generic;
using System.Linq;
using System.Net.NetworkInformation;
using GalviNor.Common.Presentation;
using GalviNor.IBioref.ClientModel.DataAccess;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.Presentation.ViewModels
{
    /// <summary>
    /// View model of the map picker: a country, then one of its subdivisions, then one of the
    /// subdivision's region subdivisions, all read from the database.
    /// </summary>
    public class LocationSelectionViewModel : CustomViewModelBase
    {
        private ICountry _SelectedCountry;
        private ICountrySubdivision _SelectedCountrySubdivision;
        private IRegionSubdivision _SelectedRegionSubdivision;
        private bool _IsConnectedToInternet;

        /// <summary>
        /// Countries are read once, from the database the data access is open on.
        /// </summary>
        public LocationSelectionViewModel(IDataAccessService dataAccessService)
        {
            Countries = dataAccessService.RepositoryFactory.CreateCountryRepository().ToList();
        }

        public IList<ICountry> Countries { get; }

        /// <summary>
        /// Subdivisions of the selected country; empty while no country is selected.
        /// </summary>
        public IList<ICountrySubdivision> CountrySubdivisions =>
            SelectedCountry?.CountrySubdivisions.ToList() ?? new List<ICountrySubdivision>();

        /// <summary>
        /// Region subdivisions of every region of the selected country subdivision; empty while no
        /// subdivision is selected.
        /// </summary>
        public IList<IRegionSubdivision> RegionSubdivisions =>
            SelectedCountrySubdivision?.Regions.SelectMany(r => r.RegionSubdivisions).ToList() ?? new List<IRegionSubdivision>();

        /// <summary>
        /// A new country clears the subdivision chosen under the previous one.
        /// </summary>
        public ICountry SelectedCountry
        {
            get => _SelectedCountry;
            set
            {
                if (Equals(_SelectedCountry, value))
                    return;

                _SelectedCountry = value;
                RaisePropertyChanged(nameof(SelectedCountry));
                RaisePropertyChanged(nameof(IsSelectionApplied));
                RaisePropertyChanged(nameof(CountrySubdivisions));
                SelectedCountrySubdivision = null;
            }
        }

        /// <summary>
        /// A new subdivision clears the region subdivision chosen under the previous one.
        /// </summary>
        public ICountrySubdivision SelectedCountrySubdivision
        {
            get => _SelectedCountrySubdivision;
            set
            {
                if (Equals(_SelectedCountrySubdivision, value))
                    return;

                _SelectedCountrySubdivision = value;
                RaisePropertyChanged(nameof(SelectedCountrySubdivision));
                RaisePropertyChanged(nameof(RegionSubdivisions));
                SelectedRegionSubdivision = null;
            }
        }

        public IRegionSubdivision SelectedRegionSubdivision
        {
            get => _SelectedRegionSubdivision;
            set => SetFieldAndRaisePropertyChanged(ref _SelectedRegionSubdivision, _SelectedRegionSubdivision, value);
        }

        /// <summary>
        /// True once a country is chosen, so the map shows the selection instead of the world.
        /// </summary>
        public bool IsSelectionApplied => SelectedCountry != null;

        /// <summary>
        /// Result of the last connectivity check; the map needs a connection to show its tiles.
        /// </summary>
        public bool IsConnectedToInternet
        {
            get => _IsConnectedToInternet;
            private set => SetFieldAndRaisePropertyChanged(ref _IsConnectedToInternet, _IsConnectedToInternet, value);
        }

        /// <summary>
        /// Asks the system whether any network connection is up; no address is contacted.
        /// </summary>
        public void CheckIsConnectedToInternet()
        {
            IsConnectedToInternet = NetworkInterface.GetIsNetworkAvailable();
        }
    }
}
