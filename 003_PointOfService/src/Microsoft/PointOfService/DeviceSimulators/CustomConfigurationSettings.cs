using System.Collections.Specialized;
using System.Configuration;
using System.Reflection;
using System.Xml;

namespace CustomConfigurationSettings
{
    /// <summary>
    /// The appSettings of this assembly's own configuration file (&lt;assembly&gt;.dll.config beside it), which the
    /// service object reads instead of the host program's.
    /// </summary>
    public class ConfigurationSettings
    {
        public static NameValueCollection AppSettings
        {
            get
            {
                NameValueCollection settings = new NameValueCollection();
                XmlDocument doc = new XmlDocument();
                doc.Load(Assembly.GetExecutingAssembly().Location + ".config");
                foreach (XmlNode node in doc.SelectNodes("/configuration/appSettings/add"))
                    settings[node.Attributes["key"].Value] = node.Attributes["value"].Value;
                return settings;
            }
        }
    }
}
