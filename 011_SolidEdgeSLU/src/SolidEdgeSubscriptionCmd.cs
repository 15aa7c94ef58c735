/*
 * Entry point of the license tool: it gathers the command line into the shared SLUData, fetches a
 * license, stores and checks it, shows localized warnings and reports the outcome. Main works
 * through the static thisSLUData and thisResponseData fields, which SLUProgress also reads.
 * ResourceClass supplies message texts from a resource DLL whose path is set from the command-line
 * data before any message is looked up.
 */
using System;
using System.IO;
using System.Text;
using System.Net.NetworkInformation;
using System.Management;
using System.Xml.Serialization;
using System.Web;
using System.Windows.Forms;
using System.Security.Cryptography;
using SolidEdgeSLU.Cryptography;
using System.Runtime.InteropServices;

namespace SolidEdgeSLU
{
    class SolidEdgeSubscription
    {

        public static ResourceClass m_ResourceObject = new ResourceClass();
        private static string strTitle = "";

        public const int IDS_SUB_NO_INTERNET_CONNECTION = 5002;
        public const int IDS_SUB_NO_SIEMENS_SERVER = 5003;
        public const int IDS_SUB_INVALID_CODE = 5004;
        public const int IDS_SUB_USER_ACCESS = 5005;
        public const int IDS_SUB_EXPIRED = 5006;
        public const int IDS_SUB_DAYS_REMAINING = 5007;
        public const int IDS_SUB_UNABLE_TO_GET_LICENSE = 5008;
        public const int IDS_SUB_CODE_ALREADY_USED = 5009;
        public const int IDS_SUB_UNDER_REVIEW = 5012;
        public const int IDS_MSG_SOLIDEDGE = 5014;
        public const int IDS_MSG_TITLE_PRODUCT_ACTIVIATION = 5015;
        public const int IDS_MSG_PRODUCT_ACTIVIATION = 5016;
        public const int IDS_MSG_CANCEL = 5017;
 
        /// <summary>
        /// The field is static so that Main and the SLUProgress worker use the same object; Main
        /// reads it again after Application.Run returns.
        /// </summary>
        public static SLUData thisSLUData;
        public static SLUResponseData thisResponseData;

