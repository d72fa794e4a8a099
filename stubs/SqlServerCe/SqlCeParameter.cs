// Stand-in for SQL Server Compact's SqlCeParameter. SQL Server Compact can't be had on Linux, so
// this hands on to a System.Data.SQLite parameter, which SqlCeCommand binds.
using System.Data.Common;
using System.Data.SQLite;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeParameter : DbParameter
    {
        /// <summary>
        /// Every property reads and writes this SQLiteParameter, so defaults and type handling are
        /// those of System.Data.SQLite, not of SQL Server Compact.
        /// </summary>
        internal readonly SQLiteParameter Inner = new SQLiteParameter();

        public override DbType DbType
        {
            get { return Inner.DbType; }
            set { Inner.DbType = value; }
        }

        public override ParameterDirection Direction
        {
            get { return Inner.Direction; }
            set { Inner.Direction = value; }
        }

        public override bool IsNullable
        {
            get { return Inner.IsNullable; }
            set { Inner.IsNullable = value; }
        }

        public override string ParameterName
        {
            get { return Inner.ParameterName; }
            set { Inner.ParameterName = value; }
        }

        public override int Size
        {
            get { return Inner.Size; }
            set { Inner.Size = value; }
        }

        public override string SourceColumn
        {
            get { return Inner.SourceColumn; }
            set { Inner.SourceColumn = value; }
        }

        public override bool SourceColumnNullMapping
        {
            get { return Inner.SourceColumnNullMapping; }
            set { Inner.SourceColumnNullMapping = value; }
        }

        public override DataRowVersion SourceVersion
        {
            get { return Inner.SourceVersion; }
            set { Inner.SourceVersion = value; }
        }

        public override object Value
        {
            get { return Inner.Value; }
            set { Inner.Value = value; }
        }

        public override void ResetDbType() { Inner.ResetDbType(); }
    }
}
