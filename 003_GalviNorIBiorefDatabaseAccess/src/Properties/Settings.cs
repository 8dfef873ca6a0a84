namespace GalviNor.IBioref.DataAccess.Properties
{
    /// <summary>
    /// The user's settings for data access, saved per user. DatabaseFullPath names the database
    /// the context opens; while it is empty, the context opens IBioref.db beside the assembly.
    /// </summary>
    public sealed class Settings : global::System.Configuration.ApplicationSettingsBase
    {
        private static readonly Settings defaultInstance = (Settings)Synchronized(new Settings());

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [global::System.Configuration.UserScopedSetting]
        [global::System.Configuration.DefaultSettingValue("")]
        public string DatabaseFullPath
        {
            get { return (string)this["DatabaseFullPath"]; }
            set { this["DatabaseFullPath"] = value; }
        }
    }
}
