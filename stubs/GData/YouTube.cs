// Stand-in for the GData YouTube client library (Google.GData.YouTube, Google.GData.Extensions.MediaRss and
// Google.YouTube), only the members that 019_BranoRen calls, over the local store of Store.cs: uploads, searches
// (query, order, upload time, paging, developer tags), ratings, comments and complaints.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using System.Web;
using System.Xml.Linq;
using Google.GData.Client;
using Google.GData.Extensions.MediaRss;
using Google.GData.YouTube;

namespace Google.GData.Extensions.MediaRss
{
    public class MediaCategory
    {
        internal readonly string Term, Scheme;
        public MediaCategory(string term, string scheme) { Term = term; Scheme = scheme; }
    }

    public class MediaThumbnail
    {
        public string Url { get; set; }
    }
}

namespace Google.GData.YouTube
{
    public class YouTubeService : Service
    {
        public YouTubeService(string applicationName) : base(applicationName) { }
        /// <summary>
        /// The developer key is ignored in this stub, whereas the library's YouTubeService sends it
        /// with each request to identify the application.
        /// </summary>
        public YouTubeService(string applicationName, string developerKey) : base(applicationName) { }
    }

    public class YouTubeEntry : AtomEntry
    {
        internal Google.YouTube.Video Video;
        public List<YtAccessControl> AccessControls { get; } = new List<YtAccessControl>();
        public YtRating YtRating { get; set; }
        public AtomUri RatingsLink { get; internal set; }
    }

    public class ProfileEntry : AtomEntry
    {
        public string Firstname { get; set; }
        public string Lastname { get; set; }
        public string UserName { get; set; }
    }

    public class YtAccessControl
    {
        public YtAccessControl(string action, string permission) { Action = action; Permission = permission; }
        public string Action { get; set; }
        public string Permission { get; set; }
    }

    public class YtRating
    {
        internal readonly string Value;
        public YtRating(string value) { Value = value; }
        public int NumLikes { get; set; }
        public int NumDislikes { get; set; }
    }

    public class ComplaintEntry
    {
        public enum ComplaintType { PORN, VIOLENCE, HATE, DANGEROUS, RIGHTS, SPAM }
    }

    public class MediaContent
    {
        public string Url { get; set; }
    }

    public class YouTubeQuery
    {
        public enum UploadTime { AllTime, Today, ThisWeek, ThisMonth }
        /// <summary>
        /// SafeSearch is kept but never read in this stub, so searches return restricted and
        /// unrestricted videos alike, unlike the library, which passes it to the service as a
        /// filter.
        /// </summary>
        public enum SafeSearchValues { None, Moderate, Strict }

        /// <summary>
        /// The base URI is ignored in this stub, and every query searches the whole local store; in
        /// the library it names the feed that the query is run against.
        /// </summary>
        public YouTubeQuery(string baseUri) { }
        public int StartIndex { get; set; }
        public int NumberToRetrieve { get; set; }
        /// <summary>
        /// ExtraParameters are never read in this stub, while the library appends them to the
        /// request URI.
        /// </summary>
        public string ExtraParameters { get; set; }
        public string OrderBy { get; set; }
        public string Query { get; set; }
        public UploadTime Time { get; set; }
        public SafeSearchValues SafeSearch { get; set; }
        public List<QueryCategory> Categories { get; } = new List<QueryCategory>();
    }
}

namespace Google.YouTube
{
    public class YouTubeRequestSettings
    {
        internal readonly string Application, User, Password;
        /// <summary>
        /// The developer key is dropped in this stub, unlike the library, which keeps it and sends
        /// it with the requests made under these settings.
        /// </summary>
        public YouTubeRequestSettings(string applicationName, string developerKey) { Application = applicationName; }
        public YouTubeRequestSettings(string applicationName, string developerKey, string userName, string password)
        {
            Application = applicationName;
            User = userName;
            Password = password;
        }
        /// <summary>
        /// Timeout is stored but never read in this stub, so no request ever times out; in the
        /// library it limits how long a request may take.
        /// </summary>
        public int Timeout { get; set; }
        public OAuth2Parameters OAuth2Parameters { get; set; }
    }

    public class Video
    {
        const string VideoUri = "http://gdata.youtube.com/feeds/api/videos/";

        public Video() { YouTubeEntry = new YouTubeEntry { Video = this }; }

