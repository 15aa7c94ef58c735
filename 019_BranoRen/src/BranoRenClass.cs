/*
 * Connects a COM host to YouTube and to a separate screen-recording helper process. For YouTube,
 * GetAuthURL and SetAccessCode run the OAuth2 sign-in, UpdateAccessToken builds the service,
 * settings and profile data that later calls depend on, and the refresh token is encrypted
 * together with the Windows account name and kept in the user settings so ValidateAccessToken can
 * sign in silently next time. Upload starts an asynchronous insert whose progress and completion
 * handlers write fields that GetProgress reports, while SearchVideos keeps its query in m_Query so
 * GetNext and GetPrev can page through results. For recording, each command starts the helper
 * executable if needed and sends it pipe-delimited text over a named pipe built from the process
 * ID and a launch counter. InitSECOMComponent is expected to run after construction so the
 * settings key is set before any token is loaded or stored.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.ComponentModel;
using System.Linq;
using System.IO;
using System.Net;
using System.Security;
using System.Diagnostics;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Text;

using Google.YouTube;
using Google.GData.YouTube;
using Google.GData.Client;
using Google.GData.Client.ResumableUpload;
using Google.GData.Extensions;

namespace BranoRen
{
    // Interface for COM-visible methods in the .NET class.
     // this interface should be implemented by USER code that SE invokes to
     // prompt the user to login at which point the user fills up the form
     // and invokes the login call. User code implementation of this interface
     // should also implement a method called 'SignalLoginSuccess' in case the login call
     // is asynchronous
     // User code also responsible to grab valid callback from Google after  
     // log request, eventually accessToken that will be passed to Login; and 
     // have to persistance the refresh tokenyto be used next time.

     [ComVisible(true)]
     [ClassInterface(ClassInterfaceType.None)]
     [Guid("9DA872C5-E913-4D5E-B69E-5614771E1A1A")]
     public class BranoRenClass : ISEPublishAndSearchVideos, ISERecord
     {
        /// <summary>
        /// Return codes used by the COM methods: 0 for success, 1 for a general failure, and 10
        /// when SetAccessCode sees the service's "NoLinkedYouTubeAccount" status;
        /// IsLoginErrorDuetoNonLinkedYouTubeAccount tests for this last value.
        /// </summary>
        private const int Error_NoError = 0;
        private const int Error_GenericError = 1;
        private const int Error_NoLinkedYouTubeAccount = 10;

         /// <summary>
         /// Application name given to every YouTubeService and YouTubeRequestSettings the class
         /// builds.
         /// </summary>
         private string m_application = "SolidEdgeST6";

         /// <summary>
         /// Set from the profile feed after an OAuth sign-in, or from Login's argument; IsLoggedIn
         /// hands it out only while m_bLoggedIn is true.
         /// </summary>
         private string m_UserName;
         private string m_UserFullName;
         /// <summary>
         /// Used only by the ClientLogin path in Login, and blanked by Logout.
         /// </summary>
         private string m_Password;
         private bool m_KeepLoggedIn;
         /// <summary>
         /// Set to true only by UpdateAccessToken and Login, and set to false by the constructor
         /// and Logout; IsLoggedIn reports this flag, not the return value of ValidateAccessToken.
         /// </summary>
         private bool m_bLoggedIn;

         /// <summary>
         /// Appended, in order, after the caller's keywords and tags when Upload builds the
         /// comma-separated keyword list.
         /// </summary>
         string[] m_SEUploadTags = new string[] { "Solid Edge", "ST6", "CAD", "Computer Aided Design" };

         /// <summary>
         /// Out-of-band redirect: the authorization code is shown to the user to copy instead of
         /// being sent to a callback address, which is why SetAccessCode receives the code as a
         /// plain string.
         /// </summary>
         private string m_strRedirectUri = "urn:ietf:wg:oauth:2.0:oob";
         private string m_strSscopes = "https://gdata.youtube.com";
         /// <summary>
         /// Handed to the caller unchanged by GetYouTubeClientID and placed in the OAuth2
         /// parameters built by ValidateAccessToken.
         /// </summary>
         private string m_strClientID = "YOUR_CLIENT_ID.apps.googleusercontent.com";
         /// <summary>
         /// Developer key passed to every YouTubeService and YouTubeRequestSettings, including the
         /// settings built for unauthenticated search and comment reads.
         /// </summary>
         private string m_YTDevKey = "YOUR_DEVELOPER_KEY";
         /// <summary>
         /// Added to every upload as a developer-tag category, and used as a category filter by
         /// SearchVideos when bUpldFromSE is set.
         /// </summary>
         private string m_YTDevTag = "177FDB46-F712-4DFA-A5F6";

         /// <summary>
         /// Last known refresh token, written by LoadRefreshToken, StoreRefreshToken and
         /// UpdateAccessToken; the finalizer saves it when keep-me-signed-in is on.
         /// </summary>
         private string m_refToken = "";

        /// <summary>
        /// Upload percentage from 0 to 100, written by OnProgress; it, the two flags and
        /// m_strVidUrl are reset by Upload and read by GetProgress.
        /// </summary>
        private long m_nUploadProgress;
        private bool m_bUploadFailed;
        private bool m_bUploadComplete;
        private string m_strVidUrl;
        /// <summary>
        /// Authenticated service used for the profile request; rebuilt by UpdateAccessToken and by
        /// Login.
        /// </summary>
        YouTubeService m_YTService;
        /// <summary>
        /// Settings with the OAuth2 parameters (or the ClientLogin credentials) attached; the
        /// authenticated calls (upload, like, dislike, complaint, comment) build their requests
        /// from it, and Logout sets it to null.
        /// </summary>
        YouTubeRequestSettings m_YTSettings;
        /// <summary>
        /// Created anew by EnsureRU on each Upload, with OnDone and OnProgress attached.
        /// </summary>
        ResumableUploader m_ResumableUploader;
        /// <summary>
        /// Request used by the most recent Upload; kept so CancelUpload can reach the same service.
        /// </summary>
        YouTubeRequest m_YTRequest;
        /// <summary>
        /// Video entry of the current upload; it is also the user-state token given to InsertAsync,
        /// and CancelAsync needs that same object to identify the operation.
        /// </summary>
        Video m_YTUploadVideo;
        /// <summary>
        /// Query from the last SearchVideos; GetNext and GetPrev move its StartIndex and run it
        /// again, so a search must come first.
        /// </summary>
        YouTubeQuery m_Query;
        /// <summary>
        /// Results per page for normal searches, and the step by which GetNext and GetPrev move
        /// StartIndex.
        /// </summary>
        int m_iPageSize = 20;
        /// <summary>
        /// Results per page when SearchVideos filters by a featured developer tag.
        /// </summary>
        int m_iFeaturedPageSize = 10;
        /// <summary>
        /// Comment feeds cached by video ID; created on first use in GetComments, replaced when the
        /// next chunk is fetched, and cleared per video by RemoveCachedComment.
        /// </summary>
        Dictionary<String, Feed<Comment>> m_mapVidIDToComments;
        /// <summary>
        /// Passed to the ResumableUploader constructor in EnsureRU.
        /// </summary>
        int nUploadChunkSize = 5;
        /// <summary>
        /// OAuth2 client settings and tokens; ValidateAccessToken creates it when it is null or has
        /// no refresh token, and Logout sets it to null so the next sign-in starts from an
        /// authorization URL again.
        /// </summary>
        OAuth2Parameters m_OAuth2Parameters;

        /// <summary>
        /// Holds bookkeeping for one resumable upload: the byte position reached, HTTP verb, resume
        /// URI, retry count and error text, exposed through internal properties.
        /// </summary>
        internal class UserState
        {
            long currentPosition;   /* Position of rep currently being chunked */
            string httpVerb;
            Uri resumeUri;
            int retryCounter;
            string errorText;

            /// <summary>
            /// Only the position and retry count are zeroed; the verb, URI and error text start as
            /// null.
            /// </summary>
            internal UserState()
            {
                this.currentPosition = 0;
                this.retryCounter = 0;
            }

            internal long CurrentPosition
            {
                get { return this.currentPosition; }
                set { this.currentPosition = value; }
            }

            internal string Error
            {
                get { return this.errorText; }
                set { this.errorText = value; }
            }

            internal int RetryCounter
            {
                get { return this.retryCounter; }
                set { this.retryCounter = value; }
            }

            internal string HttpVerb
            {
                get { return this.httpVerb; }
                set { this.httpVerb = value; }
            }

            internal Uri ResumeUri
            {
                get { return this.resumeUri; }
                set { this.resumeUri = value; }
            }
        }


        // Notes:
        //   Feed url: http://gdata.youtube.com/feeds/api/users/default/uploads
        public void GetVideoFeeds()
        {
            // Reads the authenticated user's uploads feed with m_YTSettings and shows the server's
            // total result count in a message box; any exception is shown the same way and not
            // passed to the caller.
            try
            {
                string feedUrl = "http://gdata.youtube.com/feeds/api/users/default/uploads";
                m_YTRequest = new YouTubeRequest(m_YTSettings);
                Feed<Video> videoFeed = m_YTRequest.Get<Video>(new Uri(feedUrl));

                // TotalResults is the server-side total over all pages, not the number of entries
                // in this single page.
                int nNumResults = videoFeed.TotalResults;

                foreach (Video entry in videoFeed.Entries)
                {
                    String vidID = entry.Id;
                }

                MessageBox.Show(nNumResults.ToString());
            }
            catch(Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }

        [ComVisible(true)]
        public int GetAuthURL(bool bKeepSignedIn, ref object strAuthURL)
        {
            // Returns Error_GenericError when a usable access token already exists and no URL is
            // needed, leaving strAuthURL unchanged; otherwise strAuthURL receives the URL to open
            // and 0 is returned.
            try
            {
                // Recorded before validation so that a later StoreRefreshToken or the finalizer
                // saves this choice.
                m_bKeepMeSignedIn = bKeepSignedIn;

                if (ValidateAccessToken() == true)
                {
                    return (Error_GenericError);
                }

                // The URL carries the client ID, redirect URI, scope, the forced approval prompt,
                // response type "code" and offline access from the parameters built in
                // ValidateAccessToken.
                string authorizationUrl = OAuthUtil.CreateOAuth2AuthorizationUrl(m_OAuth2Parameters);
                strAuthURL = authorizationUrl;
            }
            catch (Exception ex)
            {
                // After an exception a URL is still produced when the parameters exist; if they
                // are null, 0 is returned with strAuthURL left as the caller passed it.
                if (m_OAuth2Parameters != null)
                {
                    string authorizationUrl = OAuthUtil.CreateOAuth2AuthorizationUrl(m_OAuth2Parameters);
                    strAuthURL = authorizationUrl;
                }
            }
            return (Error_NoError);
        }

        private bool ValidateAccessToken()
        {
            // Returns true only when, after setup and any refresh, the parameters hold a non-empty
            // access token; any exception, such as a failed refresh, gives false.
            bool bRetVal = false;
            try
            {
                // An existing parameter object that already has a refresh token is reused as it
                // is; otherwise it is rebuilt and the stored token is reloaded.
                if (m_OAuth2Parameters == null ||
                    string.IsNullOrEmpty(m_OAuth2Parameters.RefreshToken))
                {
                    // Offline access with a "code" response asks the OAuth2 server to return a
                    // refresh token along with the access token when the code is exchanged, which
                    // is what makes the silent sign-in in later sessions possible.
                    m_OAuth2Parameters = new OAuth2Parameters()
                    {
                        ClientId = m_strClientID,
                        ClientSecret = "YOUR_CLIENT_SECRET",
                        RedirectUri = m_strRedirectUri,
                        Scope = m_strSscopes,
                        ApprovalPrompt = "force", // Force to present approval screen everytime for reliability. In a production environment with multiple users, this option should be removed so that approval screen is presented only the first time.
                        ResponseType = "code", // Getting authorization code and not access token
                        AccessType = "offline"
                    };

                    // See if we have a stored refresh token and use it if we do. Note that access token is saved automatically.
                    m_refToken = LoadRefreshToken();
                    // A stored token leads to an immediate refresh, and UpdateAccessToken also
                    // rebuilds the service and settings and reads the user's profile.
                    if (!string.IsNullOrEmpty(m_refToken))
                    {
                        m_OAuth2Parameters.RefreshToken = m_refToken;
                        UpdateAccessToken(true);
                    }
                }

                // Get the current time. If no previous token exists or tokens exist 
                // and have expired, do authentication. If token exists and has
                // expired, we just need to refresh it; else there is no need
                // for any authentication; just proceed with other processing.

                int nCompareResult;
                // CompareTo is negative when the expiry is earlier than now and zero when equal,
                // so the "< 1" test below also treats an expiry at this exact moment as expired.
                DateTime tokenTimeLocalTime = m_OAuth2Parameters.TokenExpiry.ToLocalTime();
                nCompareResult = tokenTimeLocalTime.CompareTo( DateTime.Now.ToLocalTime() );
                
                // Refreshing goes through UpdateAccessToken, so the service, settings and profile
                // fields are rebuilt along with the new access token.
                if (nCompareResult < 1) // yes, token expired; so renew and update access token
                {
                    UpdateAccessToken(true);
                }
                
                // Success depends only on the access token being non-empty, not on the expiry
                // time.
                if (!string.IsNullOrEmpty(m_OAuth2Parameters.AccessToken))
                {
                    bRetVal = true;
                }
            }
            catch (Exception ex)
            {
                bRetVal = false;
            }

            return bRetVal;
        }

        // Helper function that loads previously saved refresh token
        public string m_strTokenDelimiter = "{61934758-40A3-4795-AF3B-1A86186B3616}";
        /// <summary>
        /// The stored value is the base64 form of the encrypted text "token + delimiter + Windows
        /// account name". The token part is returned only when decryption works, the delimiter
        /// appears after position 0 and the owner equals the current Windows user. For example,
        /// "abc" + delimiter + "DOMAIN\\name", read by that same account, gives index 3 and returns
        /// "abc". Every other case, including an exception from an empty or corrupt setting,
        /// returns "".
        /// </summary>
        private string LoadRefreshToken()
        {
            string refreshToken = "";
            // Cleared first so that a failed load cannot leave an older token in place.
            m_refToken = "";

            try {

                // compare config version number and app version number
                // if these do not match, increment config version number

                if (Properties.Settings.Default.UpgradeRequired)
                {
                    // Upgrade copies values saved by a previous version of the application
                    // settings, so a stored token survives a version change; clearing the flag and
                    // saving stops this from running again.
                    Properties.Settings.Default.Upgrade();
                    Properties.Settings.Default.UpgradeRequired = false;
                    Properties.Settings.Default.Save();
                }

                // Load and decrypt from the user config file
                string strDataToDecrypt = "";
                CryptoService.DecryptData(Convert.FromBase64String(Properties.Settings.Default.RefreshToken), out strDataToDecrypt);

                string strOwner = "";
                int nTokenDelimiterLen = m_strTokenDelimiter.Length;
                int nSplitIndex = strDataToDecrypt.IndexOf(m_strTokenDelimiter);
                // Requiring an index above 0 also rejects an empty token: Logout stores "" +
                // delimiter + owner, which puts the delimiter at index 0 and makes this method
                // return "".
                if (nSplitIndex > 0)
                {
                    strOwner = strDataToDecrypt.Substring(nSplitIndex + nTokenDelimiterLen);
                    
                    string strCurrWinUserName = System.Security.Principal.WindowsIdentity.GetCurrent().Name;
                    // Ties the token to the Windows account that stored it; under another account
                    // the decrypted text is read but discarded.
                    if (strOwner == strCurrWinUserName)
                    {
                        // delimiter found, owner found, owner matches (and so encryption succeeded); so:
                        // return the original refresh token
                        refreshToken = strDataToDecrypt.Substring(0, nSplitIndex);
                    }                    
                }
            }
            catch (Exception ex)
            {
            }

            m_refToken = refreshToken;
            return refreshToken;
        }

        // Helper function that stores refreshToken in the user config file
        private void StoreRefreshToken(string refToken)
        {
            // m_refToken is updated before the try block, so it holds the new value even if
            // encryption or saving fails; those exceptions are swallowed.
            m_refToken = refToken;
            try {

                // encrypt and store into the user config file
                byte[] cipherData = null;
                string strCurrWinUserName = System.Security.Principal.WindowsIdentity.GetCurrent().Name;                
                // Same layout that LoadRefreshToken splits: token, then delimiter, then the
                // account name, e.g. "abc" + delimiter + "DOMAIN\\name".
                string strDataToEncrypt = m_refToken + m_strTokenDelimiter + strCurrWinUserName;
                CryptoService.EncryptData(strDataToEncrypt, out cipherData);
                Properties.Settings.Default.RefreshToken = Convert.ToBase64String(cipherData);
                // Each save also writes the keep-me-signed-in choice, so it persists along with
                // the token.
                Properties.Settings.Default.KeepMeSignedIn = m_bKeepMeSignedIn; // save user option to keep signed in
                Properties.Settings.Default.Save();
            }
            catch (Exception ex)
            {
            }
        }
       
        /// <summary>
        /// With true, the access token is refreshed first; SetAccessCode passes false because
        /// GetAccessToken has just filled in a fresh token. In both cases the service and settings
        /// are rebuilt around m_OAuth2Parameters and the profile is read. m_bLoggedIn is set before
        /// the profile request, so it stays true even if that request throws to the caller.
        /// </summary>
        private void UpdateAccessToken(bool bRefreshToken)
        {
            if (bRefreshToken)
            {
                OAuthUtil.RefreshAccessToken(m_OAuth2Parameters);
            }

            m_YTSettings = new YouTubeRequestSettings(m_application, m_YTDevKey);
            m_bLoggedIn = true;

            // The service carries the current access token directly, and also gets a factory
            // (below) that holds the full OAuth2 parameters.
            m_YTService = new YouTubeService(m_application, m_YTDevKey);
            m_YTService.SetAuthenticationToken(m_OAuth2Parameters.AccessToken);

            // The next three statements make the access token refresh automatic
            GOAuth2RequestFactory requestFactory = new GOAuth2RequestFactory("youtube", m_application, m_OAuth2Parameters);
            // The factory and the settings both refer to the same m_OAuth2Parameters object, so
            // tokens the library refreshes there are seen by both.
            m_YTService.RequestFactory = requestFactory;
            m_YTSettings.OAuth2Parameters = m_OAuth2Parameters;
            // Takes the refresh token that the code exchange or refresh placed in the parameters,
            // so the finalizer and StoreRefreshToken save the current one.
            m_refToken = m_OAuth2Parameters.RefreshToken;

            string userProfileUri = "http://gdata.youtube.com/feeds/api/users/default";
            // "default" in the profile URI refers to the user whose token authenticates the
            // request.
            ProfileEntry profile = (ProfileEntry)m_YTService.Get(userProfileUri);
            // The full name is built only when both first and last name are present; otherwise it
            // falls back to m_UserName, which may still hold an earlier value or be empty.
            if (profile != null && profile.Firstname != null && profile.Lastname != null)
            {
                m_UserFullName = profile.Firstname + " " + profile.Lastname;
                m_UserName = profile.UserName;
            }
            else
            {
                m_UserFullName = m_UserName;
            }
        }

        [ComVisible(true)]
        public void GetYouTubeClientID(ref object strClientID)
        {
            strClientID = m_strClientID;
        }

        [ComVisible(true)]
        public bool IsLoginErrorDuetoNonLinkedYouTubeAccount(int nErr)
        {
            // True only for Error_NoLinkedYouTubeAccount (10); every other code, including 0,
            // gives false.
            if (Error_NoLinkedYouTubeAccount == nErr)
            {
                return (true);
            }

            return (false);
        }

        [ComVisible(true)]
        public int SetAccessCode(string strAccessCode)
        {
            // Second step of the OAuth2 sign-in: the code the user copied after opening
            // GetAuthURL's URL is exchanged for tokens. Returns 0 on success, 10 for an account
            // without a linked channel, and 1 for any other failure, including m_OAuth2Parameters
            // being null because GetAuthURL was not called first.
            try
            {
                // Update OAuth2 object with access code
                m_OAuth2Parameters.AccessCode = strAccessCode;

                // Exchanges the code and writes the access token, refresh token and expiry into
                // m_OAuth2Parameters.
                OAuthUtil.GetAccessToken(m_OAuth2Parameters);

                UpdateAccessToken(false);
            }
            catch (GDataRequestException ex)
            {
                int nRetVal = Error_GenericError;
                // The cast gives null when the failure was not an HTTP response, and the generic
                // branch then shows the message.
                HttpWebResponse resp = ex.Response as HttpWebResponse;
                
                // YouTube sets a non-standard description to signify an error due to the user not having a
                // linked YouTube account.

                if (resp != null && resp.StatusDescription == "NoLinkedYouTubeAccount")
                {
                    // Logout clears the stored token and the parameters, so the next attempt
                    // starts again from an authorization URL.
                    Logout();
                    nRetVal = Error_NoLinkedYouTubeAccount;                    
                }
                else
                {
                    MessageBox.Show(ex.Message);
                }                
                return (nRetVal);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                return (Error_GenericError);
            }
            // Same value as Error_NoError.
            return (0);
        }

        [ComVisible(true)]
        public int Login(string strUserName, string strPassword, bool bKeepLoggedIn)
        {
            // ClientLogin sign-in with a user name and password, separate from the OAuth2 path;
            // returns 0 on success, or 1 when any step throws, with the full name then falling
            // back to the user name.
            m_UserName = strUserName;
            m_Password = strPassword;
            m_KeepLoggedIn = bKeepLoggedIn;

            m_YTService = new YouTubeService(m_application);
            m_YTService.setUserCredentials(m_UserName, m_Password);

            try
            {
                // Requests the ClientLogin token; failed credentials throw here, before any
                // settings are created or m_bLoggedIn is set.
                m_YTService.QueryClientLoginToken();
            
                // These settings carry the credentials, so later requests built from m_YTSettings
                // authenticate with them.
                m_YTSettings = new YouTubeRequestSettings(m_application, m_YTDevKey, m_UserName, m_Password);
                m_bLoggedIn = true;

                string userProfileUri = "http://gdata.youtube.com/feeds/api/users/default";
                ProfileEntry profile = (ProfileEntry)m_YTService.Get(userProfileUri);
                if (profile != null && profile.Firstname != null && profile.Lastname != null)
                {
                    m_UserFullName = profile.Firstname + " " + profile.Lastname;
                }
                else
                {
                    m_UserFullName = m_UserName;
                }
            }
            catch (Exception e)
            {
                m_UserFullName = m_UserName;
                return (1);
            }

            return (0);
        }

        [ComVisible(true)]
        public int Logout()
        {
            // Besides clearing the in-memory state, the stored token is overwritten with an empty
            // one, which LoadRefreshToken reads back as ""; m_refToken also becomes "", so the
            // finalizer will not restore the old token.
            m_bLoggedIn = false;
            m_UserName = "";
            m_UserFullName = "";
            m_Password = "";

            // Remove from config file
            StoreRefreshToken("");
            
            m_YTSettings = null;
            // With the parameters null, the next ValidateAccessToken builds fresh ones and, with
            // no stored token, cannot sign in silently.
            m_OAuth2Parameters = null; // passing null forces Google login next time
                    
            return (0);
        }

        [ComVisible(true)]
        public int IsLoggedIn(ref bool bLoggedIn, ref object strUserName, ref object strUserFullName)
        {
            // 2 reasons to call ValidateAccessToken here:
            // 1) when user connects back in the same Solid Edge session, stored refresh
            //    token should be automatically loaded and access token updated
            // 2) when the Update Status button is clicked, entire code path should be invoked

            // Please note:
            // As long as Solid Edge session remains open, if user chose to login at
            // app start given refreshtoken in config file or with user info through the SE UI, 
            // we do not renew the access token UNLESS the access token has expired.
            // We call LoadRefreshToken in ValidateAccessToken(); and the access token is 
            // loaded into m_OAuth2Parameters in m_YTSettings in UpdateAccessToken.

            ValidateAccessToken();

            // The reported state comes from m_bLoggedIn; when it is false, strUserName and
            // strUserFullName keep the values the caller passed in.
            bLoggedIn = m_bLoggedIn;
            if (m_bLoggedIn)
            {
                strUserName = m_UserName;
                strUserFullName = m_UserFullName;
            }
            return (0);
        }


        private void OnProgress(object sender, AsyncOperationProgressEventArgs e)
        {
            object token = e.UserState;

            // Position 0 resets the percentage; otherwise the percentage is Position * 100 /
            // CompleteSize, and a CompleteSize of 0 falls through to 0 rather than dividing by
            // zero.
            if (e != null)
            {
                if (0 == e.Position)
                {
                    m_nUploadProgress = 0;
                    return;
                }
                else
                {
                    if (0 != e.CompleteSize)
                    {
                        // Integer arithmetic on long values: 3,500,000 bytes sent of 10,000,000
                        // gives 350,000,000 / 10,000,000 = 35.
                        m_nUploadProgress = (e.Position * 100) / e.CompleteSize;
                        return;
                    }
                }
            }

            m_nUploadProgress = 0;
        }

        private void OnDone(object sender, AsyncOperationCompletedEventArgs e)
        {
            // A cancelled upload leaves m_bUploadFailed false and m_strVidUrl empty (as Upload
            // reset them); an error sets the failed flag; success stores the entry's alternate
            // link as the video URL.
            if (e != null)
            {
                if (e.Cancelled == true)
                {
                    ;// do nothing
                }
                else
                {
                    if (e.Error != null)
                    {
                        m_bUploadFailed = true;
                    }
                    else
                    {
                        try
                        {
                            // Each part is checked for null before Content is read; an exception
                            // while reading it leaves the URL empty.
                            if ((e.Entry != null) &&
                                (e.Entry.AlternateUri != ((Google.GData.Client.AtomUri)null)) &&
                                (e.Entry.AlternateUri.Content != null))
                            {
                                m_strVidUrl = e.Entry.AlternateUri.Content;
                            }
                        }
                        catch (Exception ex)
                        {
                            m_strVidUrl = "";
                        }
                    }
                }
            }
            
            // in case of cancel, failure, success, set this to true
            m_bUploadComplete = true;
        }

        /// <summary>
        /// Runs on every Upload, replacing any earlier uploader with a new one that has the two
        /// handlers attached.
        /// </summary>
        private void EnsureRU()
        {
            // instantiate the ResumableUploader component
            m_ResumableUploader = new ResumableUploader(nUploadChunkSize);
            m_ResumableUploader.AsyncOperationCompleted += new AsyncOperationCompletedEventHandler(OnDone);
            m_ResumableUploader.AsyncOperationProgress += new AsyncOperationProgressEventHandler(OnProgress);
        }

        [ComVisible(true)]
        public int Upload(string strFileName, ref object[] strTags, string strDesc, string strKeyword, string strPrivate, string strTitle, string strFeaturedVidTag)
        {
            // Needs a valid OAuth2 access token and returns 1 otherwise; a return of 0 only means
            // the asynchronous insert has started, and the outcome is reported through
            // GetProgress.
            if (ValidateAccessToken() != true)
            {
                return (Error_GenericError);
            }

            // Cleared so that a poller does not see the URL from a previous upload.
            m_strVidUrl = "";

            m_YTUploadVideo = new Google.YouTube.Video();

            // instantiate the ResumableUploader component
            EnsureRU();

            if (!string.IsNullOrEmpty(strTitle))
            {
                m_YTUploadVideo.Title = strTitle;
            }

            if (!string.IsNullOrEmpty(strDesc))
            {
                m_YTUploadVideo.Description = strDesc;
            }

            if (!string.IsNullOrEmpty(strKeyword))
            {
                m_YTUploadVideo.Keywords = strKeyword;
            }

            // The keyword list starts with strKeyword when it was given; e.g. strKeyword "gear"
            // and strTags {"demo"} produce "gear,demo," followed by each m_SEUploadTags entry,
            // comma-separated.
            string strTagsCSV = m_YTUploadVideo.Keywords ?? "";

            ArrayList uploadTags = null;
            if (strTags != null)
            {
                // The foreach casts each element to string, so the caller's array must contain
                // strings.
                uploadTags = new ArrayList(strTags);
                foreach (string s in uploadTags)
                {
                    if (!string.IsNullOrEmpty(strTagsCSV))
                    {
                        strTagsCSV += ",";
                    }

                    strTagsCSV += s;
                }
            }

            // A comma is added only when the list is already non-empty, so an empty keyword and no
            // tags start the list directly with the first fixed tag.
            if (m_SEUploadTags != null)
            {
                foreach (string s in m_SEUploadTags)
                {
                    if (!string.IsNullOrEmpty(strTagsCSV))
                    {
                        strTagsCSV += ",";
                    }

                    strTagsCSV += s;
                }
            }

            m_YTUploadVideo.Keywords = strTagsCSV;

            // set the category to a value of "Tech" to make sure this video has
            // a category
            m_YTUploadVideo.Tags.Add(new Google.GData.Extensions.MediaRss.MediaCategory("Tech", "http://gdata.youtube.com/schemas/2007/categories.cat"));
            
            // insert feature video tag, if supplied any
            if (!string.IsNullOrEmpty(strFeaturedVidTag))
            {
                // A featured-video tag goes into the developer-tag scheme, which SearchVideos
                // queries when given the same tag.
                m_YTUploadVideo.Tags.Add(new Google.GData.Extensions.MediaRss.MediaCategory(strFeaturedVidTag, "http://gdata.youtube.com/schemas/2007/developertags.cat"));
            }
            
            // Note: In production, this is not a often used option to assign tags to vidoes;
            // It just fails at YouTube. By default, when we add related tags above, they tend
            // to be tagged right away for any video search (based on spot checks). But it should
            // be noted that this is not a best practice or recommended to do.
            // Ref: http://apiblog.youtube.com/2011/01/new-tagging-system-for-uploaded-videos.html

            m_YTUploadVideo.Tags.Add(new Google.GData.Extensions.MediaRss.MediaCategory(m_YTDevTag, "http://gdata.youtube.com/schemas/2007/developertags.cat"));

            // set the privacy setting, this doesn't have a special accessor
            m_YTUploadVideo.Private = (strPrivate == "private") ? true : false;
            // "private" sets Private; "unlisted" keeps Private false and adds a "list" permission
            // of "denied"; any other value uploads a public video.
            if (strPrivate == "unlisted")
            {
                // see: http://gdata.youtube.com/schemas/2007/accesscontrol.cat
                // see: http://gdata.youtube.com/schemas/2007/accesscontrol-mimetypes.txt
                m_YTUploadVideo.YouTubeEntry.AccessControls.Add(new
                    Google.GData.YouTube.YtAccessControl("list", "denied"));
            }

            // The MIME type is chosen from the file name's extension.
            string mimeType = MediaFileSource.GetContentTypeForFileName(strFileName);
            m_YTUploadVideo.MediaSource = new MediaFileSource(strFileName, mimeType);

            BranoRenClass.UserState state = new UserState();

            // Built from the current m_YTSettings and kept in m_YTRequest so that CancelUpload can
            // cancel through its service.
            m_YTRequest = new YouTubeRequest(m_YTSettings);
            // Both timeouts are raised so that a long upload is not cut off part way; the cast
            // assumes the service's request factory is a GDataRequestFactory.
            m_YTRequest.Settings.Timeout = -1;
            ((GDataRequestFactory)m_YTRequest.Service.RequestFactory).Timeout = 9999999; //Infinite timeout
            // These handlers update the fields that GetProgress reports.
            m_YTRequest.Service.AsyncOperationProgress += new AsyncOperationProgressEventHandler(OnProgress);
            m_YTRequest.Service.AsyncOperationCompleted += new AsyncOperationCompletedEventHandler(OnDone);

            // asynchronous upload
            m_YTRequest.Service.InsertAsync(new Uri("http://uploads.gdata.youtube.com/feeds/api/users/default/uploads"),
                 m_YTUploadVideo.AtomEntry, m_YTUploadVideo);
            
            // Reset for the new upload; GetProgress reports these values until the handlers change
            // them.
            m_nUploadProgress = 0;
            m_bUploadComplete = false;
            m_bUploadFailed = false;
            return (0);
        }

        [ComVisible(true)]
        public int Search(string strTag)
        {
            // This routine is superceeded; use SearchVideos instead
            return (4);
        }

        [ComVisible(true)]
        public int GetProgress(ref object nProgress, ref bool bComplete, ref object strUrl, ref bool bFailed)
        {
            // Copies the four upload fields set by Upload, OnProgress and OnDone; nProgress
            // receives the long percentage boxed as an object.
            nProgress = m_nUploadProgress;
            bComplete = m_bUploadComplete;
            bFailed = m_bUploadFailed;
            strUrl = m_strVidUrl;

            return (0);
        }

        [ComVisible(true)]
        public int CancelUpload()
        {
            // Uses the same video object that Upload gave as the user-state token, so it needs an
            // earlier Upload; OnDone then runs with Cancelled set.
            m_YTRequest.Service.CancelAsync(m_YTUploadVideo);

            return (0);
        }
        [ComVisible(true)]
        public int RemoveCachedComment(string strVidID)
        {
            try
            {
                // Makes the next GetComments call fetch the feed again; a missing key is ignored,
                // and an exception while the cache does not exist yet is swallowed.
                m_mapVidIDToComments.Remove(strVidID);
            }
            catch (Exception ex)
            {
            }
            return (0);
        }

        [ComVisible(true)]
        public int AddLike(string strVideoID)
        {
            // Needs a valid access token (returns 1 otherwise). The video entry is read, given a
            // "like" rating and posted to that entry's ratings link; request failures are passed
            // on to the caller.
            if (ValidateAccessToken() != true)
            {
                return (Error_GenericError);
            }

            // If you did not know already, you cannot add like/dislike using the
            // m_YTService.Insert method. Here's why:
            //   "The 'Insert' Operation

            //    Warning: Do not attempt to insert video like and favorites by
            //    sending POST requests to the default feed URLs described below.
            //    Likes and favorites are stored as special playlists in
            //    YouTube's internal representation, but they are not available
            //    via the external YouTube APIs."
            // Ref: http://code.google.com/apis/youtube/2.0/reference.html#Insert_Operations

            YouTubeRequest yourequest = new YouTubeRequest(m_YTSettings);
            
            // In Default Feed
            // Ref: http://code.google.com/apis/youtube/2.0/reference.html#Videos
            Uri videoEntryUrl = new Uri("http://gdata.youtube.com/feeds/api/videos/" + strVideoID);
            // The entry is read first because the ratings link it contains is where the rating
            // must be posted.
            Video ytEntry = yourequest.Retrieve<Video>(videoEntryUrl);

            ytEntry.YouTubeEntry.YtRating = new YtRating("like");            
            
            // inserting with RatingLinkUri does not have the users access token
            // so the like does not go to the user, but to the main account. For
            // To set likes / dislikes they should be entered with ratings link
            // ref: http://groups.google.com/group/youtube-api-gdata/browse_thread/thread/8aaeecd94ba57b43/460fa83e8eeb0709?lnk=gst&q=like+youtuberequest#460fa83e8eeb0709

            // In use Feed
            // Ref: http://code.google.com/apis/youtube/2.0/developers_guide_protocol_user_profiles.html#Video_Ratings
            yourequest.Insert<Video>(new Uri(ytEntry.YouTubeEntry.RatingsLink.Content), ytEntry);
            
            return (0);
        }

        [ComVisible(true)]
        public int AddDislike(string strVideoID)
        {
            // Same steps as AddLike, with a "dislike" rating.
            if (ValidateAccessToken() != true)
            {
                return (Error_GenericError);
            }

            YouTubeRequest yourequest = new YouTubeRequest(m_YTSettings);

            // In Default Feed
            // Ref: http://code.google.com/apis/youtube/2.0/reference.html#Videos
            Uri videoEntryUrl = new Uri("http://gdata.youtube.com/feeds/api/videos/" + strVideoID);
            Video ytEntry = yourequest.Retrieve<Video>(videoEntryUrl);

            ytEntry.YouTubeEntry.YtRating = new YtRating("dislike");

            // In use Feed
            // Ref: http://code.google.com/apis/youtube/2.0/developers_guide_protocol_user_profiles.html#Video_Ratings
            yourequest.Insert<Video>(new Uri(ytEntry.YouTubeEntry.RatingsLink.Content), ytEntry);

            return (0);
        }

        [ComVisible(true)]
        public int FlagAsInappropriate(string strVideoID)
        {
            // Needs a valid access token; it always files a complaint of type SPAM with empty text
            // to the video's complaint URI.
            if (ValidateAccessToken() != true)
            {
                return (Error_GenericError);
            }
            YouTubeRequest yourequest = new YouTubeRequest(m_YTSettings);
            Uri videoEntryUrl = new Uri("http://gdata.youtube.com/feeds/api/videos/" + strVideoID);
            Video ytEntry = yourequest.Retrieve<Video>(videoEntryUrl);

            Complaint complaint = new Complaint();
            complaint.Type = Google.GData.YouTube.ComplaintEntry.ComplaintType.SPAM;
            complaint.Content = "";
            yourequest.Insert<Complaint>(ytEntry.ComplaintUri, complaint);

            return (0);
        }

        [ComVisible(true)]
        public int PostComment(string strVideoID, string strComment)
        {
            // Returns 0 when the comment was created, and 1 when AddComment threw or returned
            // null; errors while reading the video entry are passed on to the caller.
            if (ValidateAccessToken() != true)
            {
                return (Error_GenericError);
            }

            YouTubeRequest yourequest = new YouTubeRequest(m_YTSettings);
            Uri videoEntryUrl = new Uri("http://gdata.youtube.com/feeds/api/videos/" + strVideoID);
            Video video = yourequest.Retrieve<Video>(videoEntryUrl);
            
            Comment newComment = new Comment();
            newComment.Content = strComment;

            Comment ytEntry = null;
            try
            {
                ytEntry = yourequest.AddComment(video, newComment);
            }
            catch (Exception ex)
            {
                ytEntry = null;
            }

            if (ytEntry != null)
            {
                return (0);
            }
            
            return (1);
        }

        [ComVisible(true)]
        public int GetAdditionalVideoData(string strVidID, ref object[] pVideoData)
        {
            // An empty ID returns 0 and leaves pVideoData unchanged; otherwise 1 is returned. The
            // entry is read with settings that carry only the developer key, without user
            // authentication.
            if (string.IsNullOrEmpty(strVidID))
            {
                return (0);
            }

            ArrayList ArrayData = new ArrayList();

            YouTubeRequestSettings ytSettings = new YouTubeRequestSettings(m_application, m_YTDevKey);
            YouTubeRequest yourequest = new YouTubeRequest(ytSettings);

            Uri videoEntryUrl = new Uri("http://gdata.youtube.com/feeds/api/videos/" + strVidID);
            Video video = yourequest.Retrieve<Video>(videoEntryUrl);
            if (video != null && video.YouTubeEntry != null)
            {
                // Each access control whose action is "comment" adds a pair, e.g. ["Comments",
                // "Allowed"]; any permission other than "allowed", such as "moderated", is
                // reported as "Denied".
                if (video.YouTubeEntry.AccessControls.Count > 0)
                {
                    foreach (YtAccessControl ac in video.YouTubeEntry.AccessControls)
                    {
                        if (ac.Action == "comment")
                        {
                            ArrayData.Add("Comments");
                            if (ac.Permission == "allowed")
                            {
                                ArrayData.Add("Allowed");
                            }
                            else
                            {
                                ArrayData.Add("Denied");
                            }
                        }
                    }
                }
            }
            pVideoData = ArrayData.ToArray();

            return (1);
        }

        [ComVisible(true)]
        public int GetComments(string strVidID, bool bRefresh, ref object[] pCommentsData)
        {
            // Returns 1 when the kept feed has been read through to its end and 0 when another
            // call would return more; each row of pCommentsData is [content, author, date].
            if (m_mapVidIDToComments == null)
            {
                m_mapVidIDToComments = new Dictionary<String,Feed<Comment>>();
            }


            Feed<Comment> feed = null;
            ArrayList Comments = new ArrayList();
            
            try
            {
                // With bRefresh true the cache is skipped; a video that is not cached throws
                // KeyNotFoundException, which is caught so that the feed is fetched below.
                if (bRefresh == false)
                {
                    feed = m_mapVidIDToComments[strVidID];
                }
            }
            catch (Exception ex)
            {
                feed = null;
            }
            
            // Reads the video, then its first comments feed, using unauthenticated settings, and
            // caches that feed.
            if (feed == null)
            {
                YouTubeRequestSettings ytSettings = new YouTubeRequestSettings(m_application, m_YTDevKey);
                YouTubeRequest yourequest = new YouTubeRequest(ytSettings);

                Uri videoEntryUrl = new Uri("http://gdata.youtube.com/feeds/api/videos/" + strVidID);
                Video video = yourequest.Retrieve<Video>(videoEntryUrl);
                feed = yourequest.GetComments(video);

                try
                {
                    m_mapVidIDToComments[strVidID] = feed;
                }
                catch (Exception ex)
                {
                }
            }
            
            int nCmtNumber = 0;         // read that many comments
            int nFeedCmtIndex = 0;      // each feed entry corresponds to a comment
            nFeedCmtIndex = 0;

            if (feed != null)
            {
                try
                {
                    // Up to PageSize entries are read by position; a read past the end throws and
                    // is caught, leaving the entry null so no row is added.
                    for (nCmtNumber = 0; nCmtNumber < feed.PageSize; nCmtNumber ++)
                    {
                        Google.YouTube.Comment entry = null;
                        try
                        {
                            entry = feed.Entries.ElementAt(nFeedCmtIndex);
                        }
                        catch (Exception ex)
                        {
                            string s = ex.Message;
                        }
                        // Advances even when the read failed, so after the loop the index equals
                        // PageSize.
                        nFeedCmtIndex ++;

                        ArrayList Comment = new ArrayList();
                        
                        if (entry != null)
                        {
                            try
                            {
                                Comment.Add(entry.Content);
                            }
                            catch (Exception ex)
                            {
                                Comment.Add("");
                            }

                            try
                            {
                                Comment.Add(entry.Author);
                            }
                            catch (Exception ex)
                            {
                                Comment.Add("");
                            }

                            try
                            {
                                // Formatted as the abbreviated month, the day without padding and
                                // the four-digit year.
                                Comment.Add( String.Format("{0:MMM d, yyyy}", entry.Updated) );
                            }
                            catch (Exception ex)
                            {
                                Comment.Add("");
                            }
                            
                            try
                            {
                                Comments.Add(Comment.ToArray());
                            }
                            catch (Exception ex)
                            {
                                Comments.Add("");
                            }
                        }
                    }

                    // This means: there is comment data left to read off
                    if (feed.AtomFeed.NextChunk != null)
                    {
                        // When the server reports a next chunk, it is fetched now and replaces the
                        // cached feed, so the next call with bRefresh false continues from that
                        // page.
                        YouTubeRequestSettings ytSettings = new YouTubeRequestSettings(m_application, m_YTDevKey);
                        YouTubeRequest yourequest = new YouTubeRequest(ytSettings);

                        Uri videoEntryUrl = new Uri(feed.AtomFeed.NextChunk);
                        feed = yourequest.Get<Comment>(videoEntryUrl);
                        try
                        {
                            m_mapVidIDToComments[strVidID] = feed;
                        }
                        catch (Exception ex)
                        {
                        }
                        // this is strange: first read with a query; get comments;
                        // traverse and get the next chunk; read from that chunk; but that returns zero comments
                        // until the next - next chunk gets read; here its read
                        nFeedCmtIndex = 0;
                    }
                }
                catch (Exception ex)
                {
                    string s = ex.Message;
                }
            }

            pCommentsData = Comments.ToArray();
            
            // Example without a next chunk: 7 entries and a PageSize of 25 leave the index at 25,
            // which is at least 7, so 1 is returned. After a next chunk is fetched the index is 0,
            // and 0 is returned if that chunk has entries.
            if (nFeedCmtIndex >= feed.Entries.Count())    // no more comments left: the feed kept is read to its end
            {
                return (1);
            }

            return (0);     // in any case, read next time if user clicks get-comments UI
        }

        [ComVisible(true)]
        public int GetNext(ref object[] pVidData, ref bool bHasMore)
        {
            // Needs m_Query from an earlier SearchVideos. Each call moves forward by m_iPageSize:
            // StartIndex 1, then 21, then 41.
            m_Query.StartIndex = m_Query.StartIndex + m_iPageSize;

            ArrayList Videos = new ArrayList();
            
            YouTubeRequestSettings ytSettings = new YouTubeRequestSettings(m_application, m_YTDevKey);
            YouTubeRequest yourequest = new YouTubeRequest(ytSettings);
            Feed<Video> videoFeed = yourequest.Get<Video>(m_Query);

            GetResults(ref videoFeed, ref Videos);
            
            pVidData = Videos.ToArray();

            // More pages exist when the total reaches the next start: with 45 results, a
            // StartIndex of 21 gives 41 <= 45, so true; at StartIndex 41, 61 > 45, so false.
            if (videoFeed.TotalResults >= (m_Query.StartIndex + m_iPageSize))
            {
                bHasMore = true;
            }
            else
            {
                bHasMore = false;
            }

            return (0);
        }

        [ComVisible(true)]
        public int GetPrev(ref object[] pVidData)
        {
            // Already on the first page (StartIndex 1 is below 20), so 1 is returned without a
            // request and pVidData is left unchanged.
            if (m_Query.StartIndex < m_iPageSize)
            {
                return (1);
            }

            m_Query.StartIndex = m_Query.StartIndex - m_iPageSize;
            
            ArrayList Videos = new ArrayList();

            YouTubeRequestSettings ytSettings = new YouTubeRequestSettings(m_application, m_YTDevKey);
            YouTubeRequest yourequest = new YouTubeRequest(ytSettings);
            Feed<Video> videoFeed = yourequest.Get<Video>(m_Query);

            GetResults(ref videoFeed, ref Videos);

            pVidData = Videos.ToArray();
            
            // Returns 1 once the page just fetched is the first one (e.g. moving from 21 back to
            // 1), so the caller knows there are no earlier pages; 0 means earlier pages remain.
            if (m_Query.StartIndex < m_iPageSize)
            {
                return (1);
            }

            return (0);
        }

        /// <summary>
        /// Appends one object[] per video in a fixed order: thumbnail URL, video ID, title, view
        /// count, author, likes, dislikes, media URL. Each slot has its own try block, so a failing
        /// field puts "" or "0" in place and the remaining fields are still read; the method always
        /// returns 0.
        /// </summary>
        private int GetResults(ref Feed<Video> videoFeed, ref ArrayList Videos)
        {
            foreach (Video entry in videoFeed.Entries)
            {
                ArrayList Video = new ArrayList();

                String vidID = entry.Id;

                YtRating ytRating = null;
                // YtRating can be null; the like and dislike slots below then throw and are
                // caught, giving "0".
                ytRating = entry.YouTubeEntry.YtRating;

                // first string will always be URL
                try
                {
                    // Only the first thumbnail is used; an empty list throws and is caught, giving
                    // "".
                    Video.Add(entry.Thumbnails[0].Url);
                }
                catch (Exception ex)
                {
                    Video.Add("");
                }

                // second string will always be vid ID
                try
                {
                    Video.Add(entry.VideoId);
                }
                catch (Exception ex)
                {
                    Video.Add("");
                }

                // third string will always be title
                try
                {
                    Video.Add(entry.Title);
                }
                catch (Exception ex)
                {
                    Video.Add("");
                }

                // fourth string will always be ViewCount
                try
                {
                    // A count below 1 is written as "0"; otherwise its decimal text.
                    if (entry.ViewCount < 1)
                    {
                        Video.Add("0");
                    }
                    else
                    {
                        Video.Add(entry.ViewCount.ToString());
                    }
                }
                catch (Exception ex)
                {
                    Video.Add("0");
                }

                // fifth string will always be author
                try
                {
                    Video.Add(entry.Author);
                }
                catch (Exception ex)
                {
                    Video.Add("");
                }

                // sixth string will always be number of likes
                try
                {
                    Video.Add(ytRating.NumLikes);
                }
                catch (Exception ex)
                {
                    Video.Add("0");
                }

                // seventh string will always be number of dislikes
                try
                {
                    Video.Add(ytRating.NumDislikes);
                }
                catch (Exception ex)
                {
                    Video.Add("0");
                }

                // Eighth string will always be Media Content Location, i.e. Vid URL

                // Note:
                // Google API and client librariers deprecated YouTube-specific MediaContent, ref:
                // http://code.google.com/apis/youtube/2.0/client-side-playback.html

                try
                {
                    // The loop breaks after its first pass, so at most one stream URL is added.
                    foreach (Google.GData.YouTube.MediaContent vidStream in entry.Contents)
                    {
                        Video.Add(vidStream.Url);
                        break;
                    }
                }
                catch (Exception ex)
                {
                    Video.Add("");
                }

                try
                {
                    Videos.Add(Video.ToArray());
                }
                catch (Exception ex)
                {
                    Video.Add("");
                }
            }
            return (0);
        }
        
        /// <summary>
        /// Appended to every search string as a quoted phrase.
        /// </summary>
        string[] m_SESearchTags = new string[] { "\"Solid Edge\"" };

        [ComVisible(true)]
        public int SearchVideos(string strKey, ref object[] pVidData, ref bool bHasMore,
                                    string strFeaturedVidTag, bool bQuality,
                                    bool bRating, bool bViewCount, bool bUploadedToday,
                                    bool bUpldWeek, bool bUpldMonth, bool bUpldFromSE)
        {
            // Builds a new m_Query on each call, so paging restarts from the first result.
            string tags = "";
            m_Query = new YouTubeQuery("https://gdata.youtube.com/feeds/api/videos");
            m_Query.StartIndex = 1;     // the service counts from 1

            // when user hits search button in a featured video tag tab, don't set additional
            // criteria in the YouTubeQuery; because doing so ensures that search results will have
            // intersection of user set criteria, and featured video tag. With this, we would simply
            // show featured videos of user chosen criteria.
            if (string.IsNullOrEmpty(strFeaturedVidTag))
            {
                // "If you do this, the results will be limited to content that is less than 20 minutes"
                // Ref: http://gdata.youtube.com/schemas/2007/keywords.cat

                // This controls categorizing the video as hd. Backwards compatible.
                if (bQuality)
                {
                    // Replaces any extra parameters with "hd=true".
                    m_Query.ExtraParameters = "hd=true";
                }

                if (bRating)
                {
                    if (!string.IsNullOrEmpty(m_Query.OrderBy))
                    {
                        m_Query.OrderBy += ", ";
                    }

                    // Sort keys are joined with ", "; with both rating and view count chosen,
                    // OrderBy becomes "rating, viewCount".
                    m_Query.OrderBy += "rating";
                }

                if (bViewCount)
                {
                    if (!string.IsNullOrEmpty(m_Query.OrderBy))
                    {
                        m_Query.OrderBy += ", ";
                    }

                    m_Query.OrderBy += "viewCount";
                }
            }
            else    // search within/ filtered only for the featured/leader vid tags
            {
                // Featured-tag searches are sorted only by publication time, and the quality,
                // rating and view-count options are ignored.
                m_Query.OrderBy += "published";
            }
            
            // Only one time window is used, checked in order month, week, today; e.g. with both
            // week and today set, the week window wins.
            if (bUpldMonth)
            {
                m_Query.Time = YouTubeQuery.UploadTime.ThisMonth;
            }
            else if (bUpldWeek)
            {
                m_Query.Time = YouTubeQuery.UploadTime.ThisWeek;
            }
            else if (bUploadedToday)
            {
                m_Query.Time = YouTubeQuery.UploadTime.Today;
            }
            else
            {
                m_Query.Time = YouTubeQuery.UploadTime.AllTime;
            }

            // The search text is strKey, a comma, then each m_SESearchTags entry; an empty key
            // leaves just the quoted phrase.
            tags = strKey;
            if (m_SESearchTags != null)
            {
                foreach (string s in m_SESearchTags)
                {
                    if (!string.IsNullOrEmpty(tags))
                    {
                        tags += ",";
                    }
                    tags += s;
                }
            }
            m_Query.Query = tags;
            // Strict safe search is applied to every query.
            m_Query.SafeSearch = YouTubeQuery.SafeSearchValues.Strict;

            // this is user-change controllable; in future, course corrections could be
            // done reactively
            m_Query.NumberToRetrieve = m_iPageSize;   

            // Add developer tag within String[] tags, only if strFeaturedVidTag is not null;
            // in which case, set this default page size and do not set tags;
            if (!string.IsNullOrEmpty(strFeaturedVidTag))
            {
                // if user had clicked on 'search' UI button to search for developer tags, we have to
                // search directly with the set index and count (available as properties in YouTubeQuery class)
                // Ref: http://gdata.youtube.com/schemas/2007/developertags.cat

                AtomCategory queryTag = new AtomCategory(strFeaturedVidTag, new AtomUri("http://gdata.youtube.com/schemas/2007/developertags.cat"));
                // Featured searches filter by the developer tag, fetch 10 per page and clear the
                // search text, so only the tag filter (plus the upload-time window and any
                // bUpldFromSE filter) limits the results.
                m_Query.Categories.Add(new QueryCategory(queryTag));

                m_Query.NumberToRetrieve = m_iFeaturedPageSize;

                // note that we do not want to be constrained by the global filter + these additional filters
                // only include videos that match the developerTag for the leader and featured dev namespace tags.
                m_Query.Query = "";                
            }

            // Adds the fixed developer tag that Upload attaches, limiting results to videos
            // uploaded through this component; with a featured tag as well, both categories are in
            // the query.
            if (bUpldFromSE)
            {
                AtomCategory queryTag = new AtomCategory(m_YTDevTag, new AtomUri("http://gdata.youtube.com/schemas/2007/developertags.cat"));
                m_Query.Categories.Add(new QueryCategory(queryTag));
            }
            
            YouTubeRequestSettings ytSettings = new YouTubeRequestSettings(m_application, m_YTDevKey);
            YouTubeRequest yourequest = new YouTubeRequest(ytSettings);

            Feed<Video> videoFeed = yourequest.Get<Video>(m_Query);
            ArrayList Videos = new ArrayList();

            GetResults(ref videoFeed, ref Videos);

            // Same test as GetNext: at StartIndex 1 with 20 per page, more results exist when
            // TotalResults is at least 21.
            if (videoFeed.TotalResults >= (m_Query.StartIndex + m_iPageSize))
            {
                bHasMore = true;
            }
            else
            {
                bHasMore = false;
            }

            pVidData = Videos.ToArray();
            return (0);
        }

        [ComVisible(true)]
        public void SetKeepMeSignedIn(bool bKeepSignedIn)
        {
            // Stored only in memory here; it is saved by the next StoreRefreshToken, which the
            // finalizer also calls.
            m_bKeepMeSignedIn = bKeepSignedIn;
        }

        [ComVisible(true)]
        public bool GetKeepMeSignedIn()
        {
            return (m_bKeepMeSignedIn);
        }


        private bool m_bKeepSignedIn;
        private bool m_bKeepMeSignedIn;   // keep this machine and user account signed in until manually signed out

        /// <summary>
        /// The pipe base name includes the process ID, so two host processes use different pipes;
        /// e.g. PID 4242 gives "BranoRen4242", and the first helper, at instance 1, listens on
        /// "BranoRen42421". Exceptions in the constructor are swallowed.
        /// </summary>
        public BranoRenClass()
        {
            try
            {
                // By default, we should always be logged off
                m_bLoggedIn = false;

                m_pipeName = "BranoRen" + Process.GetCurrentProcess().Id;
                m_pipeInstance = 0;
            }
            catch
            {
            }
         }

         // Init function after constructor is called... 
         //  put all DLL initializations that could throw exceptions here...

         [ComVisible(true)]
         public void InitSECOMComponent(string configFolder)
         {
             // Selects the settings key before KeepMeSignedIn is read, so this should run before
             // any token is loaded or stored.
             Properties.Settings.Default.SettingsKey = configFolder;
             // load m_bKeepMeSignedIn from the config file
             m_bKeepMeSignedIn = Properties.Settings.Default.KeepMeSignedIn;
         }

         /// <summary>
         /// Runs on the finalizer thread during garbage collection: it saves the current refresh
         /// token when keep-me-signed-in is on, and otherwise overwrites the stored token with an
         /// empty one.
         /// </summary>
         ~BranoRenClass()
         {
             if (m_bKeepMeSignedIn == false)
             {
                 StoreRefreshToken("");
             }
             else
             {
                 StoreRefreshToken(m_refToken);
             }
         }


        // Recording stuff here

        private string m_pipeName;
        // Mono on Unix has byte-mode pipes only: there a reply ends where the recorder closes the pipe.
        static readonly bool s_bMessagePipes = Environment.OSVersion.Platform == PlatformID.Win32NT;
        /// <summary>
        /// Counts helper launches; StartRecordingExe increments it, and every pipe connection uses
        /// the current value, so messages always go to the most recently launched helper.
        /// </summary>
        private int m_pipeInstance;
        static byte[] s_aditionalEntropy = { 0, 0, 0, 0, 0 };
        /// <summary>
        /// The one helper process this instance starts; a new one is launched only after it has
        /// exited.
        /// </summary>
        private Process m_proc = null;
        /// <summary>
        /// Static, so every instance shares it; set by EnableLogging and added to the helper's
        /// arguments only when a helper is launched.
        /// </summary>
        static string m_LogFileDir = "";

        /// <summary>
        /// True while recording and not paused; DrawBorder and ClearBorderIfDrawn act only while it
        /// is false.
        /// </summary>
        bool m_isRecInProgress = false;
        /// <summary>
        /// Window that outlines the capture region 10 pixels outside it: red while recording,
        /// yellow while paused.
        /// </summary>
        SERecordingBorder recordingBorder = null;

        [ComVisible(true)]
        public int SetRecordingParameters(int resolution, string codec)
        {
            return (4);
        }


        bool IsRecordingProcRunning()
        {
            // False when no helper has been started or it has exited.
            if (this.m_proc != null && this.m_proc.HasExited == false)
            {
                return true;
            }
            return false;
        }


        int StartRecordingExe()
        {
            // Does nothing while a helper is running. Otherwise the helper is started from the
            // application's base directory, with the pipe name under a new instance number as its
            // first argument.
            if (IsRecordingProcRunning() == false)
            {
                string exeName = "SERecordWrapper.exe";
                exeName = AppDomain.CurrentDomain.BaseDirectory + "\\" + exeName;
                
                ProcessStartInfo p2psi = new ProcessStartInfo();
                // Incremented before building the arguments, so the pipe name the helper is given
                // matches the one later connections will use.
                m_pipeInstance++;
                p2psi.Arguments = m_pipeName + m_pipeInstance.ToString();
                if (!string.IsNullOrEmpty(m_LogFileDir))
                {
                    // A directory "C:\logs" becomes the argument "C:\logs\\" in quotes; under the
                    // usual Windows argument rules two backslashes before a closing quote give
                    // one, so the helper receives C:\logs\ with a trailing separator.
                    p2psi.Arguments += " \"" + m_LogFileDir + "\\\\\"";
                }

                p2psi.FileName = exeName;
                p2psi.WindowStyle = ProcessWindowStyle.Hidden;
                p2psi.CreateNoWindow = false;
                // A hidden window style is requested for the helper.
                m_proc = Process.Start(p2psi);
            }
            return (0);
        }

        int SendMessageToRecordingExe(string msg)
        {
            // Opens a new connection for each message. It waits up to 5000 ms to connect, writes a
            // single line, and on Windows waits until the helper has read it before closing; I/O
            // and timeout errors are written to the console, and 0 is always returned.
            System.IO.Pipes.NamedPipeClientStream pipeClient = new System.IO.Pipes.NamedPipeClientStream(m_pipeName + m_pipeInstance.ToString());

            if (pipeClient != null)
            {
                try
                {
                    pipeClient.Connect(5000);

                    System.IO.StreamWriter writer = new System.IO.StreamWriter(pipeClient);
                    writer.WriteLine(msg);
                    writer.Flush();
                    if (s_bMessagePipes) pipeClient.WaitForPipeDrain();
                    pipeClient.Close();
                }
                catch (System.IO.IOException e)
                {
                    Console.WriteLine("ERROR: {0}", e.Message);
                }
                catch (TimeoutException e)
                {
                    Console.WriteLine("ERROR: {0}", e.Message);
                }
            }
            return 0;
        }

        string GetMessageFromRecordingExe(string msg)
        {
            // Sends one request line and reads the whole reply over the same connection; on an I/O
            // error or a connect timeout the error goes to the console and whatever was read,
            // possibly "", is returned.
            System.IO.Pipes.NamedPipeClientStream pipeClient = new System.IO.Pipes.NamedPipeClientStream(m_pipeName + m_pipeInstance.ToString());
            System.IO.StreamReader reader = new System.IO.StreamReader(pipeClient);
            System.IO.StreamWriter writer = new System.IO.StreamWriter(pipeClient);

            // the recording exe sends multiple lines as a single message
            string line = "";
            if (pipeClient != null)
            {
                try
                {
                    pipeClient.Connect(5000);
                    writer.WriteLine(msg);
                    writer.Flush();

                    // In message mode IsMessageComplete marks the end of the reply; in byte mode
                    // the loop instead runs until Read returns 0 when the helper closes the pipe.
                    if (s_bMessagePipes) pipeClient.ReadMode = System.IO.Pipes.PipeTransmissionMode.Message;
                    
                    int length;
                    // Reads 10 bytes at a time; 10 bytes decode to at most 10 characters, so the
                    // character buffer cannot overflow.
                    byte[] buffer = new byte[10];
                    char[] charBuffer = new char[10];

                    // The decoder keeps an incomplete UTF-8 sequence from one read and joins it
                    // with the next, so a character split between reads still decodes correctly.
                    System.Text.Decoder dec = System.Text.Encoding.UTF8.GetDecoder();
                    line = "";
                    do
                    {
                        length = pipeClient.Read(buffer, 0, buffer.Length);
                        int nchar = dec.GetChars(buffer, 0, length, charBuffer, 0);
                        line += new string(charBuffer, 0, nchar);
                    }
                    while (s_bMessagePipes ? !pipeClient.IsMessageComplete : length > 0);

                    dec.Reset();

                    if (s_bMessagePipes) pipeClient.WaitForPipeDrain();
                    pipeClient.Close();
                }
                catch (System.IO.IOException e)
                {
                    Console.WriteLine("ERROR: {0}", e.Message);
                }
                catch (TimeoutException e)
                {
                    Console.WriteLine("ERROR: {0}", e.Message);
                }
            }
            return line;
        }

        [ComVisible(true)]
        public int StartRecording(string videoFileName)
        {
            try
            {
                StartRecordingExe();
                if (IsRecordingProcRunning())
                {
                    m_isRecInProgress = true;
                    // The whole screen, at its own size.
                    System.Drawing.Rectangle screen = Screen.PrimaryScreen.Bounds;
                    SendMessageToRecordingExe("STR|" + videoFileName + "|" + screen.Left + "|" + screen.Top + "|" +
                        screen.Right + "|" + screen.Bottom + "|0|0||");
                }

                // Returns 0 whether or not the helper could be started; exceptions appear only in
                // a message box.
                return (Error_NoError);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return (Error_NoError);
        }

        [ComVisible(true)]
        public int StartRecordingWindow(string videoFileName, string captureWindowName,
                        int nOutWidth, int nOutHeight, string strVideoCodecName,
                        string strAudioInput)
        {
            StartRecordingExe();

            if (IsRecordingProcRunning())
            {
                m_isRecInProgress = true;

                // "STW" fields: file name, window name, output width and height, codec name, audio
                // input.
                SendMessageToRecordingExe("STW|" +
                    videoFileName + "|" + captureWindowName + "|" +
                    nOutWidth.ToString() + "|" + nOutHeight.ToString() + "|" +
                    strVideoCodecName + "|" + strAudioInput);
            }

            return (4);
        }

        [ComVisible(true)]
        public int StartRecordingRegion(string videoFileName, int left, int top, int right, int bottom,
                        int nOutWidth, int nOutHeight, string strVideoCodecName,
                        string strAudioInput)
        {
            StartRecordingExe();
            if (IsRecordingProcRunning())
            {
                m_isRecInProgress = true;

                // The border sits 10 pixels outside the region, e.g. left 100 and top 50 put its
                // corner at 90, 40, and it turns red to show that recording is in progress.
                if (recordingBorder == null)
                {
                    recordingBorder = new SERecordingBorder();
                    recordingBorder.Show();
                    recordingBorder.setSize(left - 10, top - 10, right + 10, bottom + 10);
                }
                if (recordingBorder != null)
                {
                    recordingBorder.setSize(left - 10, top - 10, right + 10, bottom + 10);
                    recordingBorder.UpdateBorderWithRed();
                }

                // Uses the same "STR" command as full-screen recording, but with the given region,
                // output size, codec and audio input.
                SendMessageToRecordingExe("STR|" +
                    videoFileName + "|" + left.ToString() + "|" + top.ToString() + "|" +
                    right.ToString() + "|" + bottom.ToString() + "|" + 
                    nOutWidth.ToString() + "|" + nOutHeight.ToString() + "|" +
                    strVideoCodecName + "|" + strAudioInput);
            }
            return (4);
        }


        [ComVisible(true)]
        public int StopRecording()
        {
            if (IsRecordingProcRunning())
            {
                m_isRecInProgress = false;

                // Sent as a request with a reply, so this call blocks until the helper answers
                // (the reply itself is discarded); "exit" then goes over a new connection.
                GetMessageFromRecordingExe("STOP|");

                SendMessageToRecordingExe("exit");

                if (recordingBorder != null)
                {
                    recordingBorder.Close();
                    recordingBorder = null;
                }
            }

            return (4);
        }


        [ComVisible(true)]
        public int Pause()
        {
            // Turns the border yellow and clears m_isRecInProgress so that DrawBorder and
            // ClearBorderIfDrawn act again; PAUSE is sent whether or not a border exists, and a
            // send failure is only written to the console.
            if (recordingBorder != null)
            {
                m_isRecInProgress = false;
                recordingBorder.UpdateBorderWithYellow();
            }

            SendMessageToRecordingExe("PAUSE|");
            return (4);
        }

        [ComVisible(true)]
        public int Resume()
        {
            // Turns the border red again and sets m_isRecInProgress, the reverse of Pause.
            if (recordingBorder != null)
            {
                m_isRecInProgress = true;
                recordingBorder.UpdateBorderWithRed();
            }

            SendMessageToRecordingExe("RESUME|");
            return (4);
        }

        [ComVisible(true)]
        public int GetFileSize(string strTag, ref object[] size)
        {
            // strTag is used as a file path; its length in bytes is returned as text in a
            // one-element array, and a missing file throws to the caller.
            double fsize = new FileInfo(strTag).Length;

            ArrayList fs = new ArrayList();
            fs.Add(fsize.ToString());

            size = fs.ToArray();

            return (4);
        }

        [ComVisible(true)]
        public int GetRecordArea(ref object[] size)
        {
            // The existing border is hidden so that it does not appear inside the selection
            // dialog.
            if (recordingBorder != null)
            {
                recordingBorder.Hide();
            }
            
            RegionSelector dlg = new RegionSelector();
            dlg.ShowDialog();

            string strLeft = "";
            string strTop = "";
            string strRight = "";
            string strBottom = "";

            dlg.GetSelRegion(ref strLeft, ref strTop, ref strRight, ref strBottom);
            
            // A selection with zero width or height shows the old border again, returns 0 and
            // leaves size unchanged.
            if (!IsAreaValid(Convert.ToInt32(strLeft), Convert.ToInt32(strTop),
                            Convert.ToInt32(strRight), Convert.ToInt32(strBottom)))
            {
                if (recordingBorder != null)
                {
                    recordingBorder.Show();
                }
                return (0);
            }

            // A valid selection replaces the old border: it is closed here and a new one is drawn
            // around the new region below.
            if (recordingBorder != null)
            {
                recordingBorder.Close();
                recordingBorder = null;
            }

            ArrayList fs = new ArrayList();
            fs.Add(strLeft);
            fs.Add(strTop);
            fs.Add(strRight);
            fs.Add(strBottom);

            // Returns the four edges exactly as the dialog gave them, as strings in the order
            // left, top, right, bottom.
            size = fs.ToArray();

            int left = 0;
            int top = 0;
            int right = 0;
            int bottom = 0;

            if (recordingBorder == null)
            {
                // A border is drawn only when all four strings parse as integers.
                if  ( (Int32.TryParse(strLeft, out left))
                      && (Int32.TryParse(strTop, out top))
                      && (Int32.TryParse(strRight, out right))
                      && (Int32.TryParse(strBottom, out bottom)) )
                {
                    recordingBorder = new SERecordingBorder();
                    recordingBorder.Show();
                    recordingBorder.setSize(left - 10, top - 10, right + 10, bottom + 10);
                }
            }

            return (4);
        }

        [ComVisible(true)]
        public int GetAudioDevices(ref object[] AudioIns, ref object CurrentAudioDevice)
        {
            // Starts the helper if needed. The reply is '|'-separated, with the current device in
            // the second-to-last field. E.g. "Mic A|Mic B|Mic B|" splits into 4 fields: indexes 0
            // and 1 become AudioIns, index 2 (size-2) becomes CurrentAudioDevice, and the empty
            // last field is dropped.
            StartRecordingExe();

            if (IsRecordingProcRunning())
            {
                // should not send multiple messages at the same time (heads up)
                String result = GetMessageFromRecordingExe("GETAUDIOIN|");

                String[] strArray = result.Split('|');
                var size = strArray.Count();

                ArrayList ArrayData = new ArrayList();

                // An empty reply splits into a single field, so the loop never runs: AudioIns
                // becomes empty and CurrentAudioDevice keeps the caller's value.
                for (int Index = 0; Index < size - 1; Index++)
                {
                    if (Index == size - 2)
                    {
                        CurrentAudioDevice = strArray[Index];
                        break;
                    }

                    ArrayData.Add(strArray[Index]);
                }
                AudioIns = ArrayData.ToArray();                
            }

            return (4);
        }


        [ComVisible(true)]
        public int GetVideoCodecs(ref object[] VideoCodecs, ref object CurrentVideoCodec)
        {
            // Same request and parsing as GetAudioDevices, for the codec list; the second-to-last
            // field is the current codec.
            StartRecordingExe();

            if (IsRecordingProcRunning())
            {
                // should not send multiple messages at the same time (heads up)
                string result = GetMessageFromRecordingExe("GETVIDEOCODECS|");

                String[] strArray = result.Split('|');
                var size = strArray.Count();

                ArrayList ArrayData = new ArrayList();

                for (int Index = 0; Index < size-1; Index++)
                {
                    if (Index == size-2)
                    {
                        CurrentVideoCodec = strArray[Index];
                        break;
                    }

                    ArrayData.Add(strArray[Index]);
                }
                VideoCodecs = ArrayData.ToArray();
            }

            return (4);
        }

        [ComVisible(true)]
        public int CleanUp()
        {
            // Starts the helper if none is running and then sends it "exit|".
            StartRecordingExe();

            if (IsRecordingProcRunning())
            {
                // should not send multiple messages at the same time (heads up)
                SendMessageToRecordingExe("exit|");
            }

            return (4);
        }

        [ComVisible(true)]
        public void ClearBorderIfDrawn()
        {
            // The border is only hidden, not closed, so a later DrawBorder can show it again.
            if (m_isRecInProgress == false)
            {
                if (recordingBorder != null)
                {
                    recordingBorder.Hide();
                }
            }
        }

        bool IsAreaValid(int left, int top, int right, int bottom)
        {
            // Only zero width or zero height is rejected; e.g. (10, 10, 10, 50) is invalid, while
            // reversed edges such as left 50 and right 10 pass.
            bool isValid = true;

            if (left == right || top == bottom)
            {
                isValid = false;
            }

            return (isValid);
        }

        [ComVisible(true)]
        public void DrawBorder(int left, int top, int right, int bottom)
        {
            // Acts only when not recording. The first call creates the border and shows it around
            // the area; later calls resize and show it only while it is hidden, so a visible
            // border keeps its position.
            if (m_isRecInProgress == false)
            {
                if (IsAreaValid(left, top, right, bottom) == false)
                {
                    return;
                }

                if (recordingBorder == null)
                {
                    recordingBorder = new SERecordingBorder();
                    recordingBorder.Show();
                    recordingBorder.setSize(left - 10, top - 10, right + 10, bottom + 10);
                    return;
                }

                if (recordingBorder.Visible == false)
                {
                    recordingBorder.setSize(left - 10, top - 10, right + 10, bottom + 10);
                    recordingBorder.Show();
                }
            }

        }

        [ComVisible(true)]
        public void EnableLogging(string strLogFileDir)
        {
            // The directory is turned into a full path, relative paths resolving against the
            // current directory, and passed to DevLog; a helper that is already running does not
            // receive it, since it is passed only on launch.
            if (!string.IsNullOrEmpty(strLogFileDir))
            {
                m_LogFileDir = strLogFileDir;
                DirectoryInfo dllDir = new DirectoryInfo(m_LogFileDir);
                m_LogFileDir = dllDir.FullName;

                DevLog.SetLogFolder(m_LogFileDir);
            }
        }

        void InitObject()
        {
        }
    }
}
