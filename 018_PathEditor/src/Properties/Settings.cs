namespace PathEditor.Properties
{
    /// <summary>
    /// The program's settings: the canvas background that UCPanel clears to and draws its
    /// selection frame with.
    /// </summary>
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase
    {
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("255, 224, 192")]
        public global::System.Drawing.Color SettingBackcolor
        {
            get { return ((global::System.Drawing.Color)(this["SettingBackcolor"])); }
            set { this["SettingBackcolor"] = value; }
        }
    }
}
