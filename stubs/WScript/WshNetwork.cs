// Stand-in for the Windows Script Host's COM object WScript.Network (not part of the suite): only
// SetDefaultPrinter, which makes the queue this machine's print system's default (CUPS lpoptions -d).
using System.Diagnostics;
using System.Runtime.InteropServices;

namespace IWshRuntimeLibrary
{
    [ProgId("WScript.Network")]
    public class WshNetwork
    {
        public void SetDefaultPrinter(string name)
        {
            var p = Process.Start(new ProcessStartInfo("lpoptions", "-d \"" + name + "\"") { UseShellExecute = false, RedirectStandardOutput = true });
            p.WaitForExit();
            if (p.ExitCode != 0) throw new COMException("The printer name is invalid.");
        }
    }
}
