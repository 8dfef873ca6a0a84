namespace GalviNor.IBioref.ClientModel.DomainObjects.Enums
{
    /// <summary>
    /// Editor section a hyperlink asks to show. Any other value is matched to the Name of an
    /// editor tree item; None and CompleteOperation mean nothing is pending.
    /// </summary>
    public enum HyperlinkRedirection
    {
        None,
        CompleteOperation
    }
}
