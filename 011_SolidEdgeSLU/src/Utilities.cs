/*
 * Holds the helpers behind a license update run: reading a semicolon-separated command line,
 * building an encrypted request URL, fetching and parsing the server reply, checking a downloaded
 * license file, writing a log, reporting status and launching edge.exe. One SLUData instance is
 * the shared state. CollectCommandLineArguments creates it. PrepareURLFromIncomingParameters fills
 * strURL and strRequestParam, the download method fills strResponse, and
 * ProcessAndValidateResponseStream reads strResponse into an SLUResponseData, pulling tagged
 * fields with GetDataFromResponseString and checking them with VerifyDataNode. ReportProcessStatus
 * reuses the URL builder in its report mode and may first fill strINST from the license file.
 */
using System;
using System.IO;
using System.Text;
using System.Net;
using System.Security.Cryptography;
using System.Runtime.InteropServices;
using System.Web;
using System.Windows.Forms;
using System.Management;


namespace SolidEdgeSLU
{
    class Utilities
    {

        #region PINVOKE Functions, Structures

        /// <summary>
        /// Win32 process creation, used only by InitiateSolidEdge; the two structs below follow the
        /// native field order so they can be marshalled by reference.
        /// </summary>
        [DllImport("kernel32.dll")]
        static extern bool CreateProcess(string lpApplicationName, string lpCommandLine,
            IntPtr lpProcessAttributes, IntPtr lpThreadAttributes, bool bInheritHandles, uint dwCreationFlags,
            IntPtr lpEnvironment, string lpCurrentDirectory, ref STARTUPINFO lpStartupInfo, out PROCESS_INFORMATION lpProcessInformation);

        [StructLayout(LayoutKind.Sequential)]
        public struct PROCESS_INFORMATION
        {
            public IntPtr hProcess;
            public IntPtr hThread;
            public uint dwProcessId;
            public uint dwThreadId;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct STARTUPINFO
        {
            public uint cb;
            public string lpReserved;
            public string lpDesktop;
            public string lpTitle;
            public uint dwX;
            public uint dwY;
            public uint dwXSize;
            public uint dwYSize;
            public uint dwXCountChars;
            public uint dwYCountChars;
            public uint dwFillAttribute;
            public uint dwFlags;
            public short wShowWindow;
            public short cbReserved2;
            public IntPtr lpReserved2;
            public IntPtr hStdInput;
            public IntPtr hStdOutput;
            public IntPtr hStdError;
        }

        #endregion

        /// <summary>
        /// Passed with strPassword and intIterationCount to the key generator in EncryptString, so
        /// any change alters every encrypted REQUEST value.
        /// </summary>
        private static byte[] saltIV = new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };

        private const string strPassword = "YOUR-PASSPHRASE-HERE";
        private const int intIterationCount = 19;

        /// <summary>
        /// A license line counts in IsDownloadedLicenseValid only if it starts with one of these
        /// two keywords.
        /// </summary>
        public const string LICENSE_START_FEATURE = "FEATURE";
        public const string LICENSE_START_INCREMENT = "INCREMENT";
        public const string LICENSE_FEATURE_SERVER_ID = "server_id";
        /// <summary>
        /// Marker searched for by ReadSoldToIDFromLicenseFile; the value after it is read up to the
        /// next '-'.
        /// </summary>
        public const string LICENSE_VENDOR_STRING = "VENDOR_STRING=";

        /// <summary>
        /// Certificate callback that returns true only when the TLS handshake reported no policy
        /// errors, so any chain or name problem still fails the request.
        /// </summary>
        public static bool AcceptAllCertificatePolicy(Object sender, System.Security.Cryptography.X509Certificates.X509Certificate certificate, System.Security.Cryptography.X509Certificates.X509Chain chain, System.Net.Security.SslPolicyErrors sslPolicyErrors)
        {
            return sslPolicyErrors == System.Net.Security.SslPolicyErrors.None;
        }

