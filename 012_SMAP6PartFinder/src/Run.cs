/*
 * Entry point of a desktop program that either wakes an already open search window or starts a new
 * session. If no window with that title is found, it checks the CAD version and takes a licence.
 * With an advanced licence it starts or messages the advanced program. Otherwise, when this is the
 * only copy running, it shows the search form with a CAD action control. The licence is released
 * afterwards, and any exception is shown in a bug-report dialog.
 */
using System;
using System.Linq;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SMAP6.PartFinder
{
    [OptionText()]
    public class Run
    {
        /// <summary>
        /// The static constructor runs before Main, so visual styles and text rendering are set
        /// before any form exists, as WinForms requires.
        /// </summary>
        static Run()
        {
            System.Windows.Forms.Application.EnableVisualStyles();
            System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(false);
            SMAP6.Base.Utils.CommonInit();
        }

        [STAThread()]
        public static void Main()
        {
            try
            {
                // The searched title is the caption plus one trailing space, so the match depends
                // on both.
                string title = SMAP6.PartFinderLib.PFForm.PF_CAPTION + " ";
                IntPtr window = default(IntPtr);
                window = SMAP6.Base.Utils.FindWindow(ref title);
                // A zero handle means no match. Otherwise the open window gets message 0x0800, and
                // this process takes no licence.
                if (!window.Equals(IntPtr.Zero))
                {
                    SMAP6.Base.Utils.SendMessage(window, (short)0x0800, (short)0, 0, false);
                }
                else
                {
                    // Returning here happens before any licence client exists, so there is nothing
                    // to release.
                    if (!Utilities.AppStarter.CheckCADVersion(false))
                        return;

                    SMAP6.Base.Licensing.LicenseClient license = new SMAP6.Base.Licensing.LicenseClient();
                    // With this product, this process never shows its own form: it starts
                    // PFAdvanced.exe from the startup folder with /open, or messages that
                    // program's open window.
                    if (license.Product == SMAP6.Base.Licensing.LIC_PRODUCTS.ADVANCED)
                    {
                        title = "PartFinder Advanced";
                        window = SMAP6.Base.Utils.FindWindow(ref title);

                        if (window.Equals(IntPtr.Zero))
                        {
                            System.Diagnostics.Process.Start(Base.FileServer.BuildPath(System.Windows.Forms.Application.StartupPath, "PFAdvanced.exe"), "/open");
                        }
                        else
                        {
                            SMAP6.Base.Utils.SendMessage(window, (short)0x0800, (short)0, 0, false);
                        }
                    }
                    else
                    {
                        // Only the first running instance opens the search window; a second copy
                        // skips straight to releasing the licence. Under Mono other programs run in processes
                        // named mono: of those, the ones that have this program's file loaded count.
                        string exe = System.IO.Path.GetFileName(typeof(Run).Assembly.Location), own = System.Diagnostics.Process.GetCurrentProcess().ProcessName;
                        // A count of exactly 1 means only this process matched. Processes that
                        // throw when inspected are not counted.
                        if (System.Diagnostics.Process.GetProcesses().Count(p => { try { return p.ProcessName == own || p.ProcessName.StartsWith("mono") && p.Modules.Cast<System.Diagnostics.ProcessModule>().Any(m => m.ModuleName == exe); } catch (Exception) { return false; } }) == 1)
                        {
                            if (!Utilities.AppStarter.StartCheck(license, true, true, System.Windows.Forms.Application.ProductName))
                                return;

                            // The licence is stored on PFCore before the form is built, so form
                            // code can reach it.
                            SMAP6.PartFinderLib.PFCore.License = license;

                            SMAP6.PartFinderLib.PFForm mainForm = new SMAP6.PartFinderLib.PFForm();
                            mainForm.ActionControl = new SMAP6.PartFinderLib.ActionCAD();
                            // Application.Run blocks until mainForm closes, and only then does the
                            // licence release below run.
                            System.Windows.Forms.Application.Run(mainForm);
                        }
                    }
                    license.ReleaseLicense();
                }
            }
            catch (Exception ex)
            {
                // SetProjectError and ClearProjectError set and clear the Visual Basic runtime
                // error state around the dialog.
                ProjectData.SetProjectError(ex);
                SMAP6.Controls.frmBugMan dlg = new SMAP6.Controls.frmBugMan(ex, System.Windows.Forms.Application.ProductName, System.Windows.Forms.Application.ProductVersion);
                dlg.ShowDialog();
                ProjectData.ClearProjectError();
            }
            // Reached after the try block or the handler finishes; the return statements above end
            // Main before this line.
            SMAP6.Base.ConnectWebFileMan.DestoryResources();
        }
    }
}
