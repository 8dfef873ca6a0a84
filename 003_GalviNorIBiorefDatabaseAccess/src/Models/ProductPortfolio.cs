/*
 * Links a product type to a competitive product type under one utility, mill and technology type,
 * with a displacement ratio, its minimum and maximum bounds, and a flag marking the default
 * competitive product.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("ProductPortfolio")]
    public class ProductPortfolio : Model, IProductPortfolio
    {
        /// <summary>
        /// Nothing here ties DisplacementRatio to its bounds: any value, inside or outside the
        /// minimum and maximum, is stored as given.
        /// </summary>
        public double DisplacementRatio { get; set; }
        public double MinimumDisplacementRatio { get; set; }
        public double MaximumDisplacementRatio { get; set; }
        public bool IsDefaultCompetitiveProduct { get; set; }
        public DateTime? UpdatedAt { get; set; }

        public int CompetitiveProductTypeId { get; set; }
        public virtual CompetitiveProductType CompetitiveProductType { get; set; }
        ICompetitiveProductType IProductPortfolio.CompetitiveProductType => CompetitiveProductType;

        public int ProductTypeId { get; set; }
        public virtual ProductType ProductType { get; set; }
        IProductType IProductPortfolio.ProductType => ProductType;

        public int UtilityAndMillAndTechnologyTypeId { get; set; }
        public virtual UtilityAndMillAndTechnologyType UtilityAndMillAndTechnologyType { get; set; }
        IUtilityAndMillAndTechnologyType IProductPortfolio.UtilityAndMillAndTechnologyType => UtilityAndMillAndTechnologyType;
    }
}