        /// <summary>
        /// Returns true only when Windows reports a network and, where WMI works, at least one
        /// adapter is connected.
        /// </summary>
        public static bool IsNetworkConnected()
        {
            // If this is false, the method returns false at once and the WMI query is skipped.
            bool lbReturn = SystemInformation.Network;

            if (lbReturn)
            {
                // From here the result is true only if an adapter proves connected; any exception
                // other than NotImplementedException leaves it false.
                lbReturn = false;

                try
                {
                    //As of July 2013, SystemInformation.Network is no longer mentioned in the documentation as being obsolete. But
                    //it is still not reliable when all adapters are disabled. For this reason, making a further check for actually 
                    //active network adapters.
                    ManagementObjectSearcher objSearcher = new ManagementObjectSearcher("SELECT NetConnectionStatus FROM Win32_NetworkAdapter");

                    foreach (ManagementObject share in objSearcher.Get())
                    {
                        //Check if Network connection status is connected.
                        if (share["NetConnectionStatus"] != null)
                        {
                            // A NetConnectionStatus of 2 means connected; the first such adapter
                            // ends the search.
                            if (Convert.ToInt32(share["NetConnectionStatus"]).Equals(2))
                            {
                                lbReturn = true;
                                break;
                            }
                        }
                    }

                    objSearcher.Dispose();
                }
                catch (NotImplementedException)
                {
                    // no WMI here (Mono): SystemInformation.Network stands
                    lbReturn = true;
                }
                catch (Exception)
                {
                }
            }

            return lbReturn;
        }

        /// <summary>
        /// Builds thisSLUData.strURL from the base or test address, an ACTION chosen by mode, and
        /// an encrypted REQUEST holding "KEY:=value||" pairs. The report mode wins over first-time
        /// activation, which wins over the plain download request.
        /// </summary>
        private static void PrepareURLFromIncomingParameters(SLUData thisSLUData, bool bReportHomeURL)
        {
            string strTempRequestParamString = "";
            string strTempEncryptedString = "";
            string strTempURL = "";

            // A marker file named SolidEdgeSLU.gotest in the program folder switches the request
            // to the test address; strProgramFolder already ends in a backslash from
            // CollectCommandLineArguments.
            if (File.Exists(thisSLUData.strProgramFolder + "SolidEdgeSLU.gotest"))
            {
                strTempURL = SLUData.TEST_URL;
            }
            else
            {
                strTempURL = SLUData.BASE_URL;
            }

            if (bReportHomeURL)
            {
                // Each #NAME# placeholder is replaced by the matching SLUData field; RPVL carries
                // intProcessStatus as a decimal string.
                strTempRequestParamString = "INST:=#INST#||PRD:=#PRD#||SYSN:=#SYSN#||PVR:=#PVR#||RPKY:=INSTALLCOMPLETE||RPVL:=#RPSTATUS#||UVR:=#UVR#||TM:=#TM#||";
                strTempRequestParamString = strTempRequestParamString.Replace("#INST#", thisSLUData.strINST);
                strTempRequestParamString = strTempRequestParamString.Replace("#SYSN#", thisSLUData.strSYSN);
                strTempRequestParamString = strTempRequestParamString.Replace("#PRD#", thisSLUData.strPRD);
                strTempRequestParamString = strTempRequestParamString.Replace("#PVR#", thisSLUData.strPVR);
                strTempRequestParamString = strTempRequestParamString.Replace("#RPSTATUS#", Convert.ToString(thisSLUData.intProcessStatus));
                strTempRequestParamString = strTempRequestParamString.Replace("#UVR#", thisSLUData.strUVR);
                strTempRequestParamString = strTempRequestParamString.Replace("#TM#", thisSLUData.strTM);

                strTempURL += "ACTION=SLU_RH";
            }
            else if (thisSLUData.bFirstTimeActivation)
            {
                //First time activation.
                strTempRequestParamString = "ID:=#ID#||MN:=#MN#||SYSN:=#SYSN#||PRD:=#PRD#||PVR:=#PVR#||UVR:=#UVR#||TM:=#TM#||";
                strTempRequestParamString = strTempRequestParamString.Replace("#ID#", thisSLUData.strID);
                strTempRequestParamString = strTempRequestParamString.Replace("#MN#", thisSLUData.strMN);
                strTempRequestParamString = strTempRequestParamString.Replace("#SYSN#", thisSLUData.strSYSN);
                strTempRequestParamString = strTempRequestParamString.Replace("#PRD#", thisSLUData.strPRD);
                strTempRequestParamString = strTempRequestParamString.Replace("#PVR#", thisSLUData.strPVR);
                strTempRequestParamString = strTempRequestParamString.Replace("#UVR#", thisSLUData.strUVR);
                strTempRequestParamString = strTempRequestParamString.Replace("#TM#", thisSLUData.strTM);

                strTempURL += "ACTION=SLU_GL";
            }
            else
            {
                //Not first time activation.
                strTempRequestParamString = "INST:=#INST#||SYSN:=#SYSN#||PRD:=#PRD#||PVR:=#PVR#||UVR:=#UVR#||TM:=#TM#||";
                strTempRequestParamString = strTempRequestParamString.Replace("#INST#", thisSLUData.strINST);
                strTempRequestParamString = strTempRequestParamString.Replace("#SYSN#", thisSLUData.strSYSN);
                strTempRequestParamString = strTempRequestParamString.Replace("#PRD#", thisSLUData.strPRD);
                strTempRequestParamString = strTempRequestParamString.Replace("#PVR#", thisSLUData.strPVR);
                strTempRequestParamString = strTempRequestParamString.Replace("#UVR#", thisSLUData.strUVR);
                strTempRequestParamString = strTempRequestParamString.Replace("#TM#", thisSLUData.strTM);

                strTempURL += "ACTION=SLU_DL";
            }

            // The plain parameter string is kept only for WriteLogFile; the URL carries the
            // encrypted form.
            thisSLUData.strRequestParam = strTempRequestParamString;
            EncryptString(strTempRequestParamString, out strTempEncryptedString);
            strTempURL = strTempURL + "&REQUEST=" + strTempEncryptedString;

            thisSLUData.strURL = strTempURL;
        }

