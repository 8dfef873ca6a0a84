/*
 * Enumerates five display rule values, including None and All.
 */
using System;

namespace GalviNor.Common.Enum
{
    public enum ScientificDisplayRules
    {
        Temperature,
        General,
        Monetary,
        None,
        All
    }
}
