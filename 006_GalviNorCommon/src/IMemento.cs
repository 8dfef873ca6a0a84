/*
 * Declares creating a memento snapshot and restoring state from one.
 */
namespace GalviNor.Common
{
    public interface IMemento<T>
    {
        #region Public methods
        IMemento<T> CreateMemento();
        void RestoreMemento(IMemento<T> memento);
        #endregion Public methods
    }
}
