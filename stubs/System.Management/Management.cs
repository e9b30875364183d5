// Stand-in for System.Management (WMI), which Mono does not implement (not part of the suite).
// Only what 001 uses: a Win32_Printer query by name, answered from this machine's print system
// (CUPS, through lpstat and lpoptions), the name matched without regard to case as WMI does.
// "Print directly to the printer" has no CUPS switch: it is kept per printer in
// ~/.local/share/wmi-standin/direct, where the wmic stand-in (stubs/wmic/wmic) writes it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

namespace System.Management
{
    public class ManagementException : Exception
    {
        public ManagementException(string message) : base(message) { }
    }

    public class ManagementPath
    {
        public static ManagementPath DefaultPath { get; } = new ManagementPath();
    }

    public class ManagementScope
    {
        /// <summary>
        /// The path is ignored in this stub, unlike the real ManagementScope, whose Connect reaches
        /// the namespace the path names.
        /// </summary>
        public ManagementScope(ManagementPath path) { }

        public void Connect()
        {
            if (Cups.Run("lpstat", "-r") == null) throw new ManagementException("The print system does not answer");
        }
    }

    public class SelectQuery
    {
        public string QueryString { get; set; }
    }

    public class ManagementBaseObject
    {
        readonly Dictionary<string, object> properties;
        internal ManagementBaseObject(Dictionary<string, object> properties) { this.properties = properties; }
        /// <summary>
        /// A property that is not there gives null in this stub, unlike System.Management, which
        /// throws a ManagementException.
        /// </summary>
        public object this[string propertyName] => properties.TryGetValue(propertyName, out var v) ? v : null;
    }

    public class ManagementObject : ManagementBaseObject
    {
        internal ManagementObject(Dictionary<string, object> properties) : base(properties) { }
    }

    public class ManagementObjectCollection : IEnumerable
    {
        readonly List<ManagementObject> items;
        internal ManagementObjectCollection(List<ManagementObject> items) { this.items = items; }
        public int Count => items.Count;
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class ManagementObjectSearcher
    {
        readonly SelectQuery query;
        /// <summary>
        /// The scope is ignored in this stub, whereas the real searcher runs its query in the scope
        /// it is given.
        /// </summary>
        public ManagementObjectSearcher(ManagementScope scope, SelectQuery query) { this.query = query; }

        public ManagementObjectCollection Get()
        {
            var m = Regex.Match(query.QueryString ?? "", @"from\s+Win32_Printer\s+where\s+Name\s*=\s*'((?:[^'\\]|\\.)*)'", RegexOptions.IgnoreCase);
            if (!m.Success) throw new ManagementException("Invalid query");
            string wanted = Regex.Replace(m.Groups[1].Value, @"\\(.)", "$1");
            var found = new List<ManagementObject>();
            foreach (string name in Cups.Printers().Where(p => string.Equals(p, wanted, StringComparison.OrdinalIgnoreCase)))
                found.Add(Cups.Printer(name));
            return new ManagementObjectCollection(found);
        }
    }

    static class Cups
    {
        internal static string DirectFile => Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "wmi-standin", "direct");

        internal static string Run(string program, string arguments)
        {
            try
            {
                var p = Process.Start(new ProcessStartInfo(program, arguments) { RedirectStandardOutput = true, RedirectStandardError = true, UseShellExecute = false });
                string output = p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                return p.ExitCode == 0 ? output : null;
            }
            catch (Exception) { return null; }
        }

        internal static IEnumerable<string> Printers() =>
            (Run("lpstat", "-e") ?? "").Split('\n').Select(l => l.Trim()).Where(l => l != "");

        internal static ManagementObject Printer(string name)
        {
            var o = new Dictionary<string, string>();
            foreach (Match m in Regex.Matches(Run("lpoptions", "-p \"" + name + "\"") ?? "", @"([\w-]+)(?:=('[^']*'|\S*))?"))
                o[m.Groups[1].Value] = m.Groups[2].Value.Trim('\'');
            string get(string key) => o.TryGetValue(key, out var v) ? v : "";
            string uri = get("device-uri");
            int state = int.TryParse(get("printer-state"), out var s) ? s : 3;
            bool shared = get("printer-is-shared") == "true";
            bool direct = File.Exists(DirectFile) && File.ReadAllLines(DirectFile).Any(l => string.Equals(l, name, StringComparison.OrdinalIgnoreCase));
            return new ManagementObject(new Dictionary<string, object> {
                ["Name"] = name,
                ["SystemName"] = Environment.MachineName,
                ["DriverName"] = get("printer-make-and-model"),
                ["Network"] = Regex.IsMatch(uri, "^(ipp|ipps|http|https|socket|lpd|smb|dnssd)://"),
                ["ServerName"] = null,
                ["Shared"] = shared,
                ["ShareName"] = shared ? name : null,
                ["SpoolEnabled"] = !direct,
                ["PortName"] = uri,
                ["WorkOffline"] = get("printer-is-accepting-jobs") == "false" || get("printer-state-reasons").Contains("offline"),
                ["PrinterState"] = state == 5 ? 1 : state == 4 ? 1024 : 0,
                ["PrinterStatus"] = state == 5 ? 1 : state == 4 ? 4 : 3,
            });
        }
    }
}
