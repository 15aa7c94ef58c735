// Stand-in for the GData client library (Google.GData.Client), only the members that 019_BranoRen calls. Sign-in is
// not rebuilt: an access code names an account of accounts.txt and gives a token (a code that names none is refused);
// a refresh needs a token the store issued.
// Requests never go to a host: they read and write the local store (Store.cs).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Threading;
using System.Xml.Linq;
using Google.GData.YouTube;
using Google.YouTube;

namespace Google.GData.Client
{
    public class AtomUri
    {
        public AtomUri(string content) { Content = content; }
        public string Content { get; set; }
    }

    public class AtomCategory
    {
        internal readonly string Term;
        /// <summary>
        /// The scheme argument is dropped here, whereas the library keeps it as the category's
        /// Scheme.
        /// </summary>
        public AtomCategory(string term, AtomUri scheme) { Term = term; }
    }

    public class QueryCategory
    {
        internal readonly AtomCategory Category;
        public QueryCategory(AtomCategory category) { Category = category; }
    }

    public class AtomEntry
    {
        public AtomUri AlternateUri { get; set; }
    }

    public class AtomFeed
    {
        public string NextChunk { get; internal set; }
    }

    public class Feed<T>
    {
        public int TotalResults { get; internal set; }
        public int PageSize { get; internal set; }
        public IEnumerable<T> Entries { get; internal set; }
        public AtomFeed AtomFeed { get; internal set; }
    }

    public class GDataRequestException : Exception
    {
        public GDataRequestException(string message) : base(message) { }
        public WebResponse Response { get; set; }
    }

    public class GDataRequestFactory
    {
        /// <summary>
        /// The user agent is ignored and Timeout is only stored, since no request is ever sent,
        /// whereas the library applies both to its HTTP requests.
        /// </summary>
        public GDataRequestFactory(string userAgent) { }
        public int Timeout { get; set; }
    }

    public class GOAuth2RequestFactory : GDataRequestFactory
    {
        /// <summary>
        /// The service name and the parameters are ignored here, whereas the library's factory adds
        /// the access token from the parameters to each request it makes.
        /// </summary>
        public GOAuth2RequestFactory(string service, string applicationName, OAuth2Parameters parameters) : base(applicationName) { }
    }

    public class OAuth2Parameters
    {
        public string ClientId { get; set; }
        public string ClientSecret { get; set; }
        public string RedirectUri { get; set; }
        public string Scope { get; set; }
        public string ApprovalPrompt { get; set; }
        public string ResponseType { get; set; }
        public string AccessType { get; set; }
        public string RefreshToken { get; set; }
        public string AccessToken { get; set; }
        public string AccessCode { get; set; }
        public DateTime TokenExpiry { get; set; }
    }

    public static class OAuthUtil
    {
        // The sign-in page would be the store's; none is served here.
        public static string CreateOAuth2AuthorizationUrl(OAuth2Parameters p)
        {
            return new Uri(Path.Combine(Store.Folder, "oauth2", "auth")).AbsoluteUri +
                "?client_id=" + Uri.EscapeDataString(p.ClientId) + "&redirect_uri=" + Uri.EscapeDataString(p.RedirectUri) +
                "&scope=" + Uri.EscapeDataString(p.Scope) + "&response_type=" + p.ResponseType +
                "&access_type=" + p.AccessType + "&approval_prompt=" + p.ApprovalPrompt;
        }

        public static void GetAccessToken(OAuth2Parameters p)
        {
            if (string.IsNullOrEmpty(p.AccessCode) || Store.AccountNames(p.AccessCode) == null)
                throw new GDataRequestException("invalid_grant: the access code names no account");
            p.AccessToken = Store.NewToken(p.AccessCode);
            p.RefreshToken = Store.NewToken(p.AccessCode);
            p.TokenExpiry = DateTime.Now.AddHours(1);
        }

        public static void RefreshAccessToken(OAuth2Parameters p)
        {
            string account = Store.AccountOf(p.RefreshToken);
            if (account == null)
                throw new GDataRequestException("invalid_grant: unknown refresh token");
            p.AccessToken = Store.NewToken(account);
            p.TokenExpiry = DateTime.Now.AddHours(1);
        }
    }

    public class MediaFileSource
    {
        internal readonly string FileName;
        internal readonly string ContentType;

        public MediaFileSource(string fileName, string mimeType)
        {
            FileName = fileName;
            ContentType = mimeType;
        }

        public static string GetContentTypeForFileName(string fileName)
        {
            switch (Path.GetExtension(fileName).ToLowerInvariant())
            {
                case ".avi": return "video/avi";
                case ".wmv": return "video/x-ms-wmv";
                case ".mp4": return "video/mp4";
                case ".mov": return "video/quicktime";
                case ".mpg": case ".mpeg": return "video/mpeg";
                default: return "application/octet-stream";
            }
        }
    }

    public class AsyncOperationProgressEventArgs : ProgressChangedEventArgs
    {
        public AsyncOperationProgressEventArgs(long position, long completeSize, object userState)
            : base(completeSize == 0 ? 100 : (int)(position * 100 / completeSize), userState)
        {
            Position = position;
            CompleteSize = completeSize;
        }
        public long Position { get; private set; }
        public long CompleteSize { get; private set; }
    }

