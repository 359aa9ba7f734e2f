/*
 * Stores per-user settings through ApplicationSettingsBase, where each property uses the base
 * indexer with a key that must equal its own name.
 */
using System;
using System.Configuration;

namespace ClassMaster.Services
{
    public class UserSettings : ApplicationSettingsBase
    {

        /// <summary>
        /// Defaults to True until a value is stored, and Convert.ToBoolean turns the stored object
        /// into a bool.
        /// </summary>
        [UserScopedSetting()]
        [DefaultSettingValue("True")]
        public Boolean FirstStart
        {
            get
            {
                return Convert.ToBoolean(this["FirstStart"]);
            }
            set
            {
                // Assignments stay in memory until Save is called on this instance.
                this["FirstStart"] = value;
            }
        }

        /// <summary>
        /// With no declared default, the getter returns null until a value is stored.
        /// </summary>
        [UserScopedSetting()]
        public String Favorites
        {
            get
            {
                return this["Favorites"] as String;
            }
            set
            {
                this["Favorites"] = value;
            }
        }

        /// <summary>
        /// The as cast gives null when nothing is stored or the value is not a Screen.
        /// </summary>
        [UserScopedSetting()]
        public Screen MainWindow
        {
            get
            {
                return this["MainWindow"] as Screen;
            }
            set
            {
                this["MainWindow"] = value;
            }
        }

        [UserScopedSetting()]
        public String TestingAssemblies
        {
            get
            {
                return this["TestingAssemblies"] as String;
            }
            set
            {
                this["TestingAssemblies"] = value;
            }
        }

        [UserScopedSetting()]
        public Screen FavsWindow
        {
            get
            {
                return this["FavsWindow"] as Screen;
            }
            set
            {
                this["FavsWindow"] = value;
            }
        }
    }
}
