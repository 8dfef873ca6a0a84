using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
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

        private static readonly Dictionary<string, ResourceSet> _ResourceSets = new Dictionary<string, ResourceSet>();

        /// <summary>
        /// The culture the strings are read in: Key is its name in its own language, Value its
        /// culture name. A French system starts in French, any other in English ("en-US").
        /// </summary>
        public static KeyValuePair<string, string> CurrentCulture { get; private set; } =
            ToCurrentCulture(CultureInfo.CurrentUICulture.TwoLetterISOLanguageName == "fr" ? CultureInfo.CurrentUICulture.Name : EnglishCultureName);

        /// <summary>
        /// Reads the key in the current culture's language, or in English when that language's
        /// file does not hold it. A key that neither holds gives null.
        /// </summary>
        public static string GetResourceString(string resourceFile, string key)
        {
            var languageName = new CultureInfo(CurrentCulture.Value).TwoLetterISOLanguageName;
            return GetResourceSet(resourceFile, languageName)?.GetString(key) ?? GetResourceSet(resourceFile, null).GetString(key);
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
        /// English is in the program's assembly, another language in its satellite assembly
        /// (e.g. fr/); a language with none gives null. The resources are read directly rather
        /// than through a ResourceManager, which reads the assembly's attributes and so needs
        /// WPF to be loadable. The full name depends on the project's root namespace, so it is
        /// found by the file name.
        /// </summary>
        private static ResourceSet GetResourceSet(string resourceFile, string languageName)
        {
            lock (_ResourceSets)
            {
                var cacheKey = resourceFile + "." + languageName;
                if (!_ResourceSets.TryGetValue(cacheKey, out var resourceSet))
                {
                    var assembly = GetAssembly(languageName);
                    var suffix = "." + resourceFile + (languageName == null ? "" : "." + languageName) + ".resources";
                    var resourceName = assembly?.GetManifestResourceNames().SingleOrDefault(name => name.EndsWith(suffix));
                    resourceSet = resourceName == null ? null : new ResourceSet(assembly.GetManifestResourceStream(resourceName));
                    _ResourceSets[cacheKey] = resourceSet;
                }

                return resourceSet;
            }
        }

        private static Assembly GetAssembly(string languageName)
        {
            var assembly = typeof(ResourceManagerService).Assembly;
            if (languageName == null)
            {
                return assembly;
            }

            try
            {
                return assembly.GetSatelliteAssembly(new CultureInfo(languageName));
            }
            catch (FileNotFoundException)
            {
                return null;
            }
        }
    }
}
