/*
 * A wage for one job category in one country subdivision.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface IWage : IModel
    {
        ICountrySubdivision CountrySubdivision { get; }
        IJobCategory JobCategory { get; }
    }
}
