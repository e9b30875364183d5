/*
 * Runs the FrmPrinterMonitoring window as the main form, with visual styles, on an STA thread.
 */
using System;
using System.Windows.Forms;

namespace PriteRix {
    static class Program {
        [STAThread]
        static void Main() {
            Application.EnableVisualStyles();
            Application.Run(new FrmPrinterMonitoring());
        }
    }
}
