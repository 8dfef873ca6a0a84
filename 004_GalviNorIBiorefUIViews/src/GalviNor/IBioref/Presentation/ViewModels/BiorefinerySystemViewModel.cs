using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels
{
    /// <summary>
    /// View model of the biorefinery system of a site.
    /// </summary>
    public class BiorefinerySystemViewModel : CustomViewModelBase
    {
        private bool _IsPolicyInformationSectionSeen;

        /// <summary>
        /// Set once the user has had the policy information section on screen.
        /// </summary>
        public bool IsPolicyInformationSectionSeen
        {
            get => _IsPolicyInformationSectionSeen;
            set => SetFieldAndRaisePropertyChanged(ref _IsPolicyInformationSectionSeen, _IsPolicyInformationSectionSeen, value);
        }
    }
}
