namespace GalviNor.IBioref.UI
{
    /// <summary>
    /// How this program's ScientificTextBox shows its value; Uninitialized until a rule is set.
    /// </summary>
    public enum ScientificDisplayRules
    {
        Uninitialized,
        Integer,
        Electricity,
        Exponential,
        General,
        Monetary,
        Percentage
    }
}
