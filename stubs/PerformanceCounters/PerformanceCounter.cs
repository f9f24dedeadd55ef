// Stand-in for System.Diagnostics.PerformanceCounter's "Memory" and "Objects" categories, which
// this runtime lacks (it reads 0 for them): the same figures are read from this system's /proc
// and /dev/shm each time a value is asked for.
using System.IO;

namespace System.Diagnostics
{
	/// <summary>
	/// A system-wide counter named by its category and counter names; the instance name is
	/// kept but not needed, since these counters have one instance.
	/// </summary>
	public class PerformanceCounter
	{
		public string CategoryName { get; set; }

		public string CounterName { get; set; }

		public string InstanceName { get; set; }

		/// <summary>
		/// The counter's current value; 0 for a counter that this stand-in does not know.
		/// </summary>
		public float NextValue()
		{
			switch (CategoryName + "\\" + CounterName)
			{
				case "Memory\\Available KBytes":
					return MemInfo("MemAvailable");
				case "Memory\\Cache Bytes":
					// The page cache, which /proc/meminfo gives in kilobytes.
					return MemInfo("Cached") * 1024f;
				case "Objects\\Processes":
					return Processes().Length;
				case "Objects\\Threads":
					int threads = 0;
					foreach (string process in Processes())
						threads += Count(process + "/task", "*");
					return threads;
				case "Objects\\Events":
					// Event objects are eventfd descriptors here; their fdinfo shows the count.
					int events = 0;
					foreach (string process in Processes())
						foreach (string fd in Files(process + "/fdinfo"))
							if (Text(fd).Contains("eventfd-count:"))
								++events;
					return events;
				case "Objects\\Semaphores":
					// System V semaphore sets and POSIX named semaphores.
					return Rows("/proc/sysvipc/sem", 1) + Count("/dev/shm", "sem.*");
				case "Objects\\Mutexes":
					// Mutual exclusion that the kernel holds: file locks.
					return Rows("/proc/locks", 0);
				case "Objects\\Sections":
					// Shared memory sections: System V segments and POSIX shared memory objects.
					return Rows("/proc/sysvipc/shm", 1) + Count("/dev/shm", "*") - Count("/dev/shm", "sem.*");
			}

			return 0;
		}

		private static float MemInfo(string key)
		{
			foreach (string line in File.ReadAllLines("/proc/meminfo"))
				if (line.StartsWith(key + ":"))
					return float.Parse(line.Substring(key.Length + 1).Trim().Split(' ')[0]);
			return 0;
		}

		private static string[] Processes()
		{
			return Array.FindAll(Directory.GetDirectories("/proc"),
				d => char.IsDigit(Path.GetFileName(d)[0]));
		}

		// Processes and their descriptors may go away while they are read, so what can't be
		// read counts as nothing.
		private static int Count(string dir, string pattern)
		{
			return Files(dir, pattern).Length;
		}

		private static string[] Files(string dir, string pattern = "*")
		{
			try { return Directory.GetFileSystemEntries(dir, pattern); }
			catch (Exception) { return new string[0]; }
		}

		private static int Rows(string file, int header)
		{
			return Math.Max(0, Text(file).Split(new char[] { '\n' },
				StringSplitOptions.RemoveEmptyEntries).Length - header);
		}

		private static string Text(string file)
		{
			try { return File.ReadAllText(file); }
			catch (Exception) { return ""; }
		}
	}
}
