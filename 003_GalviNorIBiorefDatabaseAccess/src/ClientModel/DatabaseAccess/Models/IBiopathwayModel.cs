/*
 * A biopathway identified by its technology type, option and sub-option; the repository looks it
 * up by those three ids.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IBiopathwayModel : IModel
    {
        IUtilityAndMillAndTechnologyType UtilityAndMillAndTechnologyType { get; }
        IBiopathwayOptionModel BiopathwayOptionModel { get; }
        IBiopathwaySubOptionModel BiopathwaySubOptionModel { get; }
    }
}
