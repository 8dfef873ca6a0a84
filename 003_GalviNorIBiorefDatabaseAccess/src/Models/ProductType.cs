/*
 * Product type entity that adds unit, heating value, density and price data, plus biofuel
 * incentive and tax credit parameters, to the EnumLinkedModel base.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("ProductType")]
    public class ProductType : EnumLinkedModel, IProductType
    {
        /// <summary>
        /// The unit type is kept as an integer enum key, so its meaning depends on the enum it is
        /// cast to.
        /// </summary>
        public int UnitTypeEnumKey { get; set; }
        public double LHV { get; set; }
        public double Density { get; set; }
        public bool IsBiofuel { get; set; }
        public bool IsDensityCalculated { get; set; }
        public double AdmissibleVolumeBiofuelIncentiveOnProduction { get; set; }
        public double AdmissibleVolumeBiofuelBlenderTaxCredit { get; set; }
        public double IncentiveValueBiofuelIncentiveOnProduction { get; set; }
        public double CarbonIntensityBenchmarkBiofuelIncentiveOnGHGEmissionsReduction { get; set; }
        public double TaxCreditBiofuelBlenderTaxCredit { get; set; }
        public double Price { get; set; }
    }
}
