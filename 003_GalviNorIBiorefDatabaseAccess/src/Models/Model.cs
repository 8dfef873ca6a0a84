/*
 * Root entity base that gives every row an integer key column named Id and a creation time.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalviNor.IBioref.DatabaseAccess.Models
{
    public class Model : IModel
    {
        #region Properties

        [Key]
        [Column("Id", TypeName = "INTEGER")]
        public int Id { get; set; }

        /// <summary>
        /// Not nullable, so an unset value stays DateTime.MinValue rather than null.
        /// </summary>
        public DateTime CreatedAt { get; set; }

        #endregion
    }
}
