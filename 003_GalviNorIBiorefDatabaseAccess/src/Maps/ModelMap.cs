/*
 * Shared base for the entity maps: T must derive from Model, and this constructor runs before each
 * subclass's relationship setup, making Id the primary key.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity.ModelConfiguration;
using GalviNor.IBioref.DatabaseAccess.Models;

namespace GalviNor.IBioref.DatabaseAccess.Maps
{
  public class ModelMap<T> : EntityTypeConfiguration<T> where T : Model
  {
    public ModelMap()
      : base()
    {
      HasKey(c => c.Id);
      // The database generates Id on insert.
      Property(c => c.Id).HasDatabaseGeneratedOption(DatabaseGeneratedOption.Identity);
    }
  }
}
