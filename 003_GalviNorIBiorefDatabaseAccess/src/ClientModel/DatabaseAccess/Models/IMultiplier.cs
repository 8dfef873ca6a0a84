/*
 * A multiplier for one industry sector in one country subdivision.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IMultiplier : IModel
    {
        ICountrySubdivision CountrySubdivision { get; }
        IIndustrySector IndustrySector { get; }
    }
}
