/*
 * Holds the state passed between command-line parsing, the license request and response handling.
 * SLUData carries the inputs, the request templates and the raw server response, and
 * SLUResponseData carries the parsed response fields.
 */
using System.Net.NetworkInformation;
using System.Management;
using System.Xml.Serialization;
using System.Web;
using System.Windows.Forms;


namespace SolidEdgeSLU
{
    class SLUData
    {
        /// <summary>
        /// Main branches on this value: a negative count, zero, and 1 to 4 each lead to different
        /// messages or actions.
        /// </summary>
        public int intDaysTillExpire;
        public bool bFirstTimeActivation;

        // url base strings
        public const string NO_INTERNET = "NO_INTERNET";

         public const string ACTION_GL = "ACTION=SLU_GL";
         public const string ACTION_DL = "ACTION=SLU_DL";
         public const string ACTION_RH = "ACTION=SLU_RH";

         public const string PARAM_REQUEST = "REQUEST=";

         /// <summary>
         /// The request templates are key:=value pairs separated by ||, with each #NAME# token as a
         /// placeholder; RH_PARAMS fixes RPKY to INSTALLCOMPLETE.
         /// </summary>
         public const string GL_PARAMS =
             "ID:=#ID#||MN:=#MN#||SYSN:=#SYSN#||PRD:=#PRD#||PVR:=#PVR#||UVR:=#UVR#||TM:=#TM#||";
         public const string DL_PARAMS =
             "INST:=#INST#||SYSN:=#SYSN#||PRD:=#PRD#||PVR:=#PVR#||UVR:=#UVR#||TM:=#TM#||";
         public const string RH_PARAMS =
             "INST:=#INST#||PRD:=#PRD#||SYSN:=#SYSN#||PVR:=#PVR#||RPKY:=INSTALLCOMPLETE||RPVL:=#RPSTATUS#||UVR:=#UVR#||TM:=#TM#||";

        /// <summary>
        /// An app setting overrides the built-in address, and ?? falls back only when the key is
        /// absent. The value is read once, when the type initializes.
        /// </summary>
        public static readonly string TEST_URL = System.Configuration.ConfigurationManager.AppSettings["TEST_URL"] ?? @"https://cst.licensing.example/LicenseService/V1/WS?";
        public static readonly string BASE_URL = System.Configuration.ConfigurationManager.AppSettings["BASE_URL"] ?? @"https://cs.licensing.example/LicenseService/V1/WS?";

        public int intProcessStatus;

        public string strID = "";
        public string strMN = "";
        public string strSYSN = "";
        public string strPRD = "SE";
        public string strPVR = "";
        public string strUVR = "1.0";
        public string strTM = "";
        public string strINST = "";
        public string strFileName = "";
        public string strProgramFolder = "";
        public string strResourceFile = "";
        public string strURL = "";
        public string strRequestParam = "";
        public string strResponse = "";

    }

    struct SLUResponseData
    {
        public string strVersion;
        public string strCode;
        public string strSysCode;
        public string strMessage;
        public string strData;
        public string strChecksum;
        public bool bValidData;

        /// <summary>
        /// A default SLUResponseData has null strings, so Initialize sets every field to empty or
        /// false before methods such as ToLower are called on them.
        /// </summary>
        public void Initialize()
        {
            strVersion = "";
            strCode = "";
            strSysCode = "";
            strMessage = "";
            strData = "";
            strChecksum = "";
            bValidData = false;

        }
    }
}
