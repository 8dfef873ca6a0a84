/*
 * A labour row of a biopathway for one job category.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IBiopathwayLabor : IModel
    {
        IBiopathwayModel BiopathwayModel { get; }
        IJobCategory JobCategory { get; }
    }
}
