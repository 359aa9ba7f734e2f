/*
 * Keeps the testing settings as one XML string in UserSettings.TestingAssemblies. Each method
 * reaches the user settings service through a new ClassMasterRuntime; the registry is static, so
 * all of them share the service. Writers parse the string, or start from a default document
 * holding an empty assemblies element, edit the testing element, then store InnerXml and call
 * Save. Readers return an empty table, true or false when the string is empty or no service is
 * registered. Saving the scope or thread model also sets the matching static flag on
 * ClassMasterRuntime, so running code sees the change without rereading.
 */
using System;
using System.Windows.Forms;
using System.Xml;
using System.Xml.XPath;
using ClassMaster.Services;
using System.Data;

namespace ClassMaster.Runtime.Services
{
    public class ConfigurationService : IConfigurationService
    {

        #region IConfigurationService Members

        /// <summary>
        /// Builds a one-column table named Assembly with one row per assembly element found under
        /// any assemblies element; the text of each element is trimmed, so " Foo.dll " becomes
        /// "Foo.dll".
        /// </summary>
        System.Data.DataTable IConfigurationService.GetAssembliesAsTable()
        {
            XmlDocument xmlConfig = null;
            XmlNodeList nl;
            DataTable dtAssemblies = new System.Data.DataTable();
            DataRow row = null;
            dtAssemblies.Columns.Add("Assembly", typeof(string));

            //Get Assemblies
            ClassMasterRuntime cmRuntime = new ClassMasterRuntime();
            IUserSettingsService uservc = cmRuntime.GetService(typeof(IUserSettingsService)) as IUserSettingsService;

            if (uservc != null)
            {
                UserSettings settings = uservc.GetUserSettings();

                if (string.IsNullOrEmpty(settings.TestingAssemblies) == false)
                {
                    xmlConfig = new XmlDocument();
                    xmlConfig.LoadXml(settings.TestingAssemblies);
                    nl = xmlConfig.SelectNodes("//assemblies/assembly");

                    foreach (XmlNode assemblyNode in nl)
                    {
                        row = dtAssemblies.NewRow();
                        row["Assembly"] = assemblyNode.InnerText.Trim();
                        dtAssemblies.Rows.Add(row);
                    }
                }
            }

            // Sorting applies to DefaultView only; reading Rows directly still gives document
            // order.
            dtAssemblies.DefaultView.Sort = "Assembly";

            return dtAssemblies;
        }

        /// <summary>
        /// Rebuilds the assembly list from the table instead of editing it, so any entry missing
        /// from the table is removed from the stored list.
        /// </summary>
        bool IConfigurationService.SaveAssemblies(System.Data.DataTable dt)
        {
            XmlNode xElement, xTestNode, xAssembliesClone, xAssembliesNode, xAssemblyNode;
            XmlDocument xConfig = new XmlDocument();
            UserSettings settings = null;
            ClassMasterRuntime cmRuntime = new ClassMasterRuntime();

            //Get Assemblies
            IUserSettingsService uservc = cmRuntime.GetService(typeof(IUserSettingsService)) as IUserSettingsService;

            if (uservc != null)
            {
                settings = uservc.GetUserSettings();

                // The default document is what the first save writes when nothing has been stored
                // yet.
                if (settings != null && string.IsNullOrEmpty(settings.TestingAssemblies) == false)
                    xConfig.LoadXml(settings.TestingAssemblies);
                else
                    xConfig.LoadXml("<?xml version=\"1.0\" encoding=\"UTF-8\"?><elvinia><testing><assemblies/></testing></elvinia>");

                xElement = xConfig.DocumentElement;

                xTestNode = xConfig.SelectSingleNode("//testing");

                // A shallow clone keeps the element and its attributes but none of its children,
                // so old assembly entries are dropped before the rows are added.
                xAssembliesClone = xConfig.SelectSingleNode("//assemblies").CloneNode(false);

                //Get existing node to replace
                xAssembliesNode = xConfig.SelectSingleNode("//assemblies");

                //Load dataview into XML
                foreach (DataRow row in dt.Rows)
                {
                    xAssemblyNode = xConfig.CreateNode(XmlNodeType.Element, "assembly", string.Empty);
                    // A DBNull cell turns into an empty string and still produces an element.
                    xAssemblyNode.InnerText = row["Assembly"].ToString();
                    xAssembliesClone.AppendChild(xAssemblyNode);
                }

                // The old assemblies element must be a direct child of testing for this swap to
                // succeed.
                xTestNode.ReplaceChild(xAssembliesClone, xAssembliesNode);
                xElement.ReplaceChild(xTestNode, xElement.SelectSingleNode("//testing"));
                settings.TestingAssemblies = xConfig.InnerXml;
                settings.Save();
                return true;
            }

            return false;
        }