    public class AsyncOperationCompletedEventArgs : AsyncCompletedEventArgs
    {
        public AsyncOperationCompletedEventArgs(AtomEntry entry, Exception error, bool cancelled, object userState)
            : base(error, cancelled, userState)
        {
            Entry = entry;
        }
        public AtomEntry Entry { get; private set; }
    }

    public delegate void AsyncOperationProgressEventHandler(object sender, AsyncOperationProgressEventArgs e);
    public delegate void AsyncOperationCompletedEventHandler(object sender, AsyncOperationCompletedEventArgs e);

    public class Service
    {
        readonly Dictionary<object, bool> cancelled = new Dictionary<object, bool>();
        string authToken;
        string user;

        public Service(string applicationName) { RequestFactory = new GDataRequestFactory(applicationName); }

        public GDataRequestFactory RequestFactory { get; set; }
        public event AsyncOperationProgressEventHandler AsyncOperationProgress;
        public event AsyncOperationCompletedEventHandler AsyncOperationCompleted;

        public void SetAuthenticationToken(string token) { authToken = token; }

        /// <summary>
        /// The password is dropped and never checked, so QueryClientLoginToken issues a token for
        /// the user name alone, whereas the library signs in with both.
        /// </summary>
        public void setUserCredentials(string username, string password) { user = username; }

        public string QueryClientLoginToken()
        {
            return authToken = Store.NewToken(user);
        }

        internal string Account()
        {
            string account = Store.AccountOf(authToken);
            if (account == null)
                throw new GDataRequestException("Authorization required");
            return account;
        }

        // The signed-in account's profile (.../users/default).
        public AtomEntry Get(string entryUri)
        {
            // entryUri is ignored, so any address gives the signed-in account's profile, unlike
            // the library, which fetches the entry at that address.
            string account = Account();
            string[] names = Store.AccountNames(account);
            return new ProfileEntry { UserName = account, Firstname = names?[1], Lastname = names?[2] };
        }

        // Uploads the entry's media file into the store in chunks, reporting progress, as an asynchronous operation.
        public void InsertAsync(Uri feedUri, AtomEntry entry, object userData)
        {
            // feedUri is ignored here, whereas the library posts the entry to that feed.
            AsyncOperation op = AsyncOperationManager.CreateOperation(userData);
            lock (cancelled)
                cancelled[userData] = false;
            ThreadPool.QueueUserWorkItem(_ => Upload(((YouTubeEntry)entry).Video, op));
        }

        public void CancelAsync(object userData)
        {
            lock (cancelled)
                if (cancelled.ContainsKey(userData))
                    cancelled[userData] = true;
        }

        void Upload(Video video, AsyncOperation op)
        {
            string id = Store.NewVideoId();
            string folder = Store.VideoFolder(id);
            try
            {
                string account = Account();
                string target = Path.Combine(folder, Path.GetFileName(video.MediaSource.FileName));
                Directory.CreateDirectory(folder);
                using (FileStream input = File.OpenRead(video.MediaSource.FileName))
                using (FileStream output = File.Create(target))
                {
                    byte[] buffer = new byte[64 * 1024];
                    int n;
                    while ((n = input.Read(buffer, 0, buffer.Length)) > 0)
                    {
                        bool stop;
                        lock (cancelled)
                            stop = cancelled[op.UserSuppliedState];
                        if (stop)
                        {
                            output.Close();
                            Directory.Delete(folder, true);
                            Complete(op, null, null, true);
                            return;
                        }
                        output.Write(buffer, 0, n);
                        long position = output.Position, size = input.Length;
                        op.Post(s => AsyncOperationProgress?.Invoke(this, new AsyncOperationProgressEventArgs(position, size, op.UserSuppliedState)), null);
                    }
                }
                video.VideoId = id;
                video.Author = account;
                video.Published = DateTime.UtcNow;
                video.Contents.Add(new MediaContent { Url = new Uri(target).AbsoluteUri });
                lock (Store.Sync)
                    Store.Save(video.ToStore(video.MediaSource.ContentType));
                video.YouTubeEntry.AlternateUri = new AtomUri(new Uri(target).AbsoluteUri);
                Complete(op, video.YouTubeEntry, null, false);
            }
            catch (Exception ex)
            {
                if (Directory.Exists(folder))
                    Directory.Delete(folder, true);
                Complete(op, null, ex, false);
            }
        }

        void Complete(AsyncOperation op, AtomEntry entry, Exception error, bool wasCancelled)
        {
            lock (cancelled)
                cancelled.Remove(op.UserSuppliedState);
            op.PostOperationCompleted(s => AsyncOperationCompleted?.Invoke(this, new AsyncOperationCompletedEventArgs(entry, error, wasCancelled, op.UserSuppliedState)), null);
        }
    }
}

namespace Google.GData.Client.ResumableUpload
{
    // 019 builds one and subscribes to its events, but uploads through Service.InsertAsync.
    public class ResumableUploader
    {
        /// <summary>
        /// The chunk size is ignored and neither event is ever raised here, whereas the library's
        /// uploader sends media in chunks of that many megabytes and raises both events.
        /// </summary>
        public ResumableUploader(int chunkSizeMB) { }
        public event AsyncOperationProgressEventHandler AsyncOperationProgress;
        public event AsyncOperationCompletedEventHandler AsyncOperationCompleted;
    }
}
