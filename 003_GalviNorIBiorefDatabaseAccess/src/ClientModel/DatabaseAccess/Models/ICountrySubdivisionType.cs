/*
 * The kind of a country subdivision; it declares no members at this level.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface ICountrySubdivisionType : IModel
    {
    }
}
