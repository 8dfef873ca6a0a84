using System.Collections.Generic;
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels
{
    /// <summary>
    /// One row of the parameters and results: a value per domain object, the host site first.
    /// </summary>
    public class DomainObjectsRowViewModel : CustomViewModelBase
    {
        private bool _IsHostSiteVisible;

        /// <summary>
        /// The row's domain objects; the first entry is the host site.
        /// </summary>
        public IList<object> DomainObjects { get; } = new List<object>();

        public bool IsHostSiteVisible
        {
            get => _IsHostSiteVisible;
            set => SetFieldAndRaisePropertyChanged(ref _IsHostSiteVisible, _IsHostSiteVisible, value);
        }
    }
}
