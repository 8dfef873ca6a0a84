/*
 * Declares a factory that builds each kind of chart series from a sequence of points and a display
 * name, or builds a general series from an XML element and a version string.
 */
using System.Collections.Generic;
using System.Xml.Linq;

namespace GalviNor.Common.Charting
{
    public interface ISerieFactory
    {
        ILineSerie CreateLineSerie(IEnumerable<Point> points, string displayName);
        IStackingColumnSerie CreateStackingColumnSerie(IEnumerable<Point> points, string displayName);
        IColumnSerie CreateColumnSerie(IEnumerable<Point> points, string displayName);
        IPieSerie CreatePieSerie(IEnumerable<Point> points, string displayName);
        IPointSerie CreatePointSerie(IEnumerable<Point> points, string displayName);
        ISerie CreateSerie(XElement info, string version);
    }
}
