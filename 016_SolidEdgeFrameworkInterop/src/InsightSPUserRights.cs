/*
 * Names the access rights that Insight.GetUserRights returns through its out parameter, with each
 * value a distinct single bit.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.CompilerServices;

    /// <summary>
    /// The enum has no Flags attribute, so a combination such as seViewListItems | seEditListItems
    /// = 1 | 4 = 5 prints as 5. Test a single right with (rights &amp; seEditListItems) != 0, not
    /// with ==.
    /// </summary>
    public enum InsightSPUserRights
    {
        seAddAndCustomizePages = 0x40000,
        seAddDelPrivateWebParts = 0x10000000,
        seAddListItems = 2,
        seApplyStyleSheets = 0x100000,
        seApplyThemeAndBorder = 0x80000,
        seBrowseDirectories = 0x4000000,
        seBrowseUserInfo = 0x8000000,
        seCancelCheckout = 0x100,
        seCreatePersonalGroups = 0x1000000,
        seCreateSSCSite = 0x400000,
        seDeleteListItems = 8,
        seEditListItems = 4,
        seManageListPermissions = 0x400,
        seManageLists = 0x800,
        seManagePersonalViews = 0x200,
        seManageRoles = 0x2000000,
        seManageSubwebs = 0x800000,
        seManageWeb = 0x40000000,
        seOpenWeb = 0x10000,
        seUpdatePersonalWebParts = 0x20000000,
        seViewListItems = 1,
        seViewPages = 0x20000,
        seViewUsageData = 0x200000
    }
}
