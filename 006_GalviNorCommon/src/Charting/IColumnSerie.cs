namespace GalviNor.Common.Charting
{
    /// <summary>
    /// A chart series of this kind, made by ISerieFactory; it adds nothing to ISerie.
    /// </summary>
    public interface IColumnSerie : ISerie
    {
    }
}
