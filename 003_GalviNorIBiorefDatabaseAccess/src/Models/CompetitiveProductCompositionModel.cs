/*
 * Entity for the CompetitiveProductComposition table that pairs a CompetitiveProductTypeId with a
 * FeedstockId and stores a Coefficient and a TransportDistance for that pair. Its virtual
 * navigation properties are handed out read-only through ICompetitiveProductCompositionModel, so
 * interface callers cannot reassign the related entities.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("CompetitiveProductComposition")]
    public class CompetitiveProductCompositionModel : Model, ICompetitiveProductCompositionModel
    {
        public double Coefficient { get; set; }
        public double TransportDistance { get; set; }
        public Nullable<DateTime> UpdatedAt { get; set; }

        public int CompetitiveProductTypeId { get; set; }
        public virtual CompetitiveProductType CompetitiveProductType { get; set; }
        ICompetitiveProductType ICompetitiveProductCompositionModel.CompetitiveProductType { get { return CompetitiveProductType; } }

        public int FeedstockId { get; set; }
        public virtual FeedstockModel FeedstockModel { get; set; }
        IFeedstockModel ICompetitiveProductCompositionModel.FeedstockModel { get { return FeedstockModel; } }
    }
}
