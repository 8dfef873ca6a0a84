namespace GalviNor.Common.Charting
{
    /// <summary>
    /// What ISeriesFactory creates; nothing in the code reads any member of it.
    /// </summary>
    public interface ISeries
    {
    }
}