        [STAThread]
        static void Main(string[] args)
        {
            // An empty args array throws at args[0]. The remaining arguments are joined with
            // single spaces, so {"a", "b c"} becomes "a b c".
            string strCommandLine = args[0];
            if(args.Length > 1)
            {
                for (int i = 1; i < args.Length; i++)
                {
                    strCommandLine = strCommandLine + " " + args[i];
                }
            }

            // command line arguments are collected into the thisSLUData structure
            Utilities.CollectCommandLineArguments(strCommandLine, out thisSLUData);

            if (File.Exists(thisSLUData.strResourceFile))
            {
                m_ResourceObject.ResourceFile(thisSLUData.strResourceFile);
            }

            // user initiated license download
            if (thisSLUData.bFirstTimeActivation || thisSLUData.intDaysTillExpire < 0)
            {
                 
                // A first activation or an expired license runs the request behind the progress
                // window; otherwise the request runs synchronously here with no UI.
                System.Windows.Forms.Application.Run(new SLUProgress());
            }
            else
            {
                // license request 
                if (!Utilities.GetLicenseFromCALLAVIKWebSite(thisSLUData))
                {

                    // A failed renewal with 0 to 4 days left only warns and exits, skipping
                    // response handling and status reporting. A NO_INTERNET response instead falls
                    // through to the no-connection message.
                    if (thisSLUData.intDaysTillExpire >= 0 && thisSLUData.intDaysTillExpire < 5 &&
                        !thisSLUData.strResponse.Equals(SLUData.NO_INTERNET))
                    {
                        DisplayMessage(IDS_SUB_DAYS_REMAINING, thisSLUData.intDaysTillExpire);
                        return;
                    }
                }
            }

            if (thisSLUData.strResponse.Equals(SLUData.NO_INTERNET))
            {
                DisplayMessage(IDS_SUB_NO_INTERNET_CONNECTION);
                return;
            }
           

            // even during the license renewal, license file is stored
            // to access the file user should have access to write a file to the program folder
            Utilities.ProcessAndValidateResponseStream(thisSLUData, out thisResponseData);

            // The response counts as a license only when the version is 1.0, the code is not error
            // and the message is complete, each compared case-insensitively through ToLower, and
            // bValidData is set.
            if (thisResponseData.strVersion.ToLower().Equals("1.0") &&
                !thisResponseData.strCode.ToLower().Equals("error") &&
                thisResponseData.strMessage.ToLower().Equals("complete") &&
                thisResponseData.bValidData)
            {
                bool bLicenseStored = false;
                StreamWriter WriteFile = null;

                try
                {
                    // Any failure to create or write the file is reported as a user-access problem
                    // and leaves bLicenseStored false.
                    WriteFile = new StreamWriter(thisSLUData.strFileName);

                    WriteFile.Write(thisResponseData.strData);
                    bLicenseStored = true;
                }
                catch
                {
                    DisplayMessage(IDS_SUB_USER_ACCESS);
                }
                finally
                {
                    // close the streamwriter object
                    if (WriteFile != null)
                    {
                        WriteFile.Close();
                    }
                }

                if (bLicenseStored)
                {
                    thisSLUData.intProcessStatus = 1;
                    // Regardless of the license, is it valid or not
                    // this is successfull response from the server. 
                    // let us check if the current license is valid or not
                    if (thisSLUData.intDaysTillExpire < 0 ||
                        (thisSLUData.intDaysTillExpire == 0 && !thisSLUData.strID.Equals("")))
                    {
                        // Only an expired license, or a zero-day case with a non-empty strID, is
                        // checked and launched; a stored renewal that still has days left ends
                        // without launching.
                        if (Utilities.IsDownloadedLicenseValid(thisSLUData.strFileName, thisSLUData.strPVR))
                        {
                            Utilities.InitiateSolidEdge(thisSLUData.strProgramFolder);
                        }
                        else
                        {
                            DisplayMessage(IDS_SUB_EXPIRED);
                        }
                    }
                }
            }
            else
            {
                // Response is not valid
                thisSLUData.intProcessStatus = 0;
                // Zero days gets a message chosen by the server code, a negative count gets the
                // expired message, 1 to 4 days get the days-remaining warning and 5 or more get
                // none. The log is written in every case.
                if (thisSLUData.intDaysTillExpire == 0)
                {
                    // display an appropriate error message
                    int intRetStatus = 0;

                    try
                    {
                        // Non-numeric text such as "abc" makes Convert.ToInt32 throw, so the code
                        // falls back to 0 and shows the generic unable-to-get-license message.
                        intRetStatus = Convert.ToInt32(thisResponseData.strSysCode);
                    }
                    catch
                    {
                        intRetStatus = 0;
                    }
                    if (intRetStatus == 101201)
                    {
                        DisplayMessage(IDS_SUB_CODE_ALREADY_USED);
                    }
                    else if (intRetStatus == 101205)
                    {
                        DisplayMessage(IDS_SUB_UNDER_REVIEW);
                    }
                    else
                    {
                        DisplayMessage(IDS_SUB_UNABLE_TO_GET_LICENSE);
                    }
                }
                else if (thisSLUData.intDaysTillExpire < 0)
                {
                    DisplayMessage(IDS_SUB_EXPIRED);
                }
                else if (thisSLUData.intDaysTillExpire < 5)
                {
                    DisplayMessage(IDS_SUB_DAYS_REMAINING, thisSLUData.intDaysTillExpire);
                }
                // Zero days expiry means are first time license attempt which has
                // failed
                // reporting back the status
                Utilities.WriteLogFile(thisSLUData, thisResponseData);

            }
            // Reached after both the stored and the rejected path, but not after the early returns
            // above.
            Utilities.ReportProcessStatus(thisSLUData);

            
        }