        /// <summary>
        /// Returns true when a reply body was read. The body, or "NO_INTERNET" when no network is
        /// found, goes to strResponse; on any request failure the result is false and strResponse
        /// is empty.
        /// </summary>
        public static bool GetLicenseFromCALLAVIKWebSite(SLUData thisSLUData)
        {
            bool bRetVal = false;
            string strTemp = "";

            if (IsNetworkConnected() == false)
            {
                bRetVal = false;
                strTemp = "NO_INTERNET";
            }
            else
            {
                PrepareURLFromIncomingParameters(thisSLUData, false);
                // The callback is added to the process-wide ServicePointManager, so it applies to
                // every later HTTPS request in the process as well.
                System.Net.ServicePointManager.ServerCertificateValidationCallback += AcceptAllCertificatePolicy;

                try
                {
                    HttpWebRequest myHttpWebRequest = (HttpWebRequest) HttpWebRequest.Create(thisSLUData.strURL);
                    // Timeout is in milliseconds: 300000 is five minutes.
                    myHttpWebRequest.Timeout = 300000;
                    HttpWebResponse myHttpWebResponse = (HttpWebResponse) myHttpWebRequest.GetResponse();
                    Stream resStream = myHttpWebResponse.GetResponseStream();

                    byte[] bbuff = new byte[8192];
                    System.Text.StringBuilder strHTML = new System.Text.StringBuilder();
                    string temp = null;
                    int responseSize = 0;

                    do
                    {
                        // Reads until Read returns 0, in chunks of up to 8192 bytes.
                        responseSize = resStream.Read(bbuff, 0, bbuff.Length);

                        if (responseSize != 0)
                        {
                            // Each chunk is decoded as ASCII, so any byte above 127 becomes '?'.
                            temp = Encoding.ASCII.GetString(bbuff, 0, responseSize);
                            strHTML.Append(temp);
                        }

                    }
                    while (responseSize > 0);

                    strTemp = strHTML.ToString();
                    bRetVal = true;
                }
                catch (System.Exception)
                {

                }
            }

            thisSLUData.strResponse = strTemp;

            return bRetVal;
        }

