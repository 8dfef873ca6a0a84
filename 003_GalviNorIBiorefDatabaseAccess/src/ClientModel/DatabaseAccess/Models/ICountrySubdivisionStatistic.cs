/*
 * The statistics record of one country subdivision, reached from it as Statistic.
 */
namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    public interface ICountrySubdivisionStatistic : IModel
    {
        ICountrySubdivision CountrySubdivision { get; }
    }
}
