using System;
using System.Windows.Forms;

namespace PriceUpdate
{
    static class Program
    {
        /// <summary>PriceUpdate.exe "CONNECTION STRING": the margin-setting window on the POS database.</summary>
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.Run(new frmMarginSetting(args));
        }
    }
}
