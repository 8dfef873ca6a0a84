/*
 * A marker interface with no members, the base of every model declared here.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IModel
    {
    }
}
