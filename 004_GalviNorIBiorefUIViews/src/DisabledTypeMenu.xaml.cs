/*
 * Code-behind for a toolbox menu item that loads its markup and then takes as its data context the
 * type-menu view model built by the resolved view model factory.
 */
using GalviNor.IBioref.Presentation.ViewModels.Utilities;
using GalviNor.IBioref.UI.CompositionRoot;

namespace GalviNor.IBioref.UI.Views
{
    /// <summary>
    /// Interaction logic for DisabledTypeMenu.xaml
    /// </summary>
    public partial class DisabledTypeMenu : ToolboxMenuItem
    {
        public DisabledTypeMenu()
        {
            InitializeComponent();

            IViewModelFactory factory = FactoriesResolver.ResolveViewModelFactory();
            this.DataContext = factory.CreateTypeMenuViewModel();
        }
    }
}
