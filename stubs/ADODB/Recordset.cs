// Stand-in for ADODB, the COM interop of Microsoft ActiveX Data Objects (msado15.dll), which needs
// Windows COM. It holds an in-memory, disconnected Recordset with only what 004's RecordsetBridge
// calls (and Delete, by which a caller marks a record deleted); the enums keep ADO's own values.
// Records added, edited and deleted keep their status and original values until UpdateBatch.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace ADODB
{
    public enum DataTypeEnum
    {
        adSmallInt = 2, adInteger = 3, adSingle = 4, adDouble = 5, adDate = 7, adBoolean = 11,
        adVariant = 12, adDecimal = 14, adTinyInt = 16, adUnsignedTinyInt = 17, adUnsignedSmallInt = 18,
        adUnsignedInt = 19, adBigInt = 20, adUnsignedBigInt = 21, adGUID = 72, adChar = 129,
        adVarChar = 200, adLongVarChar = 201, adVarWChar = 202, adLongVarWChar = 203
    }
    public enum FieldAttributeEnum { adFldMayBeNull = 0x40 }
    public enum CursorTypeEnum { adOpenUnspecified = -1 }
    public enum LockTypeEnum { adLockUnspecified = -1 }
    public enum AffectEnum { adAffectAll = 3 }
    public enum FilterGroupEnum { adFilterNone = 0, adFilterPendingRecords = 1 }
    public enum RecordStatusEnum { adRecNew = 1, adRecModified = 2, adRecDeleted = 4, adRecUnmodified = 8 }

    public class Recordset
    {
        internal class Record
        {
            public object[] Values, Originals;
            public RecordStatusEnum Status;
            public bool Added; // added since the last UpdateBatch
        }

        private readonly List<Record> records = new List<Record>();
        private int pos;
        private object filter = FilterGroupEnum.adFilterNone;

        public Recordset() { Fields = new Fields(this); }

        public Fields Fields { get; private set; }

        // Only a recordset with no source is opened: it stays disconnected, its changes in memory.
        public void Open(object Source, object ActiveConnection, CursorTypeEnum CursorType, LockTypeEnum LockType, int Options)
        {
            if (Source != Missing.Value) throw new NotSupportedException("The ADODB stand-in opens only a recordset with no source.");
            MoveFirst();
        }

        public void AddNew(object FieldList, object Values)
        {
            if (FieldList != Missing.Value) throw new NotSupportedException("The ADODB stand-in adds only empty records.");
            object[] empty = Enumerable.Repeat((object)DBNull.Value, Fields.list.Count).ToArray();
            records.Add(new Record { Values = empty, Originals = (object[])empty.Clone(), Status = RecordStatusEnum.adRecNew, Added = true });
            pos = records.Count - 1;
        }

        // Marks the current record deleted; it stays current until the cursor moves off it.
        public void Delete()
        {
            Current.Status = RecordStatusEnum.adRecDeleted;
        }

        // Commits every pending change in memory: deleted records go, the rest become unmodified.
        public void UpdateBatch(AffectEnum AffectRecords)
        {
            records.RemoveAll(r => r.Status == RecordStatusEnum.adRecDeleted);
            foreach (Record r in records)
            {
                r.Originals = (object[])r.Values.Clone();
                r.Status = RecordStatusEnum.adRecUnmodified;
                r.Added = false;
            }
            MoveFirst();
        }

        public void MoveFirst() { pos = -1; MoveNext(); }

        public void MoveNext()
        {
            do pos++; while (pos < records.Count && !Visible(records[pos]));
        }

        public bool EOF { get { return pos >= records.Count; } }

        public int RecordCount { get { return records.Count(Visible); } }

        // Setting a filter moves to the first record it lets through.
        public object Filter
        {
            get { return filter; }
            set { filter = value; MoveFirst(); }
        }

        public int Status { get { return (int)Current.Status; } }

        internal Record Current
        {
            get
            {
                if (EOF) throw new InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.");
                return records[pos];
            }
        }

        // With no filter deleted records are hidden; pending records are those changed since the
        // last UpdateBatch, less records both added and deleted in that time.
        private bool Visible(Record r)
        {
            if (Equals(filter, FilterGroupEnum.adFilterPendingRecords))
                return r.Status != RecordStatusEnum.adRecUnmodified && !(r.Added && r.Status == RecordStatusEnum.adRecDeleted);
            return r.Status != RecordStatusEnum.adRecDeleted;
        }
    }

    public class Fields : IEnumerable
    {
        internal readonly List<Field> list = new List<Field>();
        private readonly Recordset rs;

        internal Fields(Recordset rs) { this.rs = rs; }

        // Every field holds any value; the defined size and attributes are not enforced.
        public void Append(string Name, DataTypeEnum Type, int DefinedSize, FieldAttributeEnum Attrib)
        {
            list.Add(new Field(rs, list.Count, Name, Type));
        }

        // By name (case-insensitive, as in ADO) or by ordinal.
        public Field this[object Index]
        {
            get
            {
                Field f = Index is string ? list.FirstOrDefault(x => string.Equals(x.Name, (string)Index, StringComparison.OrdinalIgnoreCase))
                    : list.ElementAtOrDefault(Convert.ToInt32(Index));
                if (f == null) throw new IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.");
                return f;
            }
        }

        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    public class Field
    {
        private readonly Recordset rs;
        private readonly int ordinal;

        internal Field(Recordset rs, int ordinal, string name, DataTypeEnum type)
        {
            this.rs = rs;
            this.ordinal = ordinal;
            Name = name;
            Type = type;
            Properties = new Properties();
        }

        public string Name { get; private set; }
        public DataTypeEnum Type { get; private set; }
        // A provider sets BASETABLENAME and KEYCOLUMN; here they start empty and false.
        public Properties Properties { get; private set; }

        // Editing an unmodified record marks it modified; its original values stay as they were.
        public object Value
        {
            get { return rs.Current.Values[ordinal]; }
            set
            {
                Recordset.Record r = rs.Current;
                r.Values[ordinal] = value ?? DBNull.Value;
                if (r.Status == RecordStatusEnum.adRecUnmodified) r.Status = RecordStatusEnum.adRecModified;
            }
        }

        public object OriginalValue { get { return rs.Current.Originals[ordinal]; } }
    }

    public class Properties
    {
        private readonly Dictionary<string, Property> items = new Dictionary<string, Property>(StringComparer.OrdinalIgnoreCase)
        {
            { "BASETABLENAME", new Property { Value = DBNull.Value } },
            { "KEYCOLUMN", new Property { Value = false } }
        };

        public Property this[object Index] { get { return items[(string)Index]; } }
    }

    public class Property
    {
        public object Value { get; set; }
    }
}
