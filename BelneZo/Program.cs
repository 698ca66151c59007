using System;
using System.Windows.Forms;

namespace BelneZo
{
    static class Program
    {
        /// <summary>
        /// Started as "BelneZo.exe EMAIL": the e-mail is the user whose accounts the form loads.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            // Under Mono a service call made on the UI thread now and then waits for a continuation
            // posted back to that same, blocked thread, until it times out; the forms use no
            // asynchronous code, so they run without a synchronization context.
            WindowsFormsSynchronizationContext.AutoInstall = false;
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // Log's own folder lookup cuts paths at "\" only; handing it the program's folder makes
            // entries land in Log beside the program on every system.
            new Log.Log(Application.StartupPath, DateTime.Now.ToString("dd-MMM-yyyy") + ".log");
            if (args.Length > 0)
                Common.Username = args[0];
            Application.Run(new FrmCustomerOrders());
        }
    }
}
