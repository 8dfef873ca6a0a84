/*
 * Configures BiopathwayLabor's required links to a biopathway and a job category by their int
 * keys, with no collection back on either side.
 */
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
    public class BiopathwayLaborMap : ModelMap<BiopathwayLabor>
    {
        public BiopathwayLaborMap()
        {
            HasRequired(w => w.Biopathway).WithMany().HasForeignKey(w => w.BiopathwayId);
            HasRequired(w => w.JobCategory).WithMany().HasForeignKey(w => w.JobCategoryId);
        }
    }
}
