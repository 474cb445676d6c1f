// Stands in for POS for .NET's PosExplorer, DeviceInfo and DeviceCollection. Devices are the ones named in
// PosDevices.xml beside the program, e.g.
//   <PosDevices>
//     <Device Type="PosPrinter" Name="TICKET" />
//     <Device Type="Scale" Name="BALANZA" Weight="1.250" />
//   </PosDevices>
// (plain stand-ins, see StandInDevices.cs) and the service objects found by ServiceObjectAttribute in the
// assemblies (.dll, .exe) beside the program.
using System;
using System.Collections;
using System.IO;
using System.Reflection;
using System.Xml;

namespace Microsoft.PointOfService
{
    /// <summary>
    /// DeviceInfo in this stub exposes only Type, ServiceObjectName and Description publicly,
    /// unlike POS for .NET's DeviceInfo, which also has LogicalNames, IsDefault,
    /// ServiceObjectVersion and hardware details; code that reads those will not compile against
    /// it.
    /// </summary>
    public class DeviceInfo
    {
        internal DeviceInfo(string type, string serviceObjectName, string description, Type serviceObjectType, XmlElement settings)
        {
            Type = type;
            ServiceObjectName = serviceObjectName;
            Description = description;
            ServiceObjectType = serviceObjectType;
            Settings = settings;
        }

        public string Type { get; private set; }
        public string ServiceObjectName { get; private set; }
        public string Description { get; private set; }

        internal Type ServiceObjectType { get; private set; }
        internal XmlElement Settings { get; private set; }
    }

    public class DeviceCollection : ReadOnlyCollectionBase
    {
        internal void Add(DeviceInfo device)
        {
            InnerList.Add(device);
        }

        public DeviceInfo this[int index]
        {
            get { return (DeviceInfo)InnerList[index]; }
        }
    }

    public class PosExplorer
    {
        public const string SettingsFileName = "PosDevices.xml";

        private readonly string folder;

        public PosExplorer()
        {
            folder = AppDomain.CurrentDomain.BaseDirectory;
        }

        public DeviceCollection GetDevices()
        {
            return GetDevices(null);
        }

        public DeviceCollection GetDevices(string type)
        {
            DeviceCollection devices = new DeviceCollection();
            foreach (DeviceInfo device in FindDevices())
            {
                if (type == null || string.Equals(device.Type, type, StringComparison.OrdinalIgnoreCase))
                    devices.Add(device);
            }
            return devices;
        }

        public DeviceInfo GetDevice(string type)
        {
            DeviceCollection devices = GetDevices(type);
            return devices.Count > 0 ? devices[0] : null;
        }

        public DeviceInfo GetDevice(string type, string logicalName)
        {
            foreach (DeviceInfo device in GetDevices(type))
            {
                if (string.Equals(device.ServiceObjectName, logicalName, StringComparison.OrdinalIgnoreCase))
                    return device;
            }
            return null;
        }

        public PosCommon CreateInstance(DeviceInfo device)
        {
            if (device.ServiceObjectType != null)
                return (PosCommon)Activator.CreateInstance(device.ServiceObjectType);
            return StandInDevices.Create(device, folder);
        }

        private ArrayList FindDevices()
        {
            ArrayList found = new ArrayList();

            string settings = Path.Combine(folder, SettingsFileName);
            if (File.Exists(settings))
            {
                XmlDocument doc = new XmlDocument();
                doc.Load(settings);
                foreach (XmlElement element in doc.DocumentElement.GetElementsByTagName("Device"))
                {
                    found.Add(new DeviceInfo(element.GetAttribute("Type"), element.GetAttribute("Name"),
                        element.GetAttribute("Description"), null, element));
                }
            }

            foreach (string file in Directory.GetFiles(folder))
            {
                string extension = Path.GetExtension(file).ToLowerInvariant();
                if (extension != ".dll" && extension != ".exe")
                    continue;

                Type[] types;
                try
                {
                    types = Assembly.LoadFrom(file).GetTypes();
                }
                catch (ReflectionTypeLoadException e)
                {
                    types = e.Types;
                }
                catch (Exception)
                {
                    continue;
                }

                foreach (Type type in types)
                {
                    if (type == null || type.IsAbstract || !typeof(PosCommon).IsAssignableFrom(type))
                        continue;
                    object[] attributes = type.GetCustomAttributes(typeof(ServiceObjectAttribute), false);
                    if (attributes.Length == 0)
                        continue;
                    ServiceObjectAttribute so = (ServiceObjectAttribute)attributes[0];
                    found.Add(new DeviceInfo(so.DeviceType, so.Name, so.Description, type, null));
                }
            }

            return found;
        }
    }
}
