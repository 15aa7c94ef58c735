/*
 * Reads files from, and lists names in, one remote directory given by an address, with optional
 * credentials. ReadFile opens a stream through a WebClient built once in the constructor. GetFiles
 * sends a new directory-listing request on each call and keeps only names that pass the wildcard
 * filters in Matches. Neither path throws on failure: ReadFile returns null, and GetFiles returns
 * the names it collected before the failure. Dispose releases the shared client.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;

namespace AlleVia.Common.Archive
{
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public class Ftp : IArchive, IDisposable
    {
        #region Inner data

        private string _address;
        private string _username;
        private string _password;
        private WebClient _client;

        #endregion

        #region constructors

        /// <summary>
        /// Passes empty strings as user name and password, so credentials are still set on the
        /// client and on every listing request.
        /// </summary>
        public Ftp(string address) : this(address, string.Empty, string.Empty)
        {
        }

        public Ftp(string address, string username, string password)
        {
            _address = address;
            _username = username;
            _password = password;

            // Every ReadFile call shares this client and its credentials, and Dispose releases it.
            _client = new WebClient();
            _client.Credentials = new NetworkCredential(username, password);
        }

        #endregion

        #region IArchive

        public System.IO.Stream ReadFile(string filename)
        {
            try
            {
                // The URL is the address, a slash and the name, so address X and name a.txt give
                // X/a.txt, and an address that ends in a slash gets a double slash; the caller
                // must close the returned stream.
                return _client.OpenRead(_address + "/" + filename);
            }
            catch (Exception)
            {
            }

            // Reached only when opening fails, so callers must check for null.
            return null;
        }

        public void Load()
        {
            Log.Write("FTP codec for {0} created.", _address);
        }

        public string[] GetFiles(IEnumerable<string> filters)
        {
            List<string> l = new List<string>();

            // Get the object used to communicate with the server.
            try
            {
                // Each call builds its own request from the stored user name and password, because
                // an FtpWebRequest can be sent only once.
                FtpWebRequest request = WebRequest.Create(_address) as FtpWebRequest;
                request.Method = WebRequestMethods.Ftp.ListDirectory;

                request.Credentials = new NetworkCredential(_username, _password);
                // Closes the control connection after the listing instead of keeping it open for
                // reuse.
                request.KeepAlive = false;

                using (FtpWebResponse response = request.GetResponse() as FtpWebResponse)
                {
                    using (Stream responseStream = response.GetResponseStream())
                    {
                        using (StreamReader reader = new StreamReader(responseStream))
                        {
                            while (!reader.EndOfStream)
                            {
                                string line = reader.ReadLine();
                                if (Matches(line, filters))
                                {
                                    l.Add(line);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
            }

            // If the request fails before any line is read, the array is empty; if it fails
            // partway, only the names already read are returned.
            return l.ToArray();
        }

        /// <summary>
        /// Turns each filter into a regex matched against the whole name, ignoring case, where *
        /// stands for any run of characters, ? for one character, and all other characters match
        /// literally. A null filter list accepts every name, and so does an empty one, because any
        /// stays false and the method returns true.
        /// </summary>
        private static bool Matches(string name, IEnumerable<string> filters)
        {
            if (filters == null)
            {
                return true;
            }

            bool any = false;
            foreach (string f in filters)
            {
                any = true;
                // Example: filter *.TXT is escaped to \*\.TXT and becomes ^.*\.TXT$, which matches
                // report.txt but not report.txt.bak.
                string pattern = "^" + Regex.Escape(f).Replace("\\*", ".*").Replace("\\?", ".") + "$";
                if (Regex.IsMatch(name, pattern, RegexOptions.IgnoreCase))
                {
                    return true;
                }
            }

            return !any;
        }

        public string Name
        {
            get { return _address; }
        }
        #endregion
        #region IDisposable Members

        public void Dispose()
        {
            _client.Dispose();
        }

        #endregion
    }
}