        public string Id { get { return "tag:youtube.com,2008:video:" + VideoId; } }
        public string VideoId { get; internal set; }
        public string Title { get; set; }
        public string Description { get; set; }
        public string Keywords { get; set; }
        public string Author { get; internal set; }
        public int ViewCount { get; internal set; }
        public bool Private { get; set; }
        public List<MediaCategory> Tags { get; } = new List<MediaCategory>();
        public YouTubeEntry YouTubeEntry { get; private set; }
        public AtomEntry AtomEntry { get { return YouTubeEntry; } }
        /// <summary>
        /// Thumbnails stays empty in this stub, because FromStore never adds any, while videos from
        /// the library carry thumbnail links.
        /// </summary>
        public List<MediaThumbnail> Thumbnails { get; } = new List<MediaThumbnail>();
        public List<MediaContent> Contents { get; } = new List<MediaContent>();
        public MediaFileSource MediaSource { get; set; }
        public Uri ComplaintUri { get { return new Uri(VideoUri + VideoId + "/complaints"); } }
        internal DateTime Published;

        internal XElement ToStore(string contentType)
        {
            return new XElement("video",
                new XAttribute("id", VideoId), new XAttribute("author", Author),
                new XAttribute("published", Published.ToString("o")), new XAttribute("private", Private),
                new XAttribute("views", ViewCount), new XAttribute("mime", contentType ?? ""),
                new XAttribute("url", Contents[0].Url),
                new XElement("title", Title ?? ""), new XElement("description", Description ?? ""),
                new XElement("keywords", Keywords ?? ""),
                Tags.Select(t => new XElement("category", new XAttribute("term", t.Term), new XAttribute("scheme", t.Scheme ?? ""))),
                YouTubeEntry.AccessControls.Select(a => new XElement("access", new XAttribute("action", a.Action), new XAttribute("permission", a.Permission))));
        }

        internal static Video FromStore(XElement x)
        {
            Video v = new Video
            {
                VideoId = (string)x.Attribute("id"), Author = (string)x.Attribute("author"),
                Published = DateTime.Parse((string)x.Attribute("published"), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind),
                Private = (bool)x.Attribute("private"), ViewCount = (int)x.Attribute("views"),
                Title = (string)x.Element("title"), Description = (string)x.Element("description"),
                Keywords = (string)x.Element("keywords"),
            };
            v.Tags.AddRange(x.Elements("category").Select(c => new MediaCategory((string)c.Attribute("term"), (string)c.Attribute("scheme"))));
            v.YouTubeEntry.AccessControls.AddRange(x.Elements("access").Select(a => new YtAccessControl((string)a.Attribute("action"), (string)a.Attribute("permission"))));
            v.YouTubeEntry.YtRating = new YtRating(null)
            {
                NumLikes = x.Elements("rating").Count(r => (string)r.Attribute("value") == "like"),
                NumDislikes = x.Elements("rating").Count(r => (string)r.Attribute("value") == "dislike"),
            };
            v.YouTubeEntry.RatingsLink = new AtomUri(VideoUri + v.VideoId + "/ratings");
            v.Contents.Add(new MediaContent { Url = (string)x.Attribute("url") });
            return v;
        }
    }

    public class Comment
    {
        public string Content { get; set; }
        public string Author { get; set; }
        public DateTime Updated { get; set; }
    }

    public class Complaint
    {
        public ComplaintEntry.ComplaintType Type { get; set; }
        public string Content { get; set; }
    }

    public class YouTubeRequest
    {
        const int CommentPageSize = 25;

        public YouTubeRequest(YouTubeRequestSettings settings)
        {
            Settings = settings;
            Service = new YouTubeService(settings.Application);
            if (settings.OAuth2Parameters != null)
            {
                Service.RequestFactory = new GOAuth2RequestFactory("youtube", settings.Application, settings.OAuth2Parameters);
                Service.SetAuthenticationToken(settings.OAuth2Parameters.AccessToken);
            }
            else if (settings.User != null)
            {
                Service.setUserCredentials(settings.User, settings.Password);
                Service.QueryClientLoginToken();
            }
        }

        public YouTubeRequestSettings Settings { get; private set; }
        public YouTubeService Service { get; private set; }

        // A fetch of one video's entry counts as a view of it.
        public T Retrieve<T>(Uri entryUri)
        {
            // Only Video entries can be retrieved in this stub; any other type throws, whereas the
            // library's Retrieve works for its other entry types too.
            if (typeof(T) != typeof(Video))
                throw new NotImplementedException();
            XElement x = Store.Update(Store.IdFromUri(entryUri), v => v.SetAttributeValue("views", (int)v.Attribute("views") + 1));
            return (T)(object)Video.FromStore(x);
        }

        // A rating (the entry's YtRating) to .../ratings, or a complaint to .../complaints.
        public T Insert<T>(Uri feedUri, T entry)
        {
            string account = Service.Account();
            string id = Store.IdFromUri(feedUri);
            if (entry is Video video)
            {
                return (T)(object)Video.FromStore(Store.Update(id, v =>
                {
                    v.Elements("rating").Where(r => (string)r.Attribute("account") == account).Remove();
                    v.Add(new XElement("rating", new XAttribute("account", account), new XAttribute("value", video.YouTubeEntry.YtRating.Value)));
                }));
            }
            if (entry is Complaint complaint)
            {
                Store.Update(id, v => v.Add(new XElement("complaint", new XAttribute("account", account),
                    new XAttribute("type", complaint.Type), complaint.Content ?? "")));
                return entry;
            }
            throw new NotImplementedException();
        }

