/*
 * Creates a throwaway CUPS print queue for each test instance and checks the printer monitoring
 * form against it. The constructor adds the queue through lpadmin and Dispose removes it again.
 * The test opens the form and finds its status list. It checks that the list shows a group for the
 * queue, then disables the queue and waits for the shown state to change.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace PriteRix.Tests
{
    // The tray window on this machine's print system (CUPS), with a queue that prints to a file.
    public class MonitorTests : IDisposable
    {
        /// <summary>
        /// A random six-hex-digit suffix, such as "Mon3fa9c1", keeps this queue's name apart from
        /// other queues and from any left by earlier runs.
        /// </summary>
        readonly string queue = "Mon" + Guid.NewGuid().ToString("N").Substring(0, 6);

        /// <summary>
        /// Waits for the command to exit so that the queue exists, or is gone, before the next step
        /// runs.
        /// </summary>
        static void Cups(string program, string arguments) =>
            Process.Start(new ProcessStartInfo(program, arguments) { UseShellExecute = false }).WaitForExit();

        public MonitorTests() => Cups("lpadmin", "-p " + queue + " -E -v file:///tmp/" + queue + ".prn");

        public void Dispose() => Cups("lpadmin", "-x " + queue);

        static string Row(ListView list, string group, string caption) =>
            list.Items.Cast<ListViewItem>().Single(i => i.Group.Header == group && i.Text == caption).SubItems[1].Text;

        [Fact]
        public void ShowsAGroupPerQueueAndRefreshesItsState()
        {
            var form = new FrmPrinterMonitoring();
            form.Show();
            var list = (ListView)form.Controls.Find("lvwPrinterStatus", true).Single();
            // The test expects the list's group headers to be the queue name in upper case.
            string group = queue.ToUpper();
            Assert.Equal(12, list.Items.Cast<ListViewItem>().Count(i => i.Group.Header == group));
            Assert.Equal("No Document", Row(list, group, "Printer State"));
            Cups("cupsdisable", queue);
            var until = DateTime.Now.AddSeconds(12);
            // Polls for up to 12 seconds and pumps messages so the form's refresh can run on this
            // thread while the test waits.
            while (Row(list, group, "Printer State") != "Paused" && DateTime.Now < until)
            {
                Application.DoEvents();
                Thread.Sleep(100);
            }
            Assert.Equal("Paused", Row(list, group, "Printer State"));
            form.Dispose();
        }
    }
}
