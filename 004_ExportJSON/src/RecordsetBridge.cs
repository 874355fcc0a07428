using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using ADODB;
using System.Data;
using System.Reflection;

namespace ExportJSON
{
    /// <summary>
    /// This class provides static methods for converting between System.Data.DataTable and Microsoft ADODB.Recordset
    /// </summary>
    public class RecordsetBridge
    {
        #region Recordset skeleton creation methods

        /// <summary>
        /// Creates a disconnected Recordset from a DataTable data structure
        /// </summary>
        /// <param name="table">The table to use as the schema for the recordset</param>
        /// <returns>An ADODB.Recordset lacking any data records, but whose schema was generated from the supplied DataTable</returns>
        /// <remarks>The newly created Recordset is opened with unspecified cursor and lock types and retains the same column names as the supplied DataTable</remarks>
        public static Recordset CreateRecordsetSkeletonFromDataTable(DataTable table)
        {
            Recordset rs = new Recordset();

            foreach (DataColumn col in table.Columns)
            {
                // Every field is appended as nullable so that DBNull values in the table can be
                // stored; the column's MaxLength is passed as the defined size, which is -1 for
                // columns with no set limit.
                rs.Fields.Append(col.ColumnName, GetADODBDataTypeFromDataColumn(col), col.MaxLength, FieldAttributeEnum.adFldMayBeNull);
            }

            // Opening with no source and no active connection leaves the recordset disconnected,
            // so later edits stay in memory and cannot go to any database.
            rs.Open(Missing.Value, Missing.Value, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified , 0);            

            return rs;
        }

        /// <summary>
        /// Creates a disconnected Recordset from a DataTable data record. This ADODB.Recordset will be populated with the schema and records from the supplied DataTable.
        /// </summary>
        /// <param name="table">The table to use as the schema and record source for the recordset</param>
        /// <returns>An ADODB.Recordset with the schema and data records contained in the table.</returns>
        /// <remarks>The fields of the recordset are created as nullable.</remarks>
        public static Recordset ConvertDataTableToRecordset(DataTable table)
        {
            Recordset rs = CreateRecordsetSkeletonFromDataTable(table);

            //insert all the data from the DataTable to the Recordset
            Hashtable fieldTable = new Hashtable(table.Columns.Count);
            foreach (DataColumn col in table.Columns)
            {
                Field rsField = rs.Fields[col.ColumnName];
                fieldTable.Add(col.ColumnName, rsField);
            }
                        
            foreach (DataRow row in table.Rows)
            {
                //delay update to recordset
                rs.AddNew(Missing.Value, Missing.Value);
                
                //pair Recordset fields with correct DataTable values
                foreach (DataColumn col in table.Columns)
                {
                    Field rsField = (Field)fieldTable[col.ColumnName];
                    rsField.Value = row[col];
                }
            }

            // An empty table skips UpdateBatch and MoveFirst, so the recordset is returned with no
            // current record and EOF true.
            if(rs.RecordCount > 0)
            {
                //commit the data to memory
                rs.UpdateBatch(AffectEnum.adAffectAll);
                // The cursor is put back on the first record so that callers can start reading
                // from the top.
                rs.MoveFirst();
            }

            //clean up memory
            fieldTable.Clear();

            return rs;
        }
        #endregion
        #region Data type translation

        /// <summary>
        /// Converts the datatype specified from a DataColumn to ADO's DataTypeEnum
        /// </summary>
        /// <param name="column">The DataColumn whose type we want to convert to ADO</param>
        /// <returns>An equivalent data type from the ADO DataTypeEnum in the style of ADO.recordset.fields("fieldName").type</returns>
        public static DataTypeEnum GetADODBDataTypeFromDataColumn(DataColumn column)
        {
            // The switch compares lower-cased CLR type names, so a type that has no case here,
            // such as byte[] or an object, falls through to adVariant.
            switch (column.DataType.Name.ToLower())
            {
                case "guid":
                    return DataTypeEnum.adGUID;
                case "boolean":
                    return DataTypeEnum.adBoolean;
                case "bool":
                    return DataTypeEnum.adBoolean;
                case "byte":
                    return DataTypeEnum.adUnsignedTinyInt;
                case "char":
                    return DataTypeEnum.adChar;
                case "datetime":
                    return DataTypeEnum.adDate;
                case "decimal":
                    return DataTypeEnum.adDecimal;
                case "double":
                    return DataTypeEnum.adDouble;
                case "int16":
                    return DataTypeEnum.adSmallInt;
                case "int32":
                    return DataTypeEnum.adInteger;
                case "int64":
                    return DataTypeEnum.adBigInt;
                case "sbyte":
                    return DataTypeEnum.adTinyInt;
                case "single":
                    return DataTypeEnum.adSingle;
                case "string" :
                    // Strings with a MaxLength of 4000 or less, including -1 (no limit set), map
                    // to adVarWChar; only a larger explicit limit yields adLongVarWChar.
                    if (column.MaxLength > 4000)
                        return DataTypeEnum.adLongVarWChar;
                    else
                        return DataTypeEnum.adVarWChar;
                case "timespan":
                    // TimeSpan has no ADO type of its own, so it is sent as a 64-bit integer.
                    return DataTypeEnum.adBigInt;
                case "uint16":
                    return DataTypeEnum.adUnsignedSmallInt;
                case "uint32":
                    return DataTypeEnum.adUnsignedInt;
                case "uint64":                    
                    return DataTypeEnum.adUnsignedBigInt;
                default:
                    return DataTypeEnum.adVariant;
            }
        }
        #endregion

