using System.Collections.Generic;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Models
{
    /// <summary>
    /// A competitive product type with its industry sector, its category and the composition models
    /// naming its feedstocks.
    /// </summary>
    public interface ICompetitiveProductType : IEnumLinkedModel
    {
        IIndustrySector IndustrySector { get; }
        ICompetitiveProductCategory Category { get; }
        IEnumerable<ICompetitiveProductCompositionModel> CompositionModels { get; }
    }
}