        /// <summary>
        /// Encrypts the UTF-8 bytes in one TransformFinalBlock call, Base64-encodes the result and
        /// URL-encodes that, because Base64 may contain '+', '/' and '=', which have meaning in a
        /// query string.
        /// </summary>
        public static void EncryptString(String strReadable, out string strEncrypted)
        {
            string strLocal = "";

            strEncrypted = "";

            // The key generator is built from the fixed passphrase, saltIV and iteration count 19,
            // so equal input always gives an equal output string.
            SolidEdgeSLU.Cryptography.PKCSKeyGenerator keyDeriver = new SolidEdgeSLU.Cryptography.PKCSKeyGenerator(strPassword
                                        , saltIV, intIterationCount, 1);

            // Create an ICryptoTransform that can be used to encrypt data.
            ICryptoTransform cryptoTransform = keyDeriver.Encryptor;

            byte[] readableBytes = Encoding.UTF8.GetBytes((String) strReadable);
            byte[] strEncryptedInterim = cryptoTransform.TransformFinalBlock(readableBytes, 0,
                                         readableBytes.Length);

            strLocal = Convert.ToBase64String(strEncryptedInterim);

            strEncrypted = HttpUtility.UrlEncode(strLocal);
        }

        /// <summary>
        /// Hashes strData as UTF-8 with MD5, writes the 16 bytes as 32 lowercase hex digits and
        /// compares them ordinally with strChecksum; a checksum in uppercase hex therefore fails.
        /// </summary>
        public static bool VerifyDataNode(string strData, string strChecksum)
        {
            bool bRetVal = false;
            MD5 md5Hash = MD5.Create();

            byte[] data = md5Hash.ComputeHash(Encoding.UTF8.GetBytes(strData));

            // Create a new Stringbuilder to collect the bytes and create a string.
            StringBuilder strGeneratedHash = new StringBuilder();

            for (int i = 0; i < data.Length; i++)
            {
                strGeneratedHash.Append(data[i].ToString("x2"));
            }

            if (strGeneratedHash.ToString().Equals(strChecksum))
            {
                bRetVal = true;
            }

            return bRetVal;
        }

        /// <summary>
        /// Scans a license file for a FEATURE or INCREMENT line whose third space-separated field
        /// is "selmd" (any case), whose fourth is a version at least strVersion, and whose fifth is
        /// a date of today or later; it stops at the first match.
        /// </summary>
        public static bool IsDownloadedLicenseValid(string strLicesneFile, string strVersion)
        {
            bool bRetVal = false;
            string licenseLine = "";
            StreamReader licenseFileReader = new StreamReader(strLicesneFile);
            // Both versions stay -1 until parsed and keep the previous line's values if a later
            // parse throws, because they live outside the loop.
            int intRequiredVersion = -1;
            int intAvailableVersion = -1;

            while ((licenseLine = licenseFileReader.ReadLine()) != null)
            {
                if (licenseLine.StartsWith(LICENSE_START_FEATURE) || licenseLine.StartsWith(LICENSE_START_INCREMENT))
                {
                    string[] lineParts = licenseLine.Split(' ');

                    try
                    {
                        // Dotted versions go through decimal and are rounded to an int: "219.7"
                        // becomes 220. Decimal parsing follows the current culture.
                        if (strVersion.Contains("."))
                        {
                            intRequiredVersion = Convert.ToInt32(Convert.ToDecimal(strVersion));
                        }
                        else
                        {
                            intRequiredVersion = Convert.ToInt32(strVersion);
                        }

                        if (lineParts[3].Contains("."))
                        {
                            intAvailableVersion = Convert.ToInt32(Convert.ToDecimal(lineParts[3]));
                        }
                        else
                        {
                            intAvailableVersion = Convert.ToInt32(lineParts[3]);
                        }
                    }
                    catch
                    {

                    }

                    //Product id should be SELMD, version should be same or greater than the product's version. Expiration date should 
                    //be today's date or greater.
                    if ((intRequiredVersion > 0) && lineParts[2].ToLower().Equals("selmd") && (intAvailableVersion >= (intRequiredVersion)))
                    {
                        // The default is yesterday, so a missing or unparsable date field makes
                        // the line fail the expiry test.
                        DateTime dtLicenseExpiry = DateTime.Today.AddDays(-1);

                        try
                        {
                            dtLicenseExpiry = Convert.ToDateTime(lineParts[4]);
                        }
                        catch
                        {

                        }

                        if (dtLicenseExpiry.CompareTo(DateTime.Today) >= 0)
                        {
                            bRetVal = true;
                            break;
                        }
                    }
                }
            }

            licenseFileReader.Close();

            return bRetVal;
        }

