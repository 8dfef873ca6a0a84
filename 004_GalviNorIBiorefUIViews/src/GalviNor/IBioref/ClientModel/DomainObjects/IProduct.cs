namespace GalviNor.IBioref.ClientModel.DomainObjects
{
    /// <summary>
    /// A product of the biorefinery.
    /// </summary>
    public interface IProduct
    {
    }
}
