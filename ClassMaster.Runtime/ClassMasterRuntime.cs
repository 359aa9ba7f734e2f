/*
 * Keeps one process-wide table that maps service interfaces to single instances, filled once by
 * the static constructor and read through GetService. The table and the option flags are static,
 * so every ClassMasterRuntime instance, including the short-lived ones other services create, sees
 * the same services and settings. Startup copies the display and thread options from configuration
 * into the flags.
 */
using System;
using System.Collections.Generic;
using ClassMaster.Runtime.Services;
using System.Reflection;
using ClassMaster.Services;

namespace ClassMaster.Runtime
{
    /// <summary>
    /// The runtime service provider for the loader and other ClassMaster application services.
    /// </summary>
    public class ClassMasterRuntime : IServiceProvider
    {
        private static Dictionary<Type, object> _services = new Dictionary<Type, object>();
        private static bool _displayInternals = true;
        private static bool _singleThread = false;
        private static bool _saveOutputToClipboard = true;

        static ClassMasterRuntime()
        {
            _services.Add(typeof(ITypeEditorService), new TypeEditorService());
            _services.Add(typeof(IUserSettingsService), new UserSettingsService());
            _services.Add(typeof(IConfigurationService), new ConfigurationService());

            // The user settings service must already be registered here, because these
            // configuration reads look it up through a new ClassMasterRuntime while this
            // constructor is still running on the same thread.
            IConfigurationService cs = _services[typeof(IConfigurationService)] as IConfigurationService;
            DisplayInternals = cs.GetDisplayInternals();
            SingleThread = cs.GetThreadModel();

            // Assembly.Load throws if the assembly is not found, which here surfaces as a
            // TypeInitializationException on first use of the class; CreateInstance returns null
            // for an unknown type name, and that null is stored.
            Assembly typeInfoService = Assembly.Load("RalvoBex, Version=1.0.0.0, Culture=neutral");
            object classLoaderObject = typeInfoService.CreateInstance("IxbeRix.TypeServices.TypeInfoService");
            _services.Add(typeof(ITypeInfoService), classLoaderObject);

            Assembly clipboardService = Assembly.Load("ZenleVex, Version=1.0.0.0, Culture=neutral");
            object clipboardServiceObject = clipboardService.CreateInstance("IxbeRix.ClipBoard.ClipboardService");
            _services.Add(typeof(IClipboardService), clipboardServiceObject);


        }

        public static bool DisplayInternals
        {
            get { return _displayInternals; }
            set { _displayInternals = value; }
        }

        public static bool SingleThread
        {
            get { return _singleThread; }
            set { _singleThread = value; }
        }

        public static bool SaveOutputToClipboard
        {
            get { return _saveOutputToClipboard; }
            set { _saveOutputToClipboard = value; }
        }

        #region IServiceProvider Members

        public object GetService(Type serviceType)
        {
            // Unregistered types yield null rather than an exception.
            if (_services.ContainsKey(serviceType))
                return _services[serviceType];
            else
                return null;
        }

        #endregion
    }
}