        #region Creating DataTables methods

        /// <summary>
        /// Creates a new DataTable object whose schema was created from the ADODB.Recordset passed to it.
        /// </summary>
        /// <param name="rs">The ADODB.Recordset</param>
        /// <returns>An empty but schema'd System.Data.DataTable whose data structure is the same as the supplied ADODB.Recordset</returns>
        /// <remarks>The System.Data.DataTable is not populated with data records. If you need the data records included with the schema, please use ConvertRecordsetToDataTable.</remarks>
        public static DataTable CreateDataTableSkeletonFromRecordset(Recordset rs)
        {
            DataTable dt = new DataTable();
            List<DataColumn> primaryKeys = new List<DataColumn>(); 
            // The table name is read from the provider's BASETABLENAME property of the first
            // field; this requires at least one field and a recordset whose provider exposes that
            // property.
            dt.TableName = Convert.ToString(rs.Fields[0].Properties["BASETABLENAME"].Value);

            if (!rs.EOF)
                rs.MoveFirst();

            //create columns
            foreach (Field field in rs.Fields)
            {
                DataColumn col = new DataColumn(field.Name, GetCLRTypeFromADODBField(field));
                dt.Columns.Add(col);
                // KEYCOLUMN marks the fields that form the primary key in the source; all such
                // fields together become the DataTable's composite key.
                if (Convert.ToBoolean(field.Properties["KEYCOLUMN"].Value))
                    primaryKeys.Add(col);
            }

            dt.PrimaryKey = primaryKeys.ToArray();
            return dt;
        }

        /// <summary>
        /// Converts the underlying datatype of an ADO Field object to its CLR equivalent
        /// </summary>
        /// <param name="field">The ADODB.Field whose underlying data type we want to retrieve the representative CLR type</param>
        /// <returns>A CLR Type object representing the underlying type of the ADODB.Field</returns>
        public static Type GetCLRTypeFromADODBField(Field field)
        {
            switch (field.Type)
            {
                case DataTypeEnum.adGUID:
                    return typeof(Guid);
                case DataTypeEnum.adBoolean:
                    return typeof(bool);
                case DataTypeEnum.adUnsignedTinyInt:
                    return typeof(Byte);
                case DataTypeEnum.adChar:
                    return typeof(char);
                case DataTypeEnum.adDate:
                    return typeof(DateTime);
                case DataTypeEnum.adDecimal:
                    return typeof(decimal);
                case DataTypeEnum.adDouble:
                    return typeof(double);
                case DataTypeEnum.adSmallInt:
                    return typeof(Int16);
                case DataTypeEnum.adInteger:
                    return typeof(int);
                case DataTypeEnum.adBigInt:
                    return typeof(Int64);
                case DataTypeEnum.adTinyInt:
                    return typeof(sbyte);
                case DataTypeEnum.adSingle:
                    return typeof(float);
                case DataTypeEnum.adVarChar:
                    return typeof(string);
                case DataTypeEnum.adVarWChar:
                    return typeof(string);
                case DataTypeEnum.adLongVarWChar:
                    return typeof(string);
                case DataTypeEnum.adLongVarChar:
                    return typeof(string);
                case DataTypeEnum.adUnsignedSmallInt:
                    return typeof(UInt16);
                case DataTypeEnum.adUnsignedInt:
                    return typeof(UInt32);
                case DataTypeEnum.adUnsignedBigInt:
                    return typeof(UInt64);
                default:
                    // Any ADO type not listed, including adGUID variants and binary types, is read
                    // back as a string.
                    return typeof(string);
            }
        }
        #endregion
        #region Converting ADODB.Recordset to System.Data.DataTable methods

