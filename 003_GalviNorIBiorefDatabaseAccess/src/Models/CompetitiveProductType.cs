/*
 * Entity row for a competitive product type with a full production cost, linked to one industry
 * sector, one category and many composition models, each surfaced to client code through
 * ICompetitiveProductType.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("CompetitiveProductType")]
    public class CompetitiveProductType : EnumLinkedModel, ICompetitiveProductType
    {
        public double FullProductionCost { get; set; }

        #region Industry Sector

        public int IndustrySectorId { get; set; }
        public virtual IndustrySector IndustrySector { get; set; }

        IIndustrySector ICompetitiveProductType.IndustrySector => IndustrySector;

        #endregion

        #region Category

        public int CategoryId { get; set; }
        public virtual CompetitiveProductCategory Category { get; set; }

        ICompetitiveProductCategory ICompetitiveProductType.Category => Category;

        #endregion

        #region Composition Model

        /// <summary>
        /// Starts as an empty set so a new instance can take composition models without a null
        /// check, and interface callers see it only as a read-only IEnumerable.
        /// </summary>
        public virtual ICollection<CompetitiveProductCompositionModel> CompositionModels { get; set; } = new HashSet<CompetitiveProductCompositionModel>();
        IEnumerable<ICompetitiveProductCompositionModel> ICompetitiveProductType.CompositionModels => CompositionModels;

        #endregion
    }
}
