/*
 * Lists four database kinds, numbered from zero, so SQLite is the default for an unset value.
 */
namespace Telsano.Data
{
    public enum AwDatabaseType
    {
        SQLite,
        SqlServer,
        SqlServerCompact,
        JetDatabase
    }
}
