/*
 * Entity row holding a reference capacity, worker count and scale-up factor for one biopathway and
 * one job category; BiopathwayLaborMap configures its two required references.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    [Table("BiopathwayLabor")]
    public class BiopathwayLabor : Model, IBiopathwayLabor
    {
        public double ReferenceCapacity { get; set; }
        public double NumberOfWorker { get; set; }
        public double ScaleUpFactor { get; set; }

        public DateTime? UpdatedAt { get; set; }
        /// <summary>
        /// IsIntegrated is an int rather than a bool, so readers must agree on which values count
        /// as true.
        /// </summary>
        public int IsIntegrated { get; set; }

        public int BiopathwayId { get; set; }
        public virtual BiopathwayModel Biopathway { get; set; }
        IBiopathwayModel IBiopathwayLabor.BiopathwayModel => Biopathway;

        public int JobCategoryId { get; set; }
        public virtual JobCategory JobCategory { get; set; }
        IJobCategory IBiopathwayLabor.JobCategory => JobCategory;
    }
}
