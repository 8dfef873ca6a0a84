namespace GalviNor.IBioref.ClientModel.DomainObjects.Enums
{
    /// <summary>
    /// Basis on which a humidity is given.
    /// </summary>
    public enum HumidityBasis
    {
        WetTest
    }
}
