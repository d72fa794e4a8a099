// Stand-in for SQL Server Compact's SqlCeConnectionStringBuilder. SQL Server Compact can't be had
// on Linux: the base DbConnectionStringBuilder keeps the keys and values; SqlCeConnection hands
// the Data Source on to SQLite.
using System.Data.Common;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeConnectionStringBuilder : DbConnectionStringBuilder
    {
    }
}
