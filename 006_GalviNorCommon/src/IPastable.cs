/*
 * Declares pasting an array of string values, starting at a column index that defaults to 0.
 */
namespace GalviNor.Common
{
    public interface IPastable
    {
        #region Public methods
        void Paste(string[] values, int columnIndex = 0);
        #endregion Public methods
    }
}
