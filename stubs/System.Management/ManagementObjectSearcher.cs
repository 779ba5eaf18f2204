// Stands in for System.Management.ManagementObjectSearcher: runs a WQL "SELECT ... FROM Win32_Printer" query
// against this machine's print system (CUPS: lpstat, lpoptions) instead of WMI.
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text.RegularExpressions;

namespace System.Management
{
    public class ManagementObjectSearcher
    {
        private readonly string queryString;

        public ManagementObjectSearcher(string queryString)
        {
            this.queryString = queryString;
        }

        public ManagementObjectCollection Get()
        {
            Match query = Regex.Match(queryString, @"^\s*SELECT\s+(.+?)\s+FROM\s+(\w+)\s*$", RegexOptions.IgnoreCase);
            if (!query.Success || !query.Groups[2].Value.Equals("Win32_Printer", StringComparison.OrdinalIgnoreCase))
            {
                throw new ManagementException("Invalid query: " + queryString);
            }
            List<string> selected = new List<string>();
            foreach (string name in query.Groups[1].Value.Split(','))
            {
                selected.Add(name.Trim());
            }

            List<ManagementObject> printers = new List<ManagementObject>();
            string defaultName = null;
            Match def = Regex.Match(Run("lpstat", "-d"), @"system default destination: (\S+)");
            if (def.Success)
            {
                defaultName = def.Groups[1].Value;
            }
            foreach (Match device in Regex.Matches(Run("lpstat", "-v"), @"^device for ([^:]+): (\S*)", RegexOptions.Multiline))
            {
                string name = device.Groups[1].Value;
                string uri = device.Groups[2].Value;
                string model = Regex.Match(Run("lpoptions", "-p \"" + name + "\""), @"printer-make-and-model='([^']*)'").Groups[1].Value;
                // A queue that passes data to a network printer connection of another server.
                bool network = Regex.IsMatch(uri, @"^(ipps?|https?)://", RegexOptions.IgnoreCase);

                Dictionary<string, object> all = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                all["Name"] = name;
                all["DriverName"] = model;
                all["Default"] = name == defaultName;
                all["RawOnly"] = model == "Local Raw Printer";
                all["Network"] = network;
                all["Local"] = !network;

                Dictionary<string, object> properties = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                foreach (string property in selected)
                {
                    if (property == "*")
                    {
                        foreach (KeyValuePair<string, object> pair in all)
                        {
                            properties[pair.Key] = pair.Value;
                        }
                    }
                    else if (all.ContainsKey(property))
                    {
                        properties[property] = all[property];
                    }
                    else
                    {
                        throw new ManagementException("Invalid property: " + property);
                    }
                }
                printers.Add(new ManagementObject(properties));
            }
            return new ManagementObjectCollection(printers);
        }

        private static string Run(string program, string arguments)
        {
            ProcessStartInfo info = new ProcessStartInfo(program, arguments);
            info.UseShellExecute = false;
            info.RedirectStandardOutput = true;
            info.RedirectStandardError = true;
            info.EnvironmentVariables["LC_ALL"] = "C";
            using (Process p = Process.Start(info))
            {
                System.Threading.Tasks.Task<string> errorRead = p.StandardError.ReadToEndAsync();
                string output = p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                errorRead.Wait();
                return output;
            }
        }
    }

    public class ManagementObjectCollection : IEnumerable
    {
        private readonly List<ManagementObject> objects;

        internal ManagementObjectCollection(List<ManagementObject> objects)
        {
            this.objects = objects;
        }

        public int Count
        {
            get { return objects.Count; }
        }

        public IEnumerator GetEnumerator()
        {
            return objects.GetEnumerator();
        }
    }

    public class ManagementBaseObject
    {
        private readonly Dictionary<string, object> properties;

        internal ManagementBaseObject(Dictionary<string, object> properties)
        {
            this.properties = properties;
        }

        public object GetPropertyValue(string propertyName)
        {
            object value;
            if (!properties.TryGetValue(propertyName, out value))
            {
                throw new ManagementException("Not found: " + propertyName);
            }
            return value;
        }
    }

    public class ManagementObject : ManagementBaseObject
    {
        internal ManagementObject(Dictionary<string, object> properties) : base(properties)
        {
        }
    }

    public class ManagementException : Exception
    {
        public ManagementException(string message) : base(message) { }
    }
}
