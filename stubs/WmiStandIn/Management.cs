// Stand-in for System.Management (WMI) with only what HDDInfo.cs and HDD.vb call:
// ManagementObject(path), Get(), this[name]; ManagementObjectSearcher(query), Get().
// It answers Win32_LogicalDisk, Win32_DiskDrive and Win32_PhysicalMedia from this machine
// (/etc/machine-id, the machine name, /sys/block). Any drive letter means the root volume.
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

namespace System.Management
{
	public class ManagementObject
	{
		private string className;
		internal Dictionary<string, object> properties;

		// path such as: win32_logicaldisk.deviceid="C:"
		public ManagementObject(string path)
		{
			this.className = path.Split('.')[0].Trim();
		}

		public void Get()
		{
			if(this.properties == null)
				this.properties = Machine.Query(this.className).FirstOrDefault() ?? new Dictionary<string, object>();
		}

		public object this[string name]
		{
			get
			{
				object value;
				this.Get();
				this.properties.TryGetValue(name, out value);
				return value;
			}
		}
	}

	public class ManagementObjectSearcher
	{
		private string className;

		// query such as: SELECT * FROM Win32_DiskDrive (a WHERE clause changes nothing: one volume, the root)
		public ManagementObjectSearcher(string query)
		{
			this.className = Regex.Match(query, @"\bFROM\s+(\w+)", RegexOptions.IgnoreCase).Groups[1].Value;
		}

		public ManagementObject[] Get()
		{
			string name = this.className;
			return Machine.Query(name).ConvertAll(p => new ManagementObject(name) { properties = p }).ToArray();
		}
	}

	internal static class Machine
	{
		// The properties of each object of the class.
		public static List<Dictionary<string, object>> Query(string className)
		{
			List<Dictionary<string, object>> list = new List<Dictionary<string, object>>();
			string name = className.ToLowerInvariant();

			if(name == "win32_logicaldisk")
			{
				Dictionary<string, object> p = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
				p["VolumeSerialNumber"] = VolumeSerialNumber();
				p["SystemName"] = Environment.MachineName;
				list.Add(p);
			}
			else if(name == "win32_diskdrive" || name == "win32_physicalmedia")
			{
				// The same disks for both classes (HDDInfo pairs them by DeviceID and Tag).
				foreach(string disk in Disks())
				{
					Dictionary<string, object> p = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
					string dir = "/sys/block/" + disk + "/";
					string driver = Array.Find(ReadLines(dir + "device/uevent"), l => l.StartsWith("DRIVER="));
					p["Model"] = FirstLine(dir + "device/model") ?? disk;
					p["InterfaceType"] = driver != null ? driver.Substring(7) : disk;
					p["SerialNumber"] = FirstLine(dir + "device/serial") ?? FirstLine(dir + "serial");
					p["DeviceID"] = p["Tag"] = "/dev/" + disk;
					list.Add(p);
				}
			}

			return list;
		}

		// The machine id's first 8 hex digits, as Windows shows a volume serial number.
		private static string VolumeSerialNumber()
		{
			string id = (FirstLine("/etc/machine-id") ?? FirstLine("/var/lib/dbus/machine-id") ?? "").ToUpperInvariant();
			return id.Length >= 8 ? id.Substring(0, 8) : Environment.MachineName.GetHashCode().ToString("X8");
		}

		// Block devices backed by a device (not loop, ram or zram); else the root file system's device.
		private static List<string> Disks()
		{
			List<string> disks = new List<string>();

			foreach(string dir in Directory.Exists("/sys/block") ? Directory.GetDirectories("/sys/block") : new string[0])
			{
				if(Directory.Exists(Path.Combine(dir, "device")))
					disks.Add(Path.GetFileName(dir));
			}

			disks.Sort(StringComparer.Ordinal);

			if(disks.Count == 0)
			{
				string root = Array.Find(ReadLines("/proc/mounts"), l => l.Contains(" / "));
				disks.Add(root != null ? Path.GetFileName(root.Split(' ')[0]) : Environment.MachineName);
			}

			return disks;
		}

		// The file's first line trimmed, or null when it is missing, unreadable or blank.
		private static string FirstLine(string path)
		{
			string[] lines = ReadLines(path);
			string s = lines.Length > 0 ? lines[0].Trim() : "";
			return s == "" ? null : s;
		}

		private static string[] ReadLines(string path)
		{
			try
			{
				return File.ReadAllLines(path);
			}
			catch(Exception)
			{
				return new string[0];
			}
		}
	}
}
