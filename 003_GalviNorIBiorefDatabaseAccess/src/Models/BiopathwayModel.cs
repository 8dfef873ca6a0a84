/*
 * Entity mapped to the Biopathway table that combines one UtilityAndMillAndTechnologyType, one
 * BiopathwayOption and one BiopathwaySubOption, each held as an integer id plus a virtual
 * navigation property. The explicit interface properties return those same navigation objects to
 * callers that hold an IBiopathwayModel.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("Biopathway")]
    public class BiopathwayModel : Model, IBiopathwayModel
    {
        public Nullable<DateTime> UpdatedAt { get; set; }

        public int UtilityAndMillAndTechnologyTypeId { get; set; }
        public virtual UtilityAndMillAndTechnologyType UtilityAndMillAndTechnologyType { get; set; }
        /// <summary>
        /// The interface side is read-only, so callers can change the relation only through the
        /// concrete property or its id.
        /// </summary>
        IUtilityAndMillAndTechnologyType IBiopathwayModel.UtilityAndMillAndTechnologyType { get { return UtilityAndMillAndTechnologyType; } }

        public int BiopathwayOptionId { get; set; }
        public virtual BiopathwayOptionModel BiopathwayOption { get; set; }
        IBiopathwayOptionModel IBiopathwayModel.BiopathwayOptionModel { get { return BiopathwayOption; } }

        public int BiopathwaySubOptionId { get; set; }
        public virtual BiopathwaySubOptionModel BiopathwaySubOption { get; set; }
        IBiopathwaySubOptionModel IBiopathwayModel.BiopathwaySubOptionModel { get { return BiopathwaySubOption; } }
    }
}
