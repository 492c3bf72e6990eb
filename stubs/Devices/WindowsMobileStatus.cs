// Stand-in for Microsoft.WindowsMobile.Status (Windows Mobile's system state API), with what
// NetworkManager and CountSessionClass use. The simulated device's state is a plain key=value file,
// one key a line, named by the DEVICE_STATUS_FILE environment variable, or device-status.txt in the
// working directory when that is unset. Keys are the SystemProperty names below; a missing file or
// key reads as a device with a network connection, off its cradle, with full batteries:
//   ConnectionsNetworkCount=1  ConnectionsNetworkAdapters=Ethernet
//   PowerExternal=0  PowerBatteryLifePercent=100  PowerBatteryBackupLifePercent=100
// ConnectionsCount, the number of connections, is ConnectionsNetworkCount plus PowerExternal (the
// cradle's USB link) unless the file sets it, so a network going or a cradle coming changes it.
// The file is read again every second for each watched state (one with a Changed handler), and
// Changed is raised through the creating thread's SynchronizationContext when its value changes.
namespace Microsoft.WindowsMobile.Status
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Threading;

    public enum SystemProperty { ConnectionsCount, ConnectionsNetworkCount, ConnectionsNetworkAdapters, PowerExternal, PowerBatteryLifePercent = 33 }

    /// <summary>The level a battery's charge in percent falls in: each value is where its level starts.</summary>
    public enum BatteryLevel { VeryLow = 0, Low = 21, Medium = 41, High = 61, VeryHigh = 81 }

    public class ChangeEventArgs : EventArgs { public object NewValue; }

    public delegate void ChangeEventHandler(object sender, ChangeEventArgs args);

    public class SystemState
    {
        private static readonly Dictionary<string, string> Defaults = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "ConnectionsNetworkCount", "1" }, { "ConnectionsNetworkAdapters", "Ethernet" },
            { "PowerExternal", "0" }, { "PowerBatteryLifePercent", "100" }, { "PowerBatteryBackupLifePercent", "100" },
        };

        private readonly string _key;
        private readonly string _path = StatusFile();
        private readonly SynchronizationContext _context = SynchronizationContext.Current;
        private ChangeEventHandler _changed;
        private Timer _timer;
        private object _last;

        public SystemState(SystemProperty property)
        {
            _key = property.ToString();
        }

        /// <summary>The value as the file has it now: a number where it reads as one, else the text.</summary>
        public object CurrentValue { get { return Read(_path, _key); } }

        /// <summary>The first handler starts the once-a-second look at the file.</summary>
        public event ChangeEventHandler Changed
        {
            add
            {
                if (_timer == null)
                {
                    _last = CurrentValue;
                    _timer = new Timer(Look, null, 1000, 1000);
                }
                _changed += value;
            }
            remove { _changed -= value; }
        }

        public static BatteryLevel PowerBatteryStrength { get { return Level("PowerBatteryLifePercent"); } }

        public static BatteryLevel PowerBatteryBackupStrength { get { return Level("PowerBatteryBackupLifePercent"); } }

        private void Look(object state)
        {
            object now;
            try { now = CurrentValue; }
            catch (IOException) { return; } // being written: the next look reads it
            if (Equals(now, _last)) return;
            _last = now;
            SendOrPostCallback raise = s => { var handler = _changed; if (handler != null) handler(this, new ChangeEventArgs { NewValue = now }); };
            if (_context == null) raise(null); else _context.Post(raise, null);
        }

        private static BatteryLevel Level(string key)
        {
            int percent = Convert.ToInt32(Read(StatusFile(), key));
            BatteryLevel level = BatteryLevel.VeryLow;
            foreach (BatteryLevel l in Enum.GetValues(typeof(BatteryLevel)))
                if (percent >= (int)l) level = l;
            return level;
        }

        private static string StatusFile()
        {
            string path = Environment.GetEnvironmentVariable("DEVICE_STATUS_FILE");
            return Path.GetFullPath(string.IsNullOrEmpty(path) ? "device-status.txt" : path);
        }

        private static object Read(string path, string key)
        {
            string value = null;
            if (File.Exists(path))
                foreach (string line in File.ReadAllLines(path))
                {
                    int eq = line.IndexOf('=');
                    if (eq > 0 && string.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase))
                        value = line.Substring(eq + 1).Trim();
                }
            if (value == null && key == "ConnectionsCount")
                return Convert.ToInt32(Read(path, "ConnectionsNetworkCount")) + Convert.ToInt32(Read(path, "PowerExternal"));
            value = value ?? Defaults[key];
            int number;
            return int.TryParse(value, out number) ? (object)number : value;
        }
    }
}
