// Stand-in for SQL Server Compact's SqlCeDataAdapter. SQL Server Compact can't be had on Linux:
// the base DbDataAdapter fills and updates through the SqlCeCommands it is given, which hand on
// to SQLite.
using System.Data.Common;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeDataAdapter : DbDataAdapter
    {
    }
}
