// Stand-in for the DAO COM library (Jet databases), which can't be had here: no COM, no Jet. It
// holds only the members AccessProvider calls, so the code builds. It does no database work:
// every step that would open, create or compact a database throws NotSupportedException, and
// Workspace.Close has nothing to close. The objects a database would hand out (Database,
// TableDefs, Fields, Properties, Recordset) are interfaces that nothing here implements.
using System;

namespace DAO
{
    public enum DatabaseTypeEnum
    {
        dbEncrypt
    }

    public enum DataTypeEnum
    {
        dbBoolean,
        dbByte,
        dbInteger,
        dbLong,
        dbCurrency,
        dbSingle,
        dbDouble,
        dbDate,
        dbText,
        dbMemo
    }

    [Flags]
    public enum FieldAttributeEnum
    {
        dbAutoIncrField = 1,
        dbSystemField = 2
    }

    public enum RecordsetTypeEnum
    {
        dbOpenDynaset
    }

    public enum RecordsetOptionEnum
    {
        dbConsistent
    }

    public enum LockTypeEnum
    {
        dbOptimistic
    }

    public enum SynchronizeTypeEnum
    {
        dbRepImpExpChanges
    }

    public class DBEngineClass
    {
        public Workspaces Workspaces { get; } = new Workspaces();

        public void CompactDatabase(string srcName, string dstName, object dstLocale, object options, object srcLocale)
        {
            throw new NotSupportedException("DAO (Jet) is not available here.");
        }
    }

    public class Workspaces
    {
        // The engine's one default workspace, index 0.
        private readonly Workspace[] _items = { new Workspace() };

        internal Workspaces()
        {
        }

        public Workspace Item(int index) { return _items[index]; }
    }

    public class Workspace
    {
        internal Workspace()
        {
        }

        public Database CreateDatabase(string name, string locale, DatabaseTypeEnum option)
        {
            throw new NotSupportedException("DAO (Jet) is not available here.");
        }

        public Database OpenDatabase(string name, object options, object readOnly, object connect)
        {
            throw new NotSupportedException("DAO (Jet) is not available here.");
        }

        public void Close()
        {
        }
    }

    public interface Database
    {
        TableDefs TableDefs { get; }

        Properties Properties { get; }

        Property CreateProperty(string name, DataTypeEnum type, object value, bool ddl);

        void MakeReplica(string pathName, string description, object options);

        void Synchronize(string pathName, SynchronizeTypeEnum exchange);

        void Execute(string query, object options);

        Recordset OpenRecordset(string name, RecordsetTypeEnum type, RecordsetOptionEnum options, LockTypeEnum lockEdit);

        void Close();
    }

    public interface TableDefs
    {
        int Count { get; }

        // By position or by table name.
        TableDef Item(object index);
    }

    public interface TableDef
    {
        Fields Fields { get; }
    }

    public interface Fields
    {
        int Count { get; }

        Field Item(int index);
    }

    public interface Field
    {
        string Name { get; }

        short Type { get; }

        int Size { get; }

        int Attributes { get; }

        bool AllowZeroLength { get; set; }
    }

    public interface Properties
    {
        void Append(Property property);

        Property Item(string name);
    }

    public interface Property
    {
        object Value { get; set; }
    }

    public interface Recordset
    {
        Fields Fields { get; }

        void Close();
    }
}
