using System;
using System.IO;
using ActivationSupport;

namespace ElviNia.ClientActivation
{
    /// <summary>
    /// Asks the licence server whether this copy of a product is activated and hands it a
    /// registration key to activate; only the server's answer makes a copy activated.
    /// </summary>
    public class ActivationHelper
    {
        private string _sku;

        public ActivationHelper(string sku)
        {
            _sku = sku;
        }

        /// <summary>
        /// The licence file, beside the program, holds the registration key; the server confirms it.
        /// </summary>
        public ActivationStatus GetActivationStatus(string licenseFileName)
        {
            string path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, licenseFileName);
            if (!File.Exists(path))
                return ActivationStatus.LicenseFileNotFound;
            return new RegistrationClient().Activate(File.ReadAllText(path).Trim(), 0, UniqueKey) ?
                ActivationStatus.Activated : ActivationStatus.InvalidLicense;
        }

        /// <summary>
        /// "ACTIVATED" for an activated copy, otherwise the reason it is not.
        /// </summary>
        public string GetActivationInfo(string licenseFileName)
        {
            ActivationStatus status = GetActivationStatus(licenseFileName);
            return status == ActivationStatus.Activated ? "ACTIVATED" : MessageHelper.GetStatusMessage(status, null);
        }

        /// <summary>
        /// Shows the user why when the server refuses the key.
        /// </summary>
        public bool Activate(string sku, string registrationKey)
        {
            if (new RegistrationClient().Activate(registrationKey, 0, UniqueKey))
                return true;
            MessageHelper.ShowStatus(null, ActivationStatus.InvalidActivationKey);
            return false;
        }

        private string UniqueKey
        {
            get { return _sku + "@" + Environment.MachineName; }
        }
    }
}
