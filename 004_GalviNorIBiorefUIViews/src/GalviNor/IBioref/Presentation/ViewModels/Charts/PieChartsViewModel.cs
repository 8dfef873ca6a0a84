/*
 * Pie chart of the dashboard; adds no members to ChartsViewModel.
 */
namespace GalviNor.IBioref.Presentation.ViewModels.Charts
{
    public class PieChartsViewModel : ChartsViewModel
    {
    }
}
