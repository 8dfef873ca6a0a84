/*
 * Base for mapped places with optional latitude and longitude plus a zoom level.
 */
namespace GalviNor.IBioref.DatabaseAccess.Models
{
    public class AdministrativePlace : Model
    {
        public double? Latitude { get; set; }
        public double? Longitude { get; set; }
        public int Zoom { get; set; }
    }
}
