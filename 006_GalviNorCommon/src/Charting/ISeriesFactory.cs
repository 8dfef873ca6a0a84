/*
 * Declares a parameterless factory method that returns a new ISeries.
 */
namespace GalviNor.Common.Charting
{
    public interface ISeriesFactory
    {
        ISeries CreateSeries();
    }
}
