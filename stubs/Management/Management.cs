/*
 * Stand-in for Windows Management Instrumentation (System.Management), which is a Windows service
 * and throws NotImplementedException under Mono. It answers only the classes the program asks
 * for, from this machine's own data: Win32_Processor from /proc/cpuinfo,
 * Win32_NetworkAdapterConfiguration from the network interfaces and Win32_DiskDrive from
 * /sys/block.
 */
namespace System.Management
{
    using System.Collections;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Net.NetworkInformation;

    public class ManagementObject
    {
        private readonly Dictionary<string, object> properties = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        internal ManagementObject Set(string name, object value)
        {
            properties[name] = value;
            return this;
        }

        public object this[string propertyName]
        {
            // An unknown name throws KeyNotFoundException from the dictionary here, unlike
            // System.Management, which throws ManagementException. Each class below sets only a
            // few properties, so a property WMI would return, such as a processor's Name, is
            // unknown here.
            get { return properties[propertyName]; }
        }
    }

    public class ManagementObjectCollection : IEnumerable
    {
        private readonly List<ManagementObject> objects;

        internal ManagementObjectCollection(List<ManagementObject> objects)
        {
            this.objects = objects;
        }

        public IEnumerator GetEnumerator()
        {
            return objects.GetEnumerator();
        }
    }

    public class ManagementClass
    {
        private readonly string path;

        public ManagementClass(string path)
        {
            this.path = path;
        }

        public ManagementObjectCollection GetInstances()
        {
            return new ManagementObjectCollection(Instances.Of(path));
        }
    }

    public class ManagementObjectSearcher
    {
        private readonly string className;

        /// <summary>
        /// Takes a query of the form "SELECT * FROM class".
        /// </summary>
        public ManagementObjectSearcher(string queryString)
        {
            string[] words = queryString.Split((char[])null, StringSplitOptions.RemoveEmptyEntries);
            int from = Array.FindIndex(words, word => word.Equals("FROM", StringComparison.OrdinalIgnoreCase));
            // Only the word after FROM is kept, so a WHERE clause or a property list filters
            // nothing here, whereas WMI applies the whole WQL query.
            className = words[from + 1];
        }

        public ManagementObjectCollection Get()
        {
            return new ManagementObjectCollection(Instances.Of(className));
        }
    }

    internal static class Instances
    {
        /// <summary>
        /// The CPUID leaf 1 EDX feature bits, in bit order, by the names /proc/cpuinfo gives them.
        /// </summary>
        private static readonly string[] FeatureFlags =
        {
            "fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", "", "sep", "mtrr", "pge", "mca", "cmov",
            "pat", "pse36", "pn", "clflush", "", "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht", "tm", "ia64", "pbe"
        };

        internal static List<ManagementObject> Of(string className)
        {
            switch (className.ToLowerInvariant())
            {
                case "win32_processor": return Processors();
                case "win32_networkadapterconfiguration": return NetworkAdapters();
                case "win32_diskdrive": return DiskDrives();
                default: throw new ManagementException("Invalid class: " + className);
            }
        }

        /// <summary>
        /// ProcessorID is the CPUID feature word followed by the signature, built from each
        /// processor's family, model, stepping and flags.
        /// </summary>
        private static List<ManagementObject> Processors()
        {
            List<ManagementObject> processors = new List<ManagementObject>();
            foreach (string block in File.ReadAllText("/proc/cpuinfo").Split(new[] { "\n\n" }, StringSplitOptions.RemoveEmptyEntries))
            {
                Dictionary<string, string> fields = new Dictionary<string, string>();
                foreach (string line in block.Split('\n'))
                {
                    int colon = line.IndexOf(':');
                    if (colon > 0) fields[line.Substring(0, colon).Trim()] = line.Substring(colon + 1).Trim();
                }
                if (!fields.ContainsKey("cpu family")) continue;
                int family = int.Parse(fields["cpu family"]);
                int model = int.Parse(fields["model"]);
                int stepping = int.Parse(fields["stepping"]);
                int signature = (stepping & 0xF) | ((model & 0xF) << 4) | (Math.Min(family, 0xF) << 8)
                    | ((model >> 4) << 16) | (Math.Max(family - 0xF, 0) << 20);
                string[] flags = fields.ContainsKey("flags") ? fields["flags"].Split(' ') : new string[0];
                uint features = 0;
                for (int bit = 0; bit < FeatureFlags.Length; bit++)
                    if (flags.Contains(FeatureFlags[bit])) features |= 1u << bit;
                processors.Add(new ManagementObject().Set("ProcessorID", features.ToString("X8") + signature.ToString("X8")));
            }
            return processors;
        }

        private static List<ManagementObject> NetworkAdapters()
        {
            List<ManagementObject> adapters = new List<ManagementObject>();
            foreach (NetworkInterface adapter in NetworkInterface.GetAllNetworkInterfaces())
            {
                if (adapter.NetworkInterfaceType == NetworkInterfaceType.Loopback) continue;
                byte[] mac = adapter.GetPhysicalAddress().GetAddressBytes();
                bool ipEnabled = adapter.OperationalStatus == OperationalStatus.Up && adapter.GetIPProperties().UnicastAddresses.Count > 0;
                adapters.Add(new ManagementObject()
                    .Set("IPEnabled", ipEnabled)
                    .Set("MacAddress", mac.Length == 0 ? null : string.Join(":", mac.Select(b => b.ToString("X2")))));
            }
            return adapters;
        }

        /// <summary>
        /// The block devices that stand for a device, numbered in name order, with the serial
        /// number the kernel reports for each.
        /// </summary>
        private static List<ManagementObject> DiskDrives()
        {
            List<ManagementObject> disks = new List<ManagementObject>();
            foreach (string disk in Directory.GetDirectories("/sys/block").OrderBy(name => name, StringComparer.Ordinal))
            {
                if (!Directory.Exists(Path.Combine(disk, "device"))) continue;
                string serial = new[] { Path.Combine(disk, "device", "serial"), Path.Combine(disk, "serial") }
                    .Where(File.Exists).Select(file => File.ReadAllText(file).Trim()).FirstOrDefault();
                // Index is boxed as an int here, while WMI gives Win32_DiskDrive.Index as a
                // UInt32, so a cast to uint that works on Windows throws here.
                disks.Add(new ManagementObject().Set("Index", disks.Count).Set("SerialNumber", serial));
            }
            return disks;
        }
    }

    public class ManagementException : SystemException
    {
        public ManagementException(string message) : base(message)
        {
        }
    }
}