        /// <summary>
        /// Removes the first assembly element whose text equals the name exactly, with case counted
        /// and no trimming; any duplicates after it stay.
        /// </summary>
        bool IConfigurationService.RemoveAssembly(string assemblyName)
        {
            XmlNode xElement, xAssemblyNode;

            XmlDocument xConfig = new XmlDocument();
            UserSettings settings = null;
            ClassMasterRuntime cmRuntime = new ClassMasterRuntime();

            //Get Assemblies
            IUserSettingsService uservc = cmRuntime.GetService(typeof(IUserSettingsService)) as IUserSettingsService;

            if (uservc != null)
            {
                settings = uservc.GetUserSettings();

                if (settings != null && string.IsNullOrEmpty(settings.TestingAssemblies) == false)
                    xConfig.LoadXml(settings.TestingAssemblies);
                else
                    xConfig.LoadXml("<?xml version=\"1.0\" encoding=\"UTF-8\"?><elvinia><testing><assemblies/></testing></elvinia>");

                xElement = xConfig.DocumentElement;

                xAssemblyNode = null;
                foreach (XmlNode node in xConfig.SelectNodes("//testing/assemblies/assembly"))
                {
                    if (node.InnerText == assemblyName)
                    {
                        xAssemblyNode = node;
                        break;
                    }
                }

                if (xAssemblyNode != null)
                    xElement.SelectSingleNode("//testing/assemblies").RemoveChild(xAssemblyNode);
                // Settings are saved and true is returned even when no element matched.
                settings.TestingAssemblies = xConfig.InnerXml;
                settings.Save();
                return true;
            }


            return false;
        }

        /// <summary>
        /// Writes the public-only choice as an assemblyScope element inside testing, with
        /// publicOnly set to "true" or "false".
        /// </summary>
        bool IConfigurationService.SaveAssemblyScope(bool publicOnly)
        {
            XmlNode xElement, xTestNode, xAssemblyScopeOld, xAssemblyScopeNew;
            XmlDocument xConfig = new XmlDocument();
            UserSettings settings = null;
            ClassMasterRuntime cmRuntime = new ClassMasterRuntime();
            XmlAttribute xAttr = null;

            //Get Assemblies
            IUserSettingsService uservc = cmRuntime.GetService(typeof(IUserSettingsService)) as IUserSettingsService;

            if (uservc != null)
            {
                settings = uservc.GetUserSettings();

                if (settings != null && string.IsNullOrEmpty(settings.TestingAssemblies) == false)
                    xConfig.LoadXml(settings.TestingAssemblies);
                else
                    xConfig.LoadXml("<?xml version=\"1.0\" encoding=\"UTF-8\"?><elvinia><testing><assemblies/></testing></elvinia>");

                xElement = xConfig.DocumentElement;
                xTestNode = xConfig.SelectSingleNode("//testing");
                // Found anywhere in the document; the replace below expects it to be a child of
                // testing.
                xAssemblyScopeOld = xConfig.SelectSingleNode("//assemblyScope");

                xAssemblyScopeNew = xConfig.CreateNode(XmlNodeType.Element, "assemblyScope", string.Empty);

                xAttr = xConfig.CreateAttribute("publicOnly");

                if (publicOnly)
                    xAssemblyScopeNew.Attributes.Append(xAttr).Value = "true";
                else
                    xAssemblyScopeNew.Attributes.Append(xAttr).Value = "false";

                if (xAssemblyScopeOld != null)
                    xTestNode.ReplaceChild(xAssemblyScopeNew, xAssemblyScopeOld);
                else
                    xTestNode.AppendChild(xAssemblyScopeNew);

                xElement.ReplaceChild(xTestNode, xElement.SelectSingleNode("//testing"));

                settings.TestingAssemblies = xConfig.InnerXml;

                settings.Save();

                // The flag is the inverse of the argument: saving publicOnly true sets
                // DisplayInternals to false.
                ClassMasterRuntime.DisplayInternals = !publicOnly;

                return true;
            }


            return false;
        }