        public Comment AddComment(Video video, Comment comment)
        {
            Comment added = new Comment { Content = comment.Content, Author = Service.Account(), Updated = DateTime.Now };
            Store.Update(video.VideoId, v => v.Add(new XElement("comment", new XAttribute("author", added.Author),
                new XAttribute("updated", added.Updated.ToString("o")), added.Content)));
            return added;
        }

        public Feed<Comment> GetComments(Video video)
        {
            return Comments(video.VideoId, 1, CommentPageSize);
        }

        // The next chunk of a comments feed: .../videos/<id>/comments?start-index=N&max-results=M
        public Feed<T> Get<T>(Uri feedUri)
        {
            if (typeof(T) != typeof(Comment))
                throw new NotImplementedException();
            var query = HttpUtility.ParseQueryString(feedUri.Query);
            return (Feed<T>)(object)Comments(Store.IdFromUri(feedUri), int.Parse(query["start-index"] ?? "1"), int.Parse(query["max-results"] ?? CommentPageSize.ToString()));
        }

        static Feed<Comment> Comments(string id, int start, int count)
        {
            List<Comment> all = Store.Load(id).Elements("comment")
                .Select(c => new Comment { Content = c.Value, Author = (string)c.Attribute("author"), Updated = DateTime.Parse((string)c.Attribute("updated"), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind) })
                .OrderByDescending(c => c.Updated).ToList();
            int next = start + count;
            return new Feed<Comment>
            {
                TotalResults = all.Count, PageSize = count, Entries = all.Skip(start - 1).Take(count).ToList(),
                AtomFeed = new AtomFeed { NextChunk = next <= all.Count ? "http://gdata.youtube.com/feeds/api/videos/" + id + "/comments?start-index=" + next + "&max-results=" + count : null },
            };
        }

        // Search: every query term (word or "quoted phrase") in the title, description, keywords or categories; every
        // query category among the video's categories; uploaded within the time; public and listed videos only;
        // ordered by the comma-separated OrderBy keys (newest first otherwise); paged from StartIndex (1-based).
        public Feed<T> Get<T>(YouTubeQuery query)
        {
            if (typeof(T) != typeof(Video))
                throw new NotImplementedException();
            string[] terms = Regex.Matches(query.Query ?? "", "\"([^\"]*)\"|[^\\s,\"]+").Cast<Match>()
                .Select(m => m.Groups[1].Success ? m.Groups[1].Value : m.Value).Where(t => t.Length > 0).ToArray();
            DateTime since = query.Time == YouTubeQuery.UploadTime.Today ? DateTime.UtcNow.AddDays(-1)
                : query.Time == YouTubeQuery.UploadTime.ThisWeek ? DateTime.UtcNow.AddDays(-7)
                : query.Time == YouTubeQuery.UploadTime.ThisMonth ? DateTime.UtcNow.AddMonths(-1) : DateTime.MinValue;

            IEnumerable<Video> found = Store.All().Select(Video.FromStore).Where(v =>
            {
                string text = string.Join(" ", new[] { v.Title, v.Description, v.Keywords }.Concat(v.Tags.Select(t => t.Term)));
                return !v.Private && !v.YouTubeEntry.AccessControls.Any(a => a.Action == "list" && a.Permission == "denied")
                    && v.Published >= since
                    && terms.All(t => text.IndexOf(t, StringComparison.OrdinalIgnoreCase) >= 0)
                    && query.Categories.All(c => v.Tags.Any(t => t.Term == c.Category.Term));
            }).OrderByDescending(v => v.Published);

            foreach (string key in (query.OrderBy ?? "").Split(',').Select(k => k.Trim()).Where(k => k.Length > 0).Reverse())
            {
                if (key == "rating")
                    found = found.OrderByDescending(v => v.YouTubeEntry.YtRating.NumLikes - v.YouTubeEntry.YtRating.NumDislikes);
                else if (key == "viewCount")
                    found = found.OrderByDescending(v => v.ViewCount);
                else if (key == "published")
                    found = found.OrderByDescending(v => v.Published);
            }

            List<Video> all = found.ToList();
            int count = query.NumberToRetrieve > 0 ? query.NumberToRetrieve : 25;
            return (Feed<T>)(object)new Feed<Video>
            {
                TotalResults = all.Count, PageSize = count,
                Entries = all.Skip(Math.Max(query.StartIndex, 1) - 1).Take(count).ToList(),
                AtomFeed = new AtomFeed(),
            };
        }
    }
}
