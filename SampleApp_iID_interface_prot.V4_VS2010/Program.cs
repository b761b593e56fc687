using System;
using System.Windows.Forms;
using SampleApp_iID_interface_prot.V4_VB2010;

/* Hinzugefuegt fuer externen Dllaufruf */

namespace SampleApp_iID_interface_prot.V4_VS2010
{
    static class Program
    {
        /// <summary>
        /// Der Haupteinstiegspunkt für die Anwendung.
        /// </summary>
        [STAThread]
        static void Main()
        {
            // Visual styles and text rendering must be set before the first window is created by
            // Application.Run.
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new Form_Main());
        }
    }
}