        /// <summary>
        /// Stores the thread choice as a threadModel element inside testing, with type set to
        /// "single" or "separate", then mirrors it in SingleThread.
        /// </summary>
        bool IConfigurationService.SaveThreadModel(bool singleOnly)
        {
            XmlNode xElement, xTestNode, xThreadModelOld, xThreadModelNew;
            XmlDocument xConfig = new XmlDocument();
            UserSettings settings = null;
            ClassMasterRuntime cmRuntime = new ClassMasterRuntime();
            XmlAttribute xAttr = null;

            //Get Assemblies
            IUserSettingsService uservc = cmRuntime.GetService(typeof(IUserSettingsService)) as IUserSettingsService;

            if (uservc != null)
            {
                settings = uservc.GetUserSettings();

                if (settings != null && string.IsNullOrEmpty(settings.TestingAssemblies) == false)
                    xConfig.LoadXml(settings.TestingAssemblies);
                else
                    xConfig.LoadXml("<?xml version=\"1.0\" encoding=\"UTF-8\"?><elvinia><testing><assemblies/></testing></elvinia>");

                xElement = xConfig.DocumentElement;
                xTestNode = xConfig.SelectSingleNode("//testing");
                xThreadModelOld = xConfig.SelectSingleNode("//threadModel");

                xThreadModelNew = xConfig.CreateNode(XmlNodeType.Element, "threadModel", string.Empty);

                xAttr = xConfig.CreateAttribute("type");

                if (singleOnly)
                    xThreadModelNew.Attributes.Append(xAttr).Value = "single";
                else
                    xThreadModelNew.Attributes.Append(xAttr).Value = "separate";

                if (xThreadModelOld != null)
                    xTestNode.ReplaceChild(xThreadModelNew, xThreadModelOld);
                else
                    xTestNode.AppendChild(xThreadModelNew);

                xElement.ReplaceChild(xTestNode, xElement.SelectSingleNode("//testing"));

                settings.TestingAssemblies = xConfig.InnerXml;

                settings.Save();

                ClassMasterRuntime.SingleThread = singleOnly;

                return true;
            }


            return false;
        }

        /// <summary>
        /// Defaults to true. Only a publicOnly attribute reading "true" in any letter case turns
        /// internals off, so publicOnly="True" gives false, while "false", "no" or a missing
        /// element give true. Also called from ClassMasterRuntime's static constructor.
        /// </summary>
        bool IConfigurationService.GetDisplayInternals()
        {
            XmlNode xAssemblyScopeNode;
            XmlDocument xConfig = new XmlDocument();
            UserSettings settings = null;
            bool internalsOn = true;
            ClassMasterRuntime cmRuntime = new ClassMasterRuntime();
            //Get Assemblies
            IUserSettingsService uservc = cmRuntime.GetService(typeof(IUserSettingsService)) as IUserSettingsService;
            if (uservc != null)
            {
                settings = uservc.GetUserSettings();

                if (settings != null)
                {
                    if (string.IsNullOrEmpty(settings.TestingAssemblies) == false)
                    {
                        xConfig.LoadXml(settings.TestingAssemblies);

                        xAssemblyScopeNode = xConfig.SelectSingleNode("//assemblyScope");

                        if (xAssemblyScopeNode != null && xAssemblyScopeNode.Attributes.GetNamedItem("publicOnly") != null)
                        {
                            if (xAssemblyScopeNode.Attributes.GetNamedItem("publicOnly").Value.ToUpper() == "TRUE")
                                internalsOn = false;
                            else
                                internalsOn = true;
                        }
                    }
                }
            }

            return internalsOn;

        }

        /// <summary>
        /// Defaults to false; only a threadModel type of "single" in any letter case gives true, so
        /// "separate" or any other value gives false.
        /// </summary>
        bool IConfigurationService.GetThreadModel()
        {
            XmlNode xModelNode;
            XmlDocument xConfig = new XmlDocument();
            UserSettings settings = null;
            bool singleModelOn = false;
            ClassMasterRuntime cmRuntime = new ClassMasterRuntime();

            //Get Assemblies
            IUserSettingsService uservc = cmRuntime.GetService(typeof(IUserSettingsService)) as IUserSettingsService;

            if (uservc != null)
            {
                settings = uservc.GetUserSettings();

                if (settings != null)
                {
                    if (string.IsNullOrEmpty(settings.TestingAssemblies) == false)
                    {
                        xConfig.LoadXml(settings.TestingAssemblies);

                        xModelNode = xConfig.SelectSingleNode("//threadModel");

                        if (xModelNode != null && xModelNode.Attributes.GetNamedItem("type") != null)
                        {
                            if (xModelNode.Attributes.GetNamedItem("type").Value.ToUpperInvariant() == "SINGLE")
                                singleModelOn = true;
                        }
                    }
                }
            }

            return singleModelOn;


        }

        #endregion

    }
}
