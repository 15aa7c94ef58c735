/*
 * Adds "/SolidEdgeInsightWebComponents" as an excluded path prefix on every SharePoint virtual
 * server, collecting one status line per server that succeeds. A failure on one server is
 * swallowed so the rest still run. Unless /s is given, a message box reports the result.
 */
using System;
using System.Windows.Forms;
using Microsoft.SharePoint.Administration;

namespace ExcludeVDir
{
	class Exclude
	{
		[STAThread]
		static void Main(string[] args)
		{
            string title = "Process Exclusions";
            string noProc = "Could not process exclusions";
            string strOut = "";
            bool suppress = false;

            try
            {
                // Only the exact strings "/s" or "/S" set suppress; other arguments are ignored.
                for (int i = 0; i < args.Length; i++)
                {
                    if (args[i] == "/s" || args[i] == "/S")
                    {
                        suppress = true;
                    }
                }

                SPGlobalAdmin spGlobalAdmin = new SPGlobalAdmin();
                SPVirtualServerCollection col = spGlobalAdmin.VirtualServers;

                string hostName;
                int port;
                string str;
                
                foreach (SPVirtualServer vs in col)
                {
                    try
                    {
                        hostName = vs.HostName;
                        port = vs.Port;
                        // The status line is built after the Add, so a server whose Add throws
                        // gets no line.
                        vs.Config.Prefixes.Add("/SolidEdgeInsightWebComponents", SPPrefixType.Exclusion);
                        str = "Processed exclusion on \"" + hostName + ":" + port + "\"";
                        // An empty strOut means no line yet, which avoids a leading newline.
                        if (strOut.CompareTo("") == 0)
                        {
                            strOut = str;
                        }
                        else
                        {
                            strOut = strOut + "\n" + str;
                        }
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            catch (Exception)
            {
                // Only failures outside the per-server loop reach here; per-server failures leave
                // the exit code at 0.
                Environment.ExitCode = 1;
            }

            if (!suppress)
            {
                if (strOut.CompareTo("") != 0)
                {
                    MessageBox.Show(strOut, title);
                }
                else
                {
                    // Shown whenever no server succeeded, even if the exit code stayed 0.
                    MessageBox.Show(noProc, title);
                }
            }
		}
	}
}
