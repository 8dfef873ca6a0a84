/*
 * Makes a biopathway model depend on exactly one option, one sub-option and one utility, mill and
 * technology type, each through its own foreign key property, with no inverse collections.
 */
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class BiopathwayModelMap : ModelMap<BiopathwayModel>
  {
    public BiopathwayModelMap()
		{
      // Set relationships.
      HasRequired(pp => pp.BiopathwayOption).WithMany().HasForeignKey(pp => pp.BiopathwayOptionId);
      HasRequired(pp => pp.BiopathwaySubOption).WithMany().HasForeignKey(pp => pp.BiopathwaySubOptionId);
      HasRequired(pp => pp.UtilityAndMillAndTechnologyType).WithMany().HasForeignKey(pp => pp.UtilityAndMillAndTechnologyTypeId);
    }
  }
}