        /// <summary>
        /// Starts edge.exe from strEdgePath, which must end with a path separator because the file
        /// name is appended directly; nothing happens if the file is absent.
        /// </summary>
        public static void InitiateSolidEdge(string strEdgePath)
        {
            STARTUPINFO si = new STARTUPINFO();
            PROCESS_INFORMATION pi;
            string strTempExePath = "";

            strTempExePath = strEdgePath + @"edge.exe";

            if (File.Exists(strTempExePath))
            {
                // The process result and handles are not used; the caller gets no sign of success.
                CreateProcess(strTempExePath, null,
                   IntPtr.Zero, IntPtr.Zero, false, 0, IntPtr.Zero, null, ref si, out pi);
            }
        }

        /// <summary>
        /// Splits strCmdLine on ';' into NAME=VALUE pieces, divided at the first '='; a piece with
        /// no '=' makes Substring throw. Unknown names are ignored, and a name given twice keeps
        /// its last value.
        /// </summary>
        public static void CollectCommandLineArguments(string strCmdLine, out SLUData thisSLUData)
        {
            string strTemp = strCmdLine;
            string[] splitData = strTemp.Split(';');
            int i;
            string strSplittedPiece;
            string strName;
            string strValue;

            thisSLUData = new SLUData();
            thisSLUData.strID = "";
            thisSLUData.strMN = "";
            thisSLUData.strSYSN = "";
            thisSLUData.strPVR = "";
            thisSLUData.strTM = "";
            thisSLUData.strINST = "";
            thisSLUData.strFileName = "";
            thisSLUData.strProgramFolder = "";
            // -100 marks that no NDAYS was given; an NDAYS value that fails to parse becomes 0.
            thisSLUData.intDaysTillExpire = -100;

            for (i = 0; i < splitData.Length; i++)
            {
                strSplittedPiece = splitData[i];
                strName = strSplittedPiece.Substring(0, strSplittedPiece.IndexOf("="));
                strValue = strSplittedPiece.Substring(strSplittedPiece.IndexOf("=") + 1);

                switch (strName)
                {
                    case "CID":
                        thisSLUData.strSYSN = strValue;
                        break;

                    case "MN":
                        thisSLUData.strMN = strValue;
                        break;

                    case "ACID":
                        thisSLUData.strID = strValue;
                        break;

                    case "INST":
                        thisSLUData.strINST = strValue;

                        // Only the part before the first '-' is kept, trimmed: "12345-A" gives
                        // "12345". A value starting with '-' is kept whole.
                        if (thisSLUData.strINST.IndexOf("-") > 0)
                        {
                            thisSLUData.strINST = thisSLUData.strINST.Substring(0, thisSLUData.strINST.IndexOf("-")).Trim();
                        }
                        break;

                    case "PVR":
                        thisSLUData.strPVR = strValue;
                        break;

                    case "LF":
                        thisSLUData.strFileName = strValue;
                        break;

                    case "PF":
                        thisSLUData.strProgramFolder = strValue;
                        break;

                    case "NDAYS":
                        try
                        {
                            thisSLUData.intDaysTillExpire = Convert.ToInt32(strValue);
                        }
                        catch
                        {
                            thisSLUData.intDaysTillExpire = 0;
                        }
                        break;
                }
            }

            // Any ACID other than empty or "0" selects first-time activation, which later picks
            // the SLU_GL request.
            if (!thisSLUData.strID.Equals("0") && !thisSLUData.strID.Equals(""))
            {
                thisSLUData.bFirstTimeActivation = true;
            }

            // First-time activation sends TM as eight digits, month, day and year; otherwise the
            // full current-culture date and time string is sent.
            if (thisSLUData.bFirstTimeActivation)
            {
                //First time activation.
                thisSLUData.strTM = DateTime.Now.ToString("MMddyyyy");
            }
            else
            {
                thisSLUData.strTM = DateTime.Now.ToString();
            }

            // Ensures the trailing backslash that the path concatenations here and in
            // PrepareURLFromIncomingParameters rely on; an empty PF becomes a single backslash.
            if (!thisSLUData.strProgramFolder.EndsWith("\\"))
            {
                thisSLUData.strProgramFolder += "\\";
            }

            thisSLUData.strResourceFile = thisSLUData.strProgramFolder + @"ResDlls\0009\SELicWiz.drx";
        }