        /// <summary>
        /// Creates a new DataTable object whose schema and data records were taken from the ADODB.Recordset passed to it.
        /// </summary>
        /// <param name="rs">The ADODB.Recordset object we want to convert into a DataTable object</param>
        /// <returns>A disconnected System.Data.DataTable object converted from a disconnected ADODB.Recordset object</returns>
        /// <remarks>Unmodified records are imported as unchanged rows; added, modified and deleted records are imported with the matching row state.</remarks>
        public static DataTable ConvertRecordsetToDataTable(Recordset rs)
        {
            DataTable dt = CreateDataTableSkeletonFromRecordset(rs);
            // The first pass removes the filter so that every record is visited, but it imports
            // only the unmodified ones; the pending changes are picked up in the second pass.
            rs.Filter = FilterGroupEnum.adFilterNone;

            if (!rs.EOF)
                rs.MoveFirst();

            while ((rs.EOF == false))
            {
                // Status is a bit mask, so a record whose status has any other flag set alongside
                // adRecUnmodified is not matched by this equality test.
                if (rs.Status == (int)RecordStatusEnum.adRecUnmodified)
                    ImportUnchangedRow(dt, rs);
                rs.MoveNext();
            }

            // With adFilterPendingRecords set, only added, modified and deleted records are
            // visited, so each pending change is imported once, carrying its row state.
            rs.Filter = FilterGroupEnum.adFilterPendingRecords;

            if (!rs.EOF)
                rs.MoveFirst();

            while ((rs.EOF == false))
            {
                ImportRowFromRecordset(dt, rs);
                rs.MoveNext();
            }            
            
            return dt;
        }

        private static void ImportRowFromRecordset(DataTable table, Recordset rs)
        {
            switch (rs.Status)
            {
                    //Added
                case (int)RecordStatusEnum.adRecNew:
                    {
                        ImportAddedRow(table, rs);
                        break;
                    }
                    //Modified
                case (int)RecordStatusEnum.adRecModified:
                    {
                        ImportModifiedRow(table, rs);
                        break;
                    }
                    //Deleted
                case (int)RecordStatusEnum.adRecDeleted:
                    {
                        ImportDeletedRow(table, rs);
                        break;
                    }
                //Unchanged
                case (int)RecordStatusEnum.adRecUnmodified:
                    {
                        ImportUnchangedRow(table, rs);
                        break;
                    }
                // Records with any other status are skipped without adding a row.
                default:
                    {
                        break;
                    }
            }
        }

        private static void ImportAddedRow(DataTable table, Recordset rs)
        {
            DataRow row = table.NewRow();

            foreach (Field field in rs.Fields)
                row[field.Name] = field.Value;

            // Adding the row without AcceptChanges leaves it in the Added state.
            table.Rows.Add(row);
        }

        private static void ImportModifiedRow(DataTable table, Recordset rs)
        {
            DataRow row = table.NewRow();

            // The row is first filled from OriginalValue and accepted, so that the DataRow's
            // original version matches the source record before the current values are applied.
            foreach (Field field in rs.Fields)
                row[field.Name] = field.OriginalValue;

            table.Rows.Add(row);
            row.AcceptChanges();

            // Writing the current values after AcceptChanges puts the row in the Modified state,
            // keeping both the old and the new versions.
            foreach (Field field in rs.Fields)
                row[field.Name] = field.Value;
        }

        private static void ImportUnchangedRow(DataTable table, Recordset rs)
        {
            DataRow row = table.NewRow();

            foreach (Field field in rs.Fields)
                row[field.Name] = field.Value;

            table.Rows.Add(row);
            // AcceptChanges marks the row Unchanged, as if it had been loaded from the source.
            row.AcceptChanges();
        }

        private static void ImportDeletedRow(DataTable table, Recordset rs)
        {
            DataRow row = table.NewRow();

            foreach (Field field in rs.Fields)
                row[field.Name] = field.OriginalValue;

            table.Rows.Add(row); 
            // The row must be accepted before Delete; deleting a row that is still in the Added
            // state removes it from the table instead of marking it Deleted.
            row.AcceptChanges();
            row.Delete();
        }
        #endregion
    }
}
