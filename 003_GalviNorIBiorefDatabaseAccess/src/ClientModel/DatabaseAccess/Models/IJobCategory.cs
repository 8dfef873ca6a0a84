/*
 * A job category, shared by wages and biopathway labour rows.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IJobCategory : IModel
    {
    }
}