        /// <summary>
        /// The title is loaded once and cached in the static strTitle. A %d in the message is
        /// replaced by the day count, so 3 turns "%d days left" into "3 days left".
        /// </summary>
        private static void DisplayMessage(int MessageID, int NumDaysToExpire = 0)
        {
            string strMsg = "";

            if (strTitle.Length <= 0)
            {
                m_ResourceObject.GetResourceStringFromID(SolidEdgeSubscription.IDS_MSG_TITLE_PRODUCT_ACTIVIATION, out strTitle);
            }

            if (MessageID == SolidEdgeSubscription.IDS_SUB_DAYS_REMAINING)
            {
                // The days-remaining text comes from a separate resource DLL under the program
                // folder, which must end with a path separator for this concatenation to work.
                // Afterwards the handle is cleared and the command-line resource file restored, so
                // later lookups use that file again.
                string tempResoucePath = thisSLUData.strProgramFolder + @"ResDlls\0009\Jutil.drx";

                if (File.Exists(tempResoucePath))
                {
                    m_ResourceObject.ClearResourceHandle();
                    m_ResourceObject.ResourceFile(tempResoucePath);
                }

                m_ResourceObject.GetResourceStringFromID(MessageID, out strMsg);
                m_ResourceObject.ClearResourceHandle();
                m_ResourceObject.ResourceFile(thisSLUData.strResourceFile);
            }
            else
            {
                m_ResourceObject.GetResourceStringFromID(MessageID, out strMsg);
            }

            if (strMsg.Contains("%d"))
            {
                strMsg = strMsg.Replace("%d", NumDaysToExpire.ToString());
            }
            MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning);

        }

    }

    class ResourceClass
    {
        /// <summary>
        /// These fields are static, so every ResourceClass instance shares one loaded module and
        /// path; a nonzero handle means the module is loaded.
        /// </summary>
        private static int m_ResourceHandle;
        private static string m_strResourceFile;

        [DllImport("kernel32")]
        public static extern int LoadLibraryEx(string lpLibFileName, int hFile, int dwFlags);
        [DllImport("kernel32")]
        public static extern int FreeLibrary(int hLibModule);
        [DllImport("User32", CharSet = CharSet.Auto)]
        public static extern int LoadString(int hInstance, int wID, StringBuilder lpBuffer, int nBufferMax);

        /// <summary>
        /// This only records the path. A module that is already loaded stays in use until
        /// ClearResourceHandle resets the handle, which is why DisplayMessage clears the handle
        /// before switching files.
        /// </summary>
        public void ResourceFile(string strInValue)
        {
            m_strResourceFile = strInValue;

        }

        private int GetStringResourceHanlde()
        {
            int rhandle = 0;
            // if the resource file is already loaded then don't reread it
            if (m_ResourceHandle != 0)
            {
                rhandle = m_ResourceHandle;
            }
            else
            {
                // Flag 2 is LOAD_LIBRARY_AS_DATAFILE, which maps the DLL for reading resources. If
                // loading fails, the handle stays 0 and the next lookup tries again.
                m_ResourceHandle = LoadLibraryEx(m_strResourceFile, 0, 2);
                rhandle = m_ResourceHandle;
            }
            return rhandle;
        }

        public int GetResourceStringFromID(int intResID, out string strResString)
        {
        
            int ret = 0;
            strResString = "";

            // if module is not loaded, load it now
            if (m_ResourceHandle == 0)
            {
                GetStringResourceHanlde();
            }
            // Create a string builder
            StringBuilder sbld = new StringBuilder(1024);
            sbld.Length = 1024;
            // Load the requested string
            try
            {
                // Exceptions from the native call are swallowed, and the out string is taken from
                // the buffer either way. The callers shown ignore the count this method returns.
                ret = LoadString(m_ResourceHandle, intResID, sbld, 1024);

            }
            catch(Exception e)
            {
                string msg = e.Message;
            }

            // Set ref parameter to the string
            strResString = sbld.ToString();

            return ret;
        }

        public void ClearResourceHandle()
        {
            // The next lookup then loads whatever file ResourceFile last set.
            m_ResourceHandle = 0;
        }
    }
}
