using System;
using System.Configuration;
using System.Net;
using System.Text.RegularExpressions;

namespace ElviNia.ClientActivation
{
    /// <summary>
    /// Asks the update service for a product's releases. The service, at the address in the
    /// UpdateServiceUrl setting, lists a folder per product holding one "version.msi" per release.
    /// </summary>
    public class UpdateUtility
    {
        private string _serviceUrl = ConfigurationManager.AppSettings["UpdateServiceUrl"];

        /// <summary>
        /// The newest release's version when it is newer than currentVersion, else empty.
        /// </summary>
        public string NewVersion(string productName, string currentVersion)
        {
            Version current = new Version(currentVersion);
            Version newest = current;
            string listing;
            using (WebClient client = new WebClient())
                listing = client.DownloadString(ProductUrl(productName));
            foreach (Match release in Regex.Matches(listing, "href=\"([0-9.]+)\\.msi\""))
            {
                Version version;
                if (Version.TryParse(release.Groups[1].Value, out version) && version > newest)
                    newest = version;
            }
            return newest > current ? newest.ToString() : string.Empty;
        }

        /// <summary>
        /// The installer of that release.
        /// </summary>
        public byte[] GetMSI(string productName, string version)
        {
            using (WebClient client = new WebClient())
                return client.DownloadData(ProductUrl(productName) + version + ".msi");
        }

        private string ProductUrl(string productName)
        {
            return _serviceUrl.TrimEnd('/') + "/" + Uri.EscapeDataString(productName) + "/";
        }
    }
}
