/*
 * Starts the V4 application through its Main method and checks the window it opens with a
 * simulated reader on COM1 holding one tag. A Windows Forms timer polls for that window, records
 * its type, title and status bar text, and closes it. Main returns once the window closes, and
 * only then are the recorded values asserted.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

public class ProgramTests
{
    [Fact]
    public void Main_opens_the_V4_window_with_the_reader()
    {
        string tags = Path.GetTempFileName();
        File.WriteAllText(tags, "868 1 3000E2000011223344556677 32\n");
        Environment.SetEnvironmentVariable("IIDDRV30_TAGS", tags);
        Environment.SetEnvironmentVariable("IIDDRV30_PORT", "COM1:");

        // Once the window runs, read what it shows and close it as a user would.
        string title = null, status = null;
        // A Windows Forms timer ticks on the message loop, so it fires only after Main has started
        // running the window.
        Timer closer = new Timer { Interval = 100 };
        closer.Tick += (sender, e) =>
        {
            Form window = Application.OpenForms.Cast<Form>().FirstOrDefault();
            if (window == null) return;
            // The timer is stopped before Close so no later tick touches the closing form.
            closer.Stop();
            title = window.GetType().FullName + ": " + window.Text;
            status = window.Controls.OfType<StatusBar>().Single().Text;
            window.Close();
        };
        closer.Start();

        Assembly program = Assembly.Load("SampleApp_iID_interface_prot.V4_VS2010");
        // Main is non-public and static, so reflection finds it with these binding flags, and
        // Invoke blocks until the window is closed.
        program.GetType("SampleApp_iID_interface_prot.V4_VS2010.Program")
               .GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic)
               .Invoke(null, null);

        Assert.StartsWith("SampleApp_iID_interface_prot.V4_VB2010.Form_Main: iID(R)3000 PRO driver engine", title);
        Assert.Equal("READER ID 4711, driver ver 16.80 initialized.", status);
    }
}