        /// <summary>
        /// Fills an initialized SLUResponseData from the trimmed strResponse by tag name; an empty
        /// response leaves it as Initialize set it. bValidData comes from VerifyDataNode, comparing
        /// the data node's MD5 with the checksum node.
        /// </summary>
        public static void ProcessAndValidateResponseStream(SLUData thisSLUData, out SLUResponseData thisResponseData)
        {
            thisResponseData = new SLUResponseData();
            thisResponseData.Initialize();
            string strResponse = thisSLUData.strResponse.Trim();

            if (strResponse.Length != 0)
            {
                thisResponseData.strVersion = GetDataFromResponseString(strResponse, "version");
                thisResponseData.strCode = GetDataFromResponseString(strResponse, "code");
                thisResponseData.strChecksum = GetDataFromResponseString(strResponse, "checksum");
                thisResponseData.strData = GetDataFromResponseString(strResponse, "data");
                thisResponseData.strMessage = GetDataFromResponseString(strResponse, "message_text");
                thisResponseData.strSysCode = GetDataFromResponseString(strResponse, "system_message_code");

                thisResponseData.bValidData = VerifyDataNode(thisResponseData.strData, thisResponseData.strChecksum);
            }
        }

        /// <summary>
        /// Writes a readable dump of the request and the parsed reply to SolidEdgeSLU.log in the
        /// temp folder, replacing the file from the previous call.
        /// </summary>
        public static void WriteLogFile(SLUData thisSLUData, SLUResponseData thisResponseData)
        {
            string strTempFolder = Path.GetTempPath();
            StreamWriter sw = null;

            if (!strTempFolder.EndsWith("\\"))
            {
                strTempFolder += "\\";
            }
            strTempFolder += "SolidEdgeSLU.log";

            sw = new StreamWriter(strTempFolder);

            sw.WriteLine("Solid Edge SLU log");
            sw.WriteLine("\t***Input Data***");
            sw.WriteLine("Request Params: " + thisSLUData.strRequestParam);
            sw.WriteLine("strURL: " + thisSLUData.strURL);
            sw.WriteLine("\t***Response Data***");
            sw.WriteLine("Response XML:\t" + thisSLUData.strResponse);
            sw.WriteLine("Version:\t\t" + thisResponseData.strVersion);
            sw.WriteLine("Code:\t\t" + thisResponseData.strCode);
            sw.WriteLine("Message Text:\t" + thisResponseData.strMessage);
            sw.WriteLine("Sys Msg code:\t" + thisResponseData.strSysCode);
            sw.WriteLine("Data:\t\t" + thisResponseData.strData);

            sw.Close();
        }

