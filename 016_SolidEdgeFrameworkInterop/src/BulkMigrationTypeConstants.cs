/*
 * Five kinds numbered 0 to 4. igNoBulkMigration is 0, which is also the default value of an unset
 * field.
 */
namespace SolidEdge.Framework.Interop
{
    public enum BulkMigrationTypeConstants
    {
        igNoBulkMigration = 0,
        igTDMBulkMigration = 1,
        igProEBulkMigration = 2,
        igNX2DBulkMigration = 3,
        igMDTBulkMigration = 4
    }
}
