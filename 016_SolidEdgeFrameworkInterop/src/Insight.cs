/*
 * Declares a COM dispatch interface through which .NET code drives a document-management
 * component: it downloads, uploads, imports and exports documents, checks them in and out, deletes
 * them from cache or server, queries files, folders, rights and states, moves documents through
 * workflow and sets credentials. Every member is void, so results come back only through out or
 * ref parameters. Lists travel as VARIANT objects, usually next to a separate int count. No state
 * is kept on the .NET side, and each call is forwarded through IDispatch by its DispId.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid binds the type to an existing COM interface rather than defining a
    /// new one. InterfaceType 2 is InterfaceIsIDispatch, so calls are late bound by DispId and the
    /// order of declarations does not matter. TypeLibType 0x1000 marks the interface as
    /// dispatchable, and DefaultMember names the DispId 0 member. Changing the Guid or any DispId
    /// sends calls to a different member or to none.
    /// </summary>
    [ComImport, DefaultMember("DownloadDocumentFromServer"), Guid("738B5227-09F9-4B9E-A2EB-C27C04D954F3"), TypeLibType((short) 0x1000), InterfaceType((short) 2)]
    public interface Insight
    {
        /// <summary>
        /// The server document name goes in as a BSTR and the local path comes back in LocalPath.
        /// The four trailing Optional object parameters marshal as VARIANTs, and a C# caller that
        /// omits them passes Type.Missing in their place.
        /// </summary>
        [DispId(0), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void DownloadDocumentFromServer([In, MarshalAs(UnmanagedType.BStr)] string DocumentToDownLoadFromServer, [In] DocumentAccess DocumentAccessMode, [MarshalAs(UnmanagedType.BStr)] out string LocalPath, [Optional, In, MarshalAs(UnmanagedType.Struct)] object GetLatestDocuments, [Optional, In, MarshalAs(UnmanagedType.Struct)] object ProcessIndirectDocuments, [Optional, In, MarshalAs(UnmanagedType.Struct)] object RevisionRuleOption, [Optional, In, MarshalAs(UnmanagedType.Struct)] object StopFileOpenIfRevisionRuleNotApplicable);
        /// <summary>
        /// The list goes in and nothing comes back. NumberOfDocumentsFoldersToImport is passed
        /// apart from the VARIANT list and nothing here derives one from the other, so the caller
        /// must keep them consistent.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void ImportDocumentsToServer([In] int NumberOfDocumentsFoldersToImport, [In, MarshalAs(UnmanagedType.Struct)] object ListOfDocumentsFoldersToImport, [In, MarshalAs(UnmanagedType.BStr)] string ImportLocation, [In] UploadType TypeOfUpload, [In] CheckInOptions CheckInOption);
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(14)]
        void ClearCache();
        /// <summary>
        /// The out pair here reports the documents not deleted. DeleteDocumentsFromServer and
        /// DeleteFolder instead report the ones that were deleted, so outcome checks must read the
        /// two kinds of result the opposite way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(15)]
        void DeleteDocumentsFromCache([In] int NumberOfDocumentsToBeDeletedFromCache, [In, MarshalAs(UnmanagedType.Struct)] object ListOfDocumentsToBeDeletedFromCache, out int NumberOfNotDeletedDocuments, [MarshalAs(UnmanagedType.Struct)] out object ListOfNotDeletedDocuments);
        /// <summary>
        /// The out pair lists successes. For example, with 3 documents requested and
        /// NumberOfSuccessfullyDeletedDocuments equal to 2, one document was not deleted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(4)]
        void DeleteDocumentsFromServer([In] int NumberOfDocumentsToBeDeleted, [In, MarshalAs(UnmanagedType.Struct)] object ListOfDocumentsToBeDeleted, out int NumberOfSuccessfullyDeletedDocuments, [MarshalAs(UnmanagedType.Struct)] out object SuccessfullyDeletedDocuments);
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(20)]
        void CheckInAllCheckedOutDocumentsInCache();
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(7)]
        void CheckInDocumentsToServer([In] int NumberOfDocumentsToCheckInToServer, [In, MarshalAs(UnmanagedType.Struct)] object ListOfDocumentsToCheckInFromServer, [Optional, In, MarshalAs(UnmanagedType.Struct)] object FailIfDocumentsOpenInSolidEdge);
        [DispId(6), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void CheckOutDocumentsFromServer([In] int NumberOfDocumentsToCheckOutFromServer, [In, MarshalAs(UnmanagedType.Struct)] object ListOfDocumentsToCheckOutFromServer);
        /// <summary>
        /// Yes/no answers here and in FileExists, FolderExists, IsFileCheckedOut and
        /// IsInsightSupported arrive through an out bool, because every member is declared void.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0x25)]
        void CheckSupport([In, MarshalAs(UnmanagedType.BStr)] string ServerUrl, out bool bSPSIsSupported);
        [DispId(0x1a), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void CreateFolder([In] int numberOfFoldersToCreate, [In, MarshalAs(UnmanagedType.Struct)] object varListOfFoldersToCreate);
        [DispId(0x1b), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void DeleteFolder([In] int NumberOfDocumentsToBeDeleted, [In, MarshalAs(UnmanagedType.Struct)] object varlistOfFilesToDelete, out int NumberOfSuccessfullyDeletedDocuments, [MarshalAs(UnmanagedType.Struct)] out object listOfFoldersSuccessfullyDeleted);
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0x1f)]
        void DoesUserHaveAdminRights([In, MarshalAs(UnmanagedType.BStr)] string FileOrFolderUrl, [MarshalAs(UnmanagedType.BStr), In] string UserName, out bool bUserHasAdminRights);
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0x11)]
        void EnableDeveloperLog([In] bool bCreateFlag);
        /// <summary>
        /// SetDocToReadOnly and OverWriteOption carry no In or MarshalAs attributes, so they use
        /// default interop marshaling. The enum goes over as its underlying integer.
        /// </summary>
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void ExportDocumentsFromServer([In] int NumberOfDocumentsToExport, [In, MarshalAs(UnmanagedType.Struct)] object ListOfDocumentsToExport, [In, MarshalAs(UnmanagedType.BStr)] string ExportToLocation, bool SetDocToReadOnly, OverWriteFilesOption OverWriteOption);
        [DispId(0x19), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void FileExists([MarshalAs(UnmanagedType.BStr), In] string FileUrl, out bool bFileExists);
        /// <summary>
        /// Takes three count-and-list pairs in order: properties, directories, then documents.
        /// Every list is typed object, so pairing a count with the wrong list still compiles.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void FindWhereUsedOnServer([In] int NumberOfProperties, [In, MarshalAs(UnmanagedType.Struct)] object ListOfProperties, [In] int NumberOfSharePointDirectories, [In, MarshalAs(UnmanagedType.Struct)] object ListOfSharePointDirectories, [In] int NumberOfDocuments, [In, MarshalAs(UnmanagedType.Struct)] object ListOfDocumentsForWhereUsed, out int NumberOfUserFiles, [MarshalAs(UnmanagedType.Struct)] out object DocumentsUsedByList, [Optional, In, MarshalAs(UnmanagedType.Struct)] object TypeOfSearch);
        [DispId(0x1c), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void FolderExists([In, MarshalAs(UnmanagedType.BStr)] string bstrFolderName, out bool bFolderExists);
        /// <summary>
        /// The found subfolders come back as an out VARIANT whose runtime type is set by the COM
        /// side, so the caller must inspect or cast it. GetFiles follows the same pattern and adds
        /// an optional filter.
        /// </summary>
        [DispId(0x1d), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void GetDirs([In, MarshalAs(UnmanagedType.BStr)] string ParentUrl, out int numberOfSubFoldersFound, [MarshalAs(UnmanagedType.Struct)] out object ListOfSubFoldersFound);
        /// <summary>
        /// Files and property URIs go in as two separate count-and-list pairs. All values return in
        /// a single out list with its own count, numberOfPropertiesValues.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0x15)]
        void GetFilePropertiesFromServer([In] int NumberOfFilesToBeQueriedForProperties, [MarshalAs(UnmanagedType.Struct), In] object FileUrlsList, [In] int NumberOfPropertiesTobeQueried, [In, MarshalAs(UnmanagedType.Struct)] object PropertyUrisList, out int numberOfPropertiesValues, [MarshalAs(UnmanagedType.Struct)] out object PropertyValueList);
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(30)]
        void GetFiles([In, MarshalAs(UnmanagedType.BStr)] string ParentUrl, out int numberOfFilesFound, [MarshalAs(UnmanagedType.Struct)] out object ListOfFilesFound, [Optional, In, MarshalAs(UnmanagedType.Struct)] object FileFilter);
        [DispId(0x27), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void GetIndirectFilesTree([In, MarshalAs(UnmanagedType.BStr)] string containerFileName, [MarshalAs(UnmanagedType.Struct)] out object pIndirectFilesTree);
        /// <summary>
        /// Returns a summary string plus three out lists for document names, messages and severity
        /// codes, all under the single count NumberOfDocuments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(12)]
        void GetLastInsightTransactionMessages([MarshalAs(UnmanagedType.BStr)] out string TransactionString, out int NumberOfDocuments, [MarshalAs(UnmanagedType.Struct)] out object ListofDocumentNamesWithPath, [MarshalAs(UnmanagedType.Struct)] out object ListofMessages, [MarshalAs(UnmanagedType.Struct)] out object ListofSeverityCodes);
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0x21)]
        void IsFileCheckedOut([MarshalAs(UnmanagedType.BStr), In] string FileUrl, out bool bFileIsCheckedOut, [MarshalAs(UnmanagedType.BStr)] out string UserName);
        [DispId(0x22), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void GetCachePath([In] int numberOfFilesToGetPathFor, [In, MarshalAs(UnmanagedType.Struct)] object varListOfFilePaths, out int numberOfFilesReturned, [MarshalAs(UnmanagedType.Struct)] out object varListOfFilesContainingCachePaths);
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(2)]
        void UploadDocumentsToServer([In] int NumberOfDocumentsToUpload, [In, MarshalAs(UnmanagedType.Struct)] object DocumentsToUpload);
        [DispId(8), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void UndoCheckOutDocumentsFromServer([In] int NumberOfDocumentsToUndoCheckOutFromServer, [MarshalAs(UnmanagedType.Struct), In] object ListOfDocumentsToUndoCheckOutFromServer);
        /// <summary>
        /// bProcessChecks is a ref Optional VARIANT, so its value goes to the COM side and may be
        /// replaced on return. The out parameter has the same name as its enum type, SPServerType.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0x18)]
        void GetSharePointServerType([In, MarshalAs(UnmanagedType.BStr)] string Filename, out SPServerType SPServerType, [Optional, In, MarshalAs(UnmanagedType.Struct)] ref object bProcessChecks);
        [DispId(0x26), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void GetUserRights([In, MarshalAs(UnmanagedType.BStr)] string FileOrFolderUrl, out InsightSPUserRights UserRights);
        [DispId(0x23), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void GetUserRole([In, MarshalAs(UnmanagedType.BStr)] string FileOrFolderUrl, [In, MarshalAs(UnmanagedType.BStr)] string UserName, [MarshalAs(UnmanagedType.BStr)] out string UserRole);
        [DispId(0x24), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void GetDocState([In, MarshalAs(UnmanagedType.BStr)] string UrlToGetStateFor, [MarshalAs(UnmanagedType.Struct)] out object docState);
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(10)]
        void GetRevisedFrom([In, MarshalAs(UnmanagedType.BStr)] string RevisedDocumentName, [MarshalAs(UnmanagedType.BStr)] out string RevisedFromDocument);
        /// <summary>
        /// The list is ref while the count is out. The caller must therefore pass a list variable,
        /// whose current value is sent in, and read both values after the call.
        /// </summary>
        [DispId(13), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void GetOutOfDateDocuments(out int NumberOfOutOfDateDocuments, [MarshalAs(UnmanagedType.Struct)] ref object ListOfOutOfDateDocuments);
        [DispId(0x20), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void IsInsightSupported(out bool bInsightIsSupported);
        [DispId(23), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void MoveAllDocumentsThroughWorkFlow([MarshalAs(UnmanagedType.BStr), In] string Filename, [In] DocumentStatus newstatus);
        /// <summary>
        /// Here even the counts NumberOfDraftFiles and NumberOfRevisionFiles are Optional VARIANTs
        /// rather than int, so either count-list-status triple can be left out.
        /// MoveAllDocumentsThroughWorkFlow takes only the file and the new status.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0x16)]
        void MoveDocumentsThroughWorkFlow([MarshalAs(UnmanagedType.BStr), In] string Filename, [In] DocumentStatus newstatus, [Optional, MarshalAs(UnmanagedType.Struct), In] object NumberOfDraftFiles, [Optional, In, MarshalAs(UnmanagedType.Struct)] object draftFileList, [Optional, MarshalAs(UnmanagedType.Struct), In] object draftFileStatusList, [Optional, MarshalAs(UnmanagedType.Struct), In] object NumberOfRevisionFiles, [Optional, MarshalAs(UnmanagedType.Struct), In] object revisionFileList, [Optional, MarshalAs(UnmanagedType.Struct), In] object RevisionFileStatusList);
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0x10)]
        void PutUserNameAndPasswordIntoCache([In, MarshalAs(UnmanagedType.BStr)] string WorkspaceUrl);
        /// <summary>
        /// The user name, password and domain travel as plain BSTRs.
        /// PutUserNameAndPasswordIntoCache takes only the workspace URL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(11)]
        void SetInsightUserNamePassword([MarshalAs(UnmanagedType.BStr), In] string WorkspaceUrl, [MarshalAs(UnmanagedType.BStr), In] string UserName, [In, MarshalAs(UnmanagedType.BStr)] string Password, [MarshalAs(UnmanagedType.BStr), In] string DomainName);
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(9)]
        void ShowRevisionsForServerDocument([In, MarshalAs(UnmanagedType.BStr)] string DocumentNameToShowRevisions, out int NumberOfRevisions, [MarshalAs(UnmanagedType.Struct)] out object DocumentNamesOfRevisions);
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0x13)]
        void SynchronizeAllDocumentsInCache();
        /// <summary>
        /// This form limits synchronization to the listed documents, with a count the caller
        /// supplies. SynchronizeAllDocumentsInCache takes no arguments.
        /// </summary>
        [DispId(0x12), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void SynchronizeDocumentsInCache([In] int NumberOfDocumentsToBeSynchronizedWithServer, [In, MarshalAs(UnmanagedType.Struct)] object ListOfDocumentsInCacheToBeSynchronized);
    }
}
