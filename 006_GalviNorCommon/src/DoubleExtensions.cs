namespace GalviNor.Common.DoubleExtensions
{
    /// <summary>
    /// Holds the namespace that 002's NullableFixedOrRangeViewModel imports; nothing in it is
    /// called yet.
    /// </summary>
    public static class DoubleExtensions
    {
    }
}
