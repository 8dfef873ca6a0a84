/*
 * Declares a chart series that also exposes a parameterless BindItemsSource call.
 */
namespace GalviNor.Common.Charting
{
    public interface IPieSerie : ISerie
    {
        #region Public methods
        void BindItemsSource();
        #endregion
    }
}
