/*
 * Declares 71 named int constants numbered 0 through 70 with no gaps or repeats, so each member's
 * value equals its position in the list. The type holds no logic. Because every value is written
 * out, the numbers, not the member order, carry the meaning of any value already stored or passed.
 */
namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// The underlying type is the default int. A new member must take 71 or higher: reusing a
    /// number would make two names compare equal, and a switch over this enum would then fail to
    /// compile with a duplicate case label.
    /// </summary>
    public enum ApplicationGlobalConstants
    {
        /// <summary>
        /// Value 0 is also default(ApplicationGlobalConstants), so an unset field of this type
        /// reads as this member.
        /// </summary>
        seApplicationGlobalDisplayQuality = 0,
        seApplicationGlobalDisplayArcQuality = 1,
        seApplicationGlobalColorActive = 2,
        seApplicationGlobalColorBackground = 3,
        seApplicationGlobalColorConstruction = 4,
        seApplicationGlobalColorDisabled = 5,
        seApplicationGlobalColorFailed = 6,
        seApplicationGlobalColorHandle = 7,
        seApplicationGlobalColorHighlight = 8,
        seApplicationGlobalColorProfile = 9,
        seApplicationGlobalColorSelected = 10,
        seApplicationGlobalColorSheet = 11,
        seApplicationGlobalAutomaticSave = 12,
        seApplicationGlobalAutomaticSaveTime = 13,
        seApplicationGlobalDisplayStatistics = 14,
        seApplicationGlobalDisplaySectionCaps = 15,
        seApplicationGlobalSoftwareVHL = 16,
        seApplicationGlobalDynamicTransition = 17,
        seApplicationGlobalApplicationDisplay = 18,
        seApplicationGlobalDefaultSharpness = 19,
        seApplicationGlobalCheckInOnClose = 20,
        seApplicationGlobalLogFilesLocation = 21,
        seApplicationGlobalInsightCacheLocation = 22,
        seApplicationGlobalInsightFolderMappingFileLocation = 23,
        seApplicationGlobalSearchScope = 24,
        seApplicationGlobalOfflineMode = 25,
        seApplicationGlobalLookAheadVersion = 26,
        seApplicationGlobalUploadOnClose = 27,
        seApplicationGlobalOverlayColor = 28,
        seApplicationGlobalOverlayColorMode = 29,
        seApplicationGlobalEnableThreadedDisplay = 30,
        seApplicationGlobalColorRefPlane = 31,
        seApplicationGlobalOpacityRefPlane = 32,
        seApplicationGlobalRevisionDelimiter = 33,
        seApplicationGlobalCurvatureCombDensity = 34,
        seApplicationGlobalCurvatureCombMagnitude = 35,
        seApplicationGlobalApplyStatusToLinks = 36,
        seApplicationGlobalUpdateDraft = 37,
        seApplicationGlobalMakeRevisionsObsolete = 38,
        /// <summary>
        /// The RootFolder members run from 39 to 44, then 45 and 46 break the run before another
        /// RootFolder member appears at 47. Code that treats the folder members as a group must
        /// list them rather than test one numeric range.
        /// </summary>
        seApplicationGlobalAvailableRootFolder = 39,
        seApplicationGlobalObsoleteRootFolder = 40,
        seApplicationGlobalInWorkRootFolder = 41,
        seApplicationGlobalReleasedRootFolder = 42,
        seApplicationGlobalInReviewRootFolder = 43,
        seApplicationGlobalBaselinedRootFolder = 44,
        seApplicationGlobalEnableDynamicTolerance = 45,
        seApplicationGlobalSystemInfo = 46,
        seApplicationGlobalPrereleaseRootFolder = 47,
        seApplicationGlobalPackagedCollaborationRootFolder = 48,
        seApplicationGlobalECRRootFolder = 49,
        seApplicationGlobalECORootFolder = 50,
        seApplicationGlobalTemplateRootFolder = 51,
        seApplicationGlobalUseDimensionStyleMapping = 52,
        seApplicationGlobalAdminFileLocation = 53,
        /// <summary>
        /// The five ColorManager members hold 54 to 58 in a row, so a single bounds check from 54
        /// to 58 covers exactly them.
        /// </summary>
        seApplicationGlobalColorManagerUseToolsOptionsColorSettings = 54,
        seApplicationGlobalColorManagerUseIndividualPartStyles = 55,
        seApplicationGlobalColorManagerShowPartFaceColors = 56,
        seApplicationGlobalColorManagerShowAssemblyStyleOverrides = 57,
        seApplicationGlobalColorManagerCopyIndividualFaceColors = 58,
        seApplicationGlobalTeamCenterMode = 59,
        seApplicationGlobalSessionDraftOpenInactive = 60,
        seApplicationGlobalHoleSizeFile = 61,
        seApplicationGlobalPipeThreadfsFile = 62,
        seApplicationGlobalCustomSettingFile = 63,
        seApplicationGlobalHideAllComponents = 64,
        seApplicationGlobalApplyActivationOverridesToParts = 65,
        seApplicationGlobalActivateAllParts = 66,
        seApplicationGlobalApplySimplifyOverridesToParts = 67,
        seApplicationGlobalUseAllSimplifiedParts = 68,
        seApplicationGlobalApplySimplifyOverridesToSubAssemblies = 69,
        seApplicationGlobalUseAllSimplifiedSubAssemblies = 70
    }
}