        /// <summary>
        /// Sends the SLU_RH status report built from intProcessStatus; the reply is not read, and
        /// failures are ignored.
        /// </summary>
        public static void ReportProcessStatus(SLUData thisSLUData)
        {
            // When no INST came from the command line, the value is taken from the license file
            // before the URL is built.
            if (thisSLUData.strINST.Equals("") || thisSLUData.strINST.Length == 0)
            {
                ReadSoldToIDFromLicenseFile(thisSLUData);
            }

            PrepareURLFromIncomingParameters(thisSLUData, true);
            System.Net.ServicePointManager.ServerCertificateValidationCallback += AcceptAllCertificatePolicy;

            try
            {
                HttpWebRequest myHttpWebRequest = (HttpWebRequest) HttpWebRequest.Create(thisSLUData.strURL);
                myHttpWebRequest.Timeout = 300000;
                HttpWebResponse myHttpWebResponse = (HttpWebResponse) myHttpWebRequest.GetResponse();
                Stream resStream = myHttpWebResponse.GetResponseStream();
            }
            catch (System.Exception)
            {

            }
        }

        /// <summary>
        /// Sets strINST from the last line holding VENDOR_STRING= followed later by '-', taking the
        /// text between them if it parses as an int. Example: VENDOR_STRING="12345-X" trims to
        /// "12345 with a quote, the quote is dropped, and "12345" is stored.
        /// </summary>
        public static void ReadSoldToIDFromLicenseFile(SLUData thisSLUData)
        {
            string licenseLine = "";

            if (!File.Exists(thisSLUData.strFileName))
            {
                return;
            }

            StreamReader licenseFileReader = new StreamReader(thisSLUData.strFileName);

            while ((licenseLine = licenseFileReader.ReadLine()) != null)
            {
                if (licenseLine.Contains(LICENSE_VENDOR_STRING) && licenseLine.Contains("-"))
                {
                    int iStart = 0;
                    int iEnd = 0;
                    string strTemp = "";

                    iStart = licenseLine.IndexOf(LICENSE_VENDOR_STRING);
                    iStart += LICENSE_VENDOR_STRING.Length;

                    iEnd = licenseLine.IndexOf("-", iStart);

                    // If '-' follows the marker directly, strTemp stays empty; Convert.ToInt32
                    // then throws and the line is ignored.
                    if (iEnd > iStart)
                    {
                        strTemp = licenseLine.Substring(iStart, iEnd - iStart).Trim();
                    }

                    if (strTemp.StartsWith("\""))
                    {
                        strTemp = strTemp.Substring(1);
                    }

                    try
                    {
                        int iDummy = 0;

                        // The parse serves only as a numeric check; non-numeric or overflowing
                        // values are caught and leave strINST unchanged.
                        iDummy = Convert.ToInt32(strTemp);

                        thisSLUData.strINST = strTemp;
                    }
                    catch
                    {

                    }
                }
            }

            licenseFileReader.Close();
        }

        /// <summary>
        /// Returns the text between the first &lt;name&gt; and the first &lt;/name&gt;, without
        /// unescaping. Example: "&lt;code&gt;0&lt;/code&gt;" gives iStart 6 and iEnd 7, so "0"; an
        /// empty node or a missing end tag gives "".
        /// </summary>
        public static string GetDataFromResponseString(string strResponseString, string strNodeName)
        {
            string strStart = "";
            string strEnd = "";
            string strRetVal = "";
            int iStart = 0;
            int iEnd = 0;

            strStart = "<" + strNodeName + ">";
            strEnd = "</" + strNodeName + ">";

            // When the start tag is missing, IndexOf returns -1, so iStart becomes the tag length
            // minus one.
            iStart = strResponseString.IndexOf(strStart) + strStart.Length;
            iEnd = strResponseString.IndexOf(strEnd);

            if (iEnd > iStart)
            {
                strRetVal = strResponseString.Substring(iStart, iEnd - iStart);
            }

            return strRetVal;
        }
    }
}
