/*
 * Binds a COM interface for server document handling (download, import, upload, export, check-in
 * and check-out, revisions, cache upkeep, workflow moves, folder operations and rights queries)
 * through the IUnknown vtable in declaration order, so members must not be reordered. Every method
 * returns void: results come back through out or ref parameters, and a failing HRESULT is raised
 * as an exception because no method uses PreserveSig. Most lists travel as a VARIANT paired with a
 * separate int count, and list results likewise return as an out int plus an out VARIANT whose
 * contents the caller must cast.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// DefaultMember names DownloadDocumentFromServer, so reflection calls that target the default
    /// member reach that method.
    /// </summary>
    [ComImport, GuidAttribute("E1F41560-116D-4F9F-9D23-30A142A85A15"), DefaultMember("DownloadDocumentFromServer"), InterfaceType(1), TypeLibType(0x10)]
    public interface _IInsightAuto
    {
        /// <summary>
        /// The path of the downloaded copy returns in LocalPath as a BSTR; the last four VARIANT
        /// arguments are optional and C# callers can leave them off.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DownloadDocumentFromServer([MarshalAs(UnmanagedType.BStr), In] string DocumentToDownLoadFromServer, [In] DocumentAccess DocumentAccessMode, [MarshalAs(UnmanagedType.BStr)] out string LocalPath, [MarshalAs(UnmanagedType.Struct), Optional, In] object GetLatestDocuments, [MarshalAs(UnmanagedType.Struct), Optional, In] object ProcessIndirectDocuments, [MarshalAs(UnmanagedType.Struct), Optional, In] object RevisionRuleOption, [MarshalAs(UnmanagedType.Struct), Optional, In] object StopFileOpenIfRevisionRuleNotApplicable);
        /// <summary>
        /// The document and folder list is a VARIANT, while upload type and check-in option are
        /// enums passed by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ImportDocumentsToServer([In] int NumberOfDocumentsFoldersToImport, [MarshalAs(UnmanagedType.Struct), In] object ListOfDocumentsFoldersToImport, [MarshalAs(UnmanagedType.BStr), In] string ImportLocation, [In] UploadType TypeOfUpload, [In] CheckInOptions CheckInOption);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UploadDocumentsToServer([In] int NumberOfDocumentsToUpload, [MarshalAs(UnmanagedType.Struct), In] object DocumentsToUpload);
        /// <summary>
        /// SetDocToReadOnly has no MarshalAs, so the interop default for bool in a COM method
        /// applies, a VARIANT_BOOL; the absent In attributes change nothing for by-value arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExportDocumentsFromServer([In] int NumberOfDocumentsToExport, [MarshalAs(UnmanagedType.Struct), In] object ListOfDocumentsToExport, [MarshalAs(UnmanagedType.BStr), In] string ExportToLocation, bool SetDocToReadOnly, OverWriteFilesOption OverWriteOption);
        /// <summary>
        /// Two out parameters return a count and a VARIANT list of deleted documents; both are
        /// written by the COM call, so callers need not initialize them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteDocumentsFromServer([In] int NumberOfDocumentsToBeDeleted, [MarshalAs(UnmanagedType.Struct), In] object ListOfDocumentsToBeDeleted, out int NumberOfSuccessfullyDeletedDocuments, [MarshalAs(UnmanagedType.Struct)] out object SuccessfullyDeletedDocuments);
        /// <summary>
        /// Three input lists each carry their own count, and TypeOfSearch is an optional VARIANT
        /// placed last, after the out results.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void FindWhereUsedOnServer([In] int NumberOfProperties, [MarshalAs(UnmanagedType.Struct), In] object ListOfProperties, [In] int NumberOfSharePointDirectories, [MarshalAs(UnmanagedType.Struct), In] object ListOfSharePointDirectories, [In] int NumberOfDocuments, [MarshalAs(UnmanagedType.Struct), In] object ListOfDocumentsForWhereUsed, out int NumberOfUserFiles, [MarshalAs(UnmanagedType.Struct)] out object DocumentsUsedByList, [MarshalAs(UnmanagedType.Struct), Optional, In] object TypeOfSearch);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CheckOutDocumentsFromServer([In] int NumberOfDocumentsToCheckOutFromServer, [MarshalAs(UnmanagedType.Struct), In] object ListOfDocumentsToCheckOutFromServer);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CheckInDocumentsToServer([In] int NumberOfDocumentsToCheckInToServer, [MarshalAs(UnmanagedType.Struct), In] object ListOfDocumentsToCheckInFromServer, [MarshalAs(UnmanagedType.Struct), In, Optional] object FailIfDocumentsOpenInSolidEdge);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UndoCheckOutDocumentsFromServer([In] int NumberOfDocumentsToUndoCheckOutFromServer, [MarshalAs(UnmanagedType.Struct), In] object ListOfDocumentsToUndoCheckOutFromServer);
        /// <summary>
        /// Revisions come back as a count plus a VARIANT of names.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowRevisionsForServerDocument([MarshalAs(UnmanagedType.BStr), In] string DocumentNameToShowRevisions, out int NumberOfRevisions, [MarshalAs(UnmanagedType.Struct)] out object DocumentNamesOfRevisions);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetRevisedFrom([MarshalAs(UnmanagedType.BStr), In] string RevisedDocumentName, [MarshalAs(UnmanagedType.BStr)] out string RevisedFromDocument);
        /// <summary>
        /// All four arguments, the password included, cross as BSTR strings.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetInsightUserNamePassword([MarshalAs(UnmanagedType.BStr), In] string WorkspaceUrl, [MarshalAs(UnmanagedType.BStr), In] string UserName, [MarshalAs(UnmanagedType.BStr), In] string Password, [MarshalAs(UnmanagedType.BStr), In] string DomainName);
        /// <summary>
        /// Everything returns through out parameters: one BSTR, one count and three VARIANT lists.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetLastInsightTransactionMessages([MarshalAs(UnmanagedType.BStr)] out string TransactionString, out int NumberOfDocuments, [MarshalAs(UnmanagedType.Struct)] out object ListofDocumentNamesWithPath, [MarshalAs(UnmanagedType.Struct)] out object ListofMessages, [MarshalAs(UnmanagedType.Struct)] out object ListofSeverityCodes);
        /// <summary>
        /// The list is ref, not out, so C# requires the caller to assign the variable before the
        /// call, and the COM object may replace the VARIANT it holds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetOutOfDateDocuments(out int NumberOfOutOfDateDocuments, [MarshalAs(UnmanagedType.Struct)] ref object ListOfOutOfDateDocuments);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ClearCache();
        /// <summary>
        /// The out pair carries a count and a VARIANT list named for documents left undeleted, the
        /// reverse of the out pair on DeleteDocumentsFromServer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteDocumentsFromCache([In] int NumberOfDocumentsToBeDeletedFromCache, [MarshalAs(UnmanagedType.Struct), In] object ListOfDocumentsToBeDeletedFromCache, out int NumberOfNotDeletedDocuments, [MarshalAs(UnmanagedType.Struct)] out object ListOfNotDeletedDocuments);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PutUserNameAndPasswordIntoCache([MarshalAs(UnmanagedType.BStr), In] string WorkspaceUrl);
        /// <summary>
        /// bCreateFlag marshals as VARIANT_BOOL, the default for bool in COM methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EnableDeveloperLog([In] bool bCreateFlag);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SynchronizeDocumentsInCache([In] int NumberOfDocumentsToBeSynchronizedWithServer, [MarshalAs(UnmanagedType.Struct), In] object ListOfDocumentsInCacheToBeSynchronized);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SynchronizeAllDocumentsInCache();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CheckInAllCheckedOutDocumentsInCache();
        /// <summary>
        /// Takes two input lists, of file URLs and property URIs, each with its count, and returns
        /// a count plus a VARIANT of values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetFilePropertiesFromServer([In] int NumberOfFilesToBeQueriedForProperties, [MarshalAs(UnmanagedType.Struct), In] object FileUrlsList, [In] int NumberOfPropertiesTobeQueried, [MarshalAs(UnmanagedType.Struct), In] object PropertyUrisList, out int numberOfPropertiesValues, [MarshalAs(UnmanagedType.Struct)] out object PropertyValueList);
        /// <summary>
        /// Only Filename and the target DocumentStatus are required; the six optional VARIANTs,
        /// including the two counts, let draft and revision files be passed alongside.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveDocumentsThroughWorkFlow([MarshalAs(UnmanagedType.BStr), In] string Filename, [In] DocumentStatus newstatus, [MarshalAs(UnmanagedType.Struct), In, Optional] object NumberOfDraftFiles, [MarshalAs(UnmanagedType.Struct), In, Optional] object draftFileList, [MarshalAs(UnmanagedType.Struct), In, Optional] object draftFileStatusList, [MarshalAs(UnmanagedType.Struct), In, Optional] object NumberOfRevisionFiles, [MarshalAs(UnmanagedType.Struct), In, Optional] object revisionFileList, [MarshalAs(UnmanagedType.Struct), In, Optional] object RevisionFileStatusList);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveAllDocumentsThroughWorkFlow([MarshalAs(UnmanagedType.BStr), In] string Filename, [In] DocumentStatus newstatus);
        /// <summary>
        /// The server type returns through an out enum value; bProcessChecks is an optional VARIANT
        /// passed by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetSharePointServerType([MarshalAs(UnmanagedType.BStr), In] string Filename, out SPServerType SPServerType, [MarshalAs(UnmanagedType.Struct), In, Optional] ref object bProcessChecks);
        /// <summary>
        /// The answer comes through an out bool, marshaled as a VARIANT_BOOL pointer, rather than a
        /// return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void FileExists([MarshalAs(UnmanagedType.BStr), In] string FileUrl, out bool bFileExists);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CreateFolder([In] int numberOfFoldersToCreate, [MarshalAs(UnmanagedType.Struct), In] object varListOfFoldersToCreate);
        /// <summary>
        /// Its parameters take the same shape as DeleteDocumentsFromServer: a count and VARIANT in,
        /// a count and VARIANT out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteFolder([In] int NumberOfDocumentsToBeDeleted, [MarshalAs(UnmanagedType.Struct), In] object varlistOfFilesToDelete, out int NumberOfSuccessfullyDeletedDocuments, [MarshalAs(UnmanagedType.Struct)] out object listOfFoldersSuccessfullyDeleted);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void FolderExists([MarshalAs(UnmanagedType.BStr), In] string bstrFolderName, out bool bFolderExists);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetDirs([MarshalAs(UnmanagedType.BStr), In] string ParentUrl, out int numberOfSubFoldersFound, [MarshalAs(UnmanagedType.Struct)] out object ListOfSubFoldersFound);
        /// <summary>
        /// FileFilter is an optional trailing VARIANT; found files return as a count plus a VARIANT
        /// list.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetFiles([MarshalAs(UnmanagedType.BStr), In] string ParentUrl, out int numberOfFilesFound, [MarshalAs(UnmanagedType.Struct)] out object ListOfFilesFound, [MarshalAs(UnmanagedType.Struct), In, Optional] object FileFilter);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DoesUserHaveAdminRights([MarshalAs(UnmanagedType.BStr), In] string FileOrFolderUrl, [MarshalAs(UnmanagedType.BStr), In] string UserName, out bool bUserHasAdminRights);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void IsInsightSupported(out bool bInsightIsSupported);
        /// <summary>
        /// Besides the checked-out flag, a BSTR user name returns as a second out value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void IsFileCheckedOut([MarshalAs(UnmanagedType.BStr), In] string FileUrl, out bool bFileIsCheckedOut, [MarshalAs(UnmanagedType.BStr)] out string UserName);
        /// <summary>
        /// Takes a count and VARIANT of file paths and returns a count and VARIANT of cache paths.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetCachePath([In] int numberOfFilesToGetPathFor, [MarshalAs(UnmanagedType.Struct), In] object varListOfFilePaths, out int numberOfFilesReturned, [MarshalAs(UnmanagedType.Struct)] out object varListOfFilesContainingCachePaths);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetUserRole([MarshalAs(UnmanagedType.BStr), In] string FileOrFolderUrl, [MarshalAs(UnmanagedType.BStr), In] string UserName, [MarshalAs(UnmanagedType.BStr)] out string UserRole);
        /// <summary>
        /// The state comes back as an untyped VARIANT, so its runtime type must be checked before
        /// use.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetDocState([MarshalAs(UnmanagedType.BStr), In] string UrlToGetStateFor, [MarshalAs(UnmanagedType.Struct)] out object docState);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CheckSupport([MarshalAs(UnmanagedType.BStr), In] string ServerUrl, out bool bSPSIsSupported);
        /// <summary>
        /// Rights return as the InsightSPUserRights enum through an out parameter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetUserRights([MarshalAs(UnmanagedType.BStr), In] string FileOrFolderUrl, out InsightSPUserRights UserRights);
        /// <summary>
        /// The tree returns as a single VARIANT with no accompanying count.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetIndirectFilesTree([MarshalAs(UnmanagedType.BStr), In] string containerFileName, [MarshalAs(UnmanagedType.Struct)] out object pIndirectFilesTree);
    }
}
