/*
 * Job category lookup with a position name resource key, a code, and a reference headcount type
 * stored as an integer enum key.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("JobCategory")]
    public class JobCategory : Model, IJobCategory
    {
        public string PositionNameResourceKey { get; set; }
        public string Code { get; set; }
        public int ReferenceHeadcountTypeEnumKey { get; set; }

        public DateTime? UpdatedAt { get; set; }
    }
}
