/*
 * Declares the COM interface that exposes the publishing, search and comment members below. Most
 * members return an int and hand data back through ref parameters. By default COM interop marshals
 * those parameters as VARIANT, SAFEARRAY of VARIANT, and BSTR for strings.
 */
using System;

namespace BranoRen
{
	/// <summary>
	/// InterfaceIsIUnknown makes this a vtable-only interface, so COM clients reach each member by
	/// slot position. The GUID and the member order must stay as they are, or compiled clients will
	/// call the wrong method.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(true)]
	[System.Runtime.InteropServices.Guid("4B9F58E0-0A73-41F5-AF7B-30BA7AD04FCC")]
	[System.Runtime.InteropServices.InterfaceType(
			System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
	public interface ISEPublishAndSearchVideos
	{
		int GetAuthURL(bool bKeepSignedIn, ref Object strAuthURL);
		int SetAccessCode(string strAccessCode);
		int Login(string strUserName, string strPassword, bool bKeepLoggedIn);
		int Logout();
		int IsLoggedIn(ref bool bLoggedIn, ref Object strUserName, ref Object strUserFullName);
		int Upload(string strFileName, ref Object[] strTags, string strDesc, string strKeyword, string strPrivate, string strTitle, string strFeaturedVidTag);
		int Search(string strTag);
		
		int GetProgress(ref Object nProgress, ref bool bComplete, ref Object strUrl, ref bool bFailed);
		int CancelUpload();
		/// <summary>
		/// On a COM interface the bool filter flags marshal as VARIANT_BOOL by default, not as a
		/// four-byte BOOL.
		/// </summary>
		int SearchVideos(string strKey, ref Object[] pVidData, ref bool bHasMore, string strFeaturedVidTag, bool bQuality, bool bRating, bool bViewCount, bool bUploadedToday, bool bUpldWeek, bool bUpldMonth, bool bUpldFromSE);
		int GetPrev(ref Object[] pVidData);
		int GetNext(ref Object[] pVidData, ref bool bHasMore);
		int GetComments(string strVidID, bool bRefresh, ref Object[] pVidData);
		int RemoveCachedComment(string strVidID);
		int PostComment(string strVideoID, string strComment);
		int AddLike(string strVideoID);
		int AddDislike(string strVideoID);
		int FlagAsInappropriate(string strVideoID);
		
		bool IsLoginErrorDuetoNonLinkedYouTubeAccount(int nErr);
		
		void SetKeepMeSignedIn(bool bKeepSignedIn);
		bool GetKeepMeSignedIn();
		int GetAdditionalVideoData(string strVidID, ref Object[] pVideoData);
		void GetYouTubeClientID(ref Object strClientID);
	}
}
