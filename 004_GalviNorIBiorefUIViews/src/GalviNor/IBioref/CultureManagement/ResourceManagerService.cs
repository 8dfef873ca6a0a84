using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Resources;

namespace GalviNor.IBioref.CultureManagement
{
    /// <summary>
    /// Reads the program's localized strings, from the resource files in Resources/ (English, and
    /// French in the .fr files), in the current culture.
    /// </summary>
    public static class ResourceManagerService
    {
        private const string EnglishCultureName = "en-US";

        private static readonly Dictionary<string, ResourceManager> _ResourceManagers = new Dictionary<string, ResourceManager>();

        /// <summary>
        /// The culture the strings are read in: Key is its name in its own language, Value its
        /// culture name. A French system starts in French, any other in English ("en-US").
        /// </summary>
        public static KeyValuePair<string, string> CurrentCulture { get; private set; } =
            ToCurrentCulture(CultureInfo.CurrentUICulture.TwoLetterISOLanguageName == "fr" ? CultureInfo.CurrentUICulture.Name : EnglishCultureName);

        /// <summary>
        /// A key that the file does not hold gives null.
        /// </summary>
        public static string GetResourceString(string resourceFile, string key)
        {
            return GetResourceManager(resourceFile).GetString(key, new CultureInfo(CurrentCulture.Value));
        }

        /// <summary>
        /// Sets the culture and tells the listeners, through the start, list-refresh and end
        /// events in that order.
        /// </summary>
        public static void ChangeCulture(string cultureName)
        {
            CultureEventAggregator.Publish(new CultureChangedStartEvent());
            CurrentCulture = ToCurrentCulture(cultureName);
            CultureEventAggregator.Publish(new CultureChangedListRefreshEvent());
            CultureEventAggregator.Publish(new CultureChangedEndEvent());
        }

        private static KeyValuePair<string, string> ToCurrentCulture(string cultureName)
        {
            return new KeyValuePair<string, string>(new CultureInfo(cultureName).NativeName, cultureName);
        }

        /// <summary>
        /// The resource's full name depends on the project's root namespace, so it is found by
        /// its file name among the program's resources.
        /// </summary>
        private static ResourceManager GetResourceManager(string resourceFile)
        {
            lock (_ResourceManagers)
            {
                if (!_ResourceManagers.TryGetValue(resourceFile, out var resourceManager))
                {
                    var assembly = typeof(ResourceManagerService).Assembly;
                    var resourceName = assembly.GetManifestResourceNames().Single(name => name.EndsWith("." + resourceFile + ".resources"));
                    resourceManager = new ResourceManager(resourceName.Substring(0, resourceName.Length - ".resources".Length), assembly);
                    _ResourceManagers[resourceFile] = resourceManager;
                }

                return resourceManager;
            }
        }
    }
}
