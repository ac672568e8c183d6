// Stand-in for Windows' WMI (System.Management), which Mono does not implement: the two queries
// TagManage makes, answered from this machine's disks and processor.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Wmi
{
    public class ManagementObjectSearcher
    {
        private readonly string _query;

        public ManagementObjectSearcher(string queryString)
        {
            _query = queryString;
        }

        public List<ManagementObject> Get()
        {
            var result = new List<ManagementObject>();
            // Only these two classes are matched, by the end of the query; any other query yields
            // an empty list here instead of WMI's answer.
            if (_query.EndsWith("Win32_DiskDrive"))
            {
                foreach (string disk in Directory.GetDirectories("/sys/block").Select(Path.GetFileName))
                    if (!disk.StartsWith("loop") && !disk.StartsWith("ram") && !disk.StartsWith("zram"))
                        result.Add(new ManagementObject("Signature", DiskSignature("/dev/" + disk)));
            }
            else if (_query.EndsWith("Win32_Processor"))
            {
                result.Add(new ManagementObject("ProcessorId", ProcessorId()));
            }
            return result;
        }

        /// <summary>The MBR disk signature: 4 bytes at offset 440; 0 where the disk cannot be read.</summary>
        private static long DiskSignature(string device)
        {
            try
            {
                using (var stream = File.OpenRead(device))
                {
                    var buffer = new byte[4];
                    stream.Position = 440;
                    if (stream.Read(buffer, 0, 4) < 4) return 0;
                    return BitConverter.ToUInt32(buffer, 0);
                }
            }
            catch (Exception)
            {
                return 0;
            }
        }

        /// <summary>The processor's signature as CPUID gives it (family, model, stepping), else the machine id.</summary>
        private static string ProcessorId()
        {
            var fields = new Dictionary<string, int>();
            foreach (string line in File.ReadAllLines("/proc/cpuinfo"))
            {
                string[] parts = line.Split(':');
                int value;
                if (parts.Length == 2 && int.TryParse(parts[1].Trim(), out value) && !fields.ContainsKey(parts[0].Trim()))
                    fields[parts[0].Trim()] = value;
            }
            if (!fields.ContainsKey("cpu family") || !fields.ContainsKey("model") || !fields.ContainsKey("stepping"))
                return File.ReadAllText("/etc/machine-id").Trim().ToUpper();
            int family = fields["cpu family"], model = fields["model"];
            int signature = fields["stepping"] | (model & 0xF) << 4 | (model >> 4) << 16;
            signature |= family < 15 ? family << 8 : 0xF << 8 | (family - 15) << 20;
            return signature.ToString("X8");
        }
    }

    public class ManagementObject
    {
        private readonly string _name;
        private readonly object _value;

        internal ManagementObject(string name, object value)
        {
            _name = name;
            _value = value;
        }

        public object this[string propertyName]
        {
            // An unknown property name gives null here, whereas System.Management throws a
            // ManagementException.
            get { return propertyName == _name ? _value : null; }
        }
    }
}
