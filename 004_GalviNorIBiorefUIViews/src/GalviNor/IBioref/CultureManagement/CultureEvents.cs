namespace GalviNor.IBioref.CultureManagement
{
    /// <summary>
    /// Published first when the culture changes, before any text is refreshed.
    /// </summary>
    public class CultureChangedStartEvent
    {
    }

    /// <summary>
    /// Published once the new culture is set, for lists that show localized names to refresh.
    /// </summary>
    public class CultureChangedListRefreshEvent
    {
    }

    /// <summary>
    /// Published last, when the culture change is complete.
    /// </summary>
    public class CultureChangedEndEvent
    {
    }
}
