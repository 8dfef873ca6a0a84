using GalviNor.IBioref.ClientModel.DomainObjects.Enums;
using GalviNor.IBioref.Presentation.ViewModels.Utilities;

namespace GalviNor.IBioref.Presentation.ViewModels.Site
{
    /// <summary>
    /// Site edited on a flowsheet: the selected domain object, its editor, and the editor section a
    /// hyperlink asks to show.
    /// </summary>
    public class FlowsheetSiteViewModel : SiteViewModel
    {
        private object _SelectedDomainObject;
        private HyperlinkRedirection _HyperlinkRedirection;

        /// <summary>
        /// Editor tree of the selected domain object; it registers itself once loaded.
        /// </summary>
        public IEditorTreeViewItem CurrentEditor { get; set; }

        /// <summary>
        /// The site's flowsheet diagram.
        /// </summary>
        public FlowSheetViewModel FlowSheet { get; } = new FlowSheetViewModel();

        public HyperlinkRedirection HyperlinkRedirection
        {
            get => _HyperlinkRedirection;
            set => SetFieldAndRaisePropertyChanged(ref _HyperlinkRedirection, _HyperlinkRedirection, value);
        }

        /// <summary>
        /// Domain object shown in the editor; null when nothing is selected.
        /// </summary>
        public object SelectedDomainObject
        {
            get => _SelectedDomainObject;
            set => SetFieldAndRaisePropertyChanged(ref _SelectedDomainObject, _SelectedDomainObject, value);
        }
    }
}
