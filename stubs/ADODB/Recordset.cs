// Stand-in for ADODB.Recordset (ADO client cursor, optimistic locking) over MariaDB: the rows of the
// SQL text or Command are fetched at Open; AddNew/field changes + Update, Delete and Resync go back
// to the row's table, matched on its key columns or, where the SELECT holds none, on the values read.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.VisualBasic.CompilerServices;

namespace ADODB
{
    public class Field
    {
        private readonly Recordset _rs;
        internal readonly int Index;
        internal string Table, Column;
        internal bool IsKey, IsAutoIncrement;
        internal Type DataType;

        internal Field(Recordset rs, int index) { _rs = rs; Index = index; }

        public string Name { get; internal set; }
        public DataTypeEnum Type { get; internal set; }

        public object Value
        {
            get { return _rs.Current.Values[Index]; }
            set { _rs.SetValue(this, value); }
        }
    }

    public class Fields
    {
        internal readonly List<Field> List = new List<Field>();

        public int Count { get { return List.Count; } }

        /// <summary>By position or by name; a name shown twice (joined SELECT *) gives the first column.</summary>
        public Field this[object index]
        {
            get
            {
                if (!(index is string)) return List[Convert.ToInt32(index)];
                var f = List.FirstOrDefault(x => string.Equals(x.Name, (string)index, StringComparison.OrdinalIgnoreCase));
                if (f == null) throw new ArgumentException("Item cannot be found in the collection corresponding to the requested name or ordinal: " + index);
                return f;
            }
        }
    }

    internal class Row
    {
        internal object[] Values, Original;
        internal bool[] Changed;
        internal bool IsNew;
        internal bool Pending { get { return IsNew || Changed.Any(c => c); } }
    }

    public class Recordset
    {
        private List<Row> _rows = new List<Row>();
        private int _pos;
        private Connection _con;

        public Fields Fields { get; private set; } = new Fields();
        public CursorLocationEnum CursorLocation { get; set; }
        public int State { get; private set; }
        public bool EOF { get { return _rows.Count == 0 || _pos >= _rows.Count; } }
        public bool BOF { get { return _rows.Count == 0 || _pos < 0; } }
        public int RecordCount { get { return _rows.Count; } }

        internal Row Current
        {
            get
            {
                if (EOF || BOF) throw new InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.");
                return _rows[_pos];
            }
        }

        public object Bookmark
        {
            get { return Current; }
            set
            {
                var i = _rows.IndexOf(value as Row);
                if (i < 0) throw new ArgumentException("The bookmark is not valid.");
                Flush();
                _pos = i;
            }
        }

        /// <summary>
        /// CursorType, LockType and Options are not read: every Open gives the same in-memory rows
        /// with immediate writes, whatever cursor or lock ADO would have used.
        /// </summary>
        public void Open(object Source, object ActiveConnection, CursorTypeEnum CursorType = CursorTypeEnum.adOpenUnspecified, LockTypeEnum LockType = LockTypeEnum.adLockUnspecified, int Options = -1)
        {
            var command = Source as Command;
            _con = command != null ? command.ActiveConnection : (Connection)ActiveConnection;
            var fields = new Fields();
            var rows = new List<Row>();
            _con.Run(TSql.Translate(command != null ? command.CommandText : Source.ToString()), command != null ? command.Values : null, cmd =>
            {
                using (var reader = cmd.ExecuteReader())
                {
                    var schema = reader.FieldCount > 0 ? reader.GetSchemaTable() : null;
                    for (int i = 0; i < reader.FieldCount; i++)
                    {
                        var s = schema.Rows[i];
                        var f = new Field(this, i)
                        {
                            Name = reader.GetName(i),
                            DataType = reader.GetFieldType(i),
                            Table = s["BaseTableName"] as string,
                            Column = s["BaseColumnName"] as string,
                            IsKey = s["IsKey"] as bool? == true,
                            IsAutoIncrement = s["IsAutoIncrement"] as bool? == true
                        };
                        f.Type = AdoType(f.DataType, Convert.ToInt64(s["ColumnSize"]));
                        fields.List.Add(f);
                    }
                    while (reader.Read())
                    {
                        var values = new object[reader.FieldCount];
                        reader.GetValues(values);
                        rows.Add(new Row { Values = values, Original = (object[])values.Clone(), Changed = new bool[values.Length] });
                    }
                }
                return 0;
            });
            Fields = fields;
            _rows = rows;
            _pos = 0;
            State = (int)ObjectStateEnum.adStateOpen;
        }

        /// <summary>
        /// A pending AddNew or field change is dropped here without a write, while ADO raises an
        /// error when Close is called during an edit until Update or CancelUpdate is called.
        /// </summary>
        public void Close()
        {
            _rows = new List<Row>();
            State = (int)ObjectStateEnum.adStateClosed;
        }

        /// <summary>A second cursor on the same rows, at the first row.</summary>
        public Recordset Clone()
        {
            var clone = new Recordset { _rows = _rows, _con = _con, CursorLocation = CursorLocation, State = State };
            foreach (var f in Fields.List)
                clone.Fields.List.Add(new Field(clone, f.Index) { Name = f.Name, Type = f.Type, DataType = f.DataType, Table = f.Table, Column = f.Column, IsKey = f.IsKey, IsAutoIncrement = f.IsAutoIncrement });
            return clone;
        }

        public void MoveFirst() { Move(0); }
        public void MoveLast() { Move(_rows.Count - 1); }
        public void MovePrevious() { if (BOF) throw new InvalidOperationException("BOF is True."); Move(_pos - 1); }
        public void MoveNext() { if (EOF) throw new InvalidOperationException("EOF is True."); Move(_pos + 1); }

        private void Move(int pos)
        {
            if (_rows.Count == 0) throw new InvalidOperationException("Either BOF or EOF is True.");
            Flush();
            _pos = pos;
        }

        public void AddNew()
        {
            Flush();
            var n = Fields.Count;
            var values = Enumerable.Repeat((object)DBNull.Value, n).ToArray();
            _rows.Add(new Row { Values = values, Original = (object[])values.Clone(), Changed = new bool[n], IsNew = true });
            _pos = _rows.Count - 1;
        }

        /// <summary>Writes a changed or added row back; with no row or no change it does nothing.</summary>
        public void Update()
        {
            Flush();
        }

        public void Delete()
        {
            var row = Current;
            if (!row.IsNew) Write("DELETE FROM `{0}`{2}", Fields.List.First(f => !string.IsNullOrEmpty(f.Table)).Table, row, null);
            // The row before becomes current (or BOF when the first row went), so its fields read
            // without error; ADO keeps the deleted row current and raises an error on reading it.
            // In both, MoveNext then reaches the row after the deleted one.
            _rows.RemoveAt(_pos);
            _pos -= 1;
        }

        /// <summary>Reads the current row's columns again from its table.</summary>
        public void Resync(AffectEnum AffectRecords = AffectEnum.adAffectAll, ResyncEnum ResyncValues = ResyncEnum.adResyncAllValues)
        {
            // Only the current row is read again, whatever AffectRecords says, while ADO's default
            // adAffectAll refreshes every row of the recordset.
            var row = Current;
            if (row.IsNew) throw new InvalidOperationException("The row has not been saved yet.");
            foreach (var table in Fields.List.Where(f => !string.IsNullOrEmpty(f.Table)).Select(f => f.Table).Distinct())
            {
                var cols = Fields.List.Where(f => f.Table == table).ToList();
                var args = new List<object>();
                var sql = string.Format("SELECT {0} FROM `{1}`", string.Join(", ", cols.Select(f => "`" + f.Column + "`")), table) + Where(table, row, args);
                _con.Run(sql, args, cmd =>
                {
                    using (var reader = cmd.ExecuteReader())
                        if (reader.Read())
                            for (int i = 0; i < cols.Count; i++)
                                row.Values[cols[i].Index] = row.Original[cols[i].Index] = reader.GetValue(i);
                    return 0;
                });
            }
        }

        /// <summary>Moves to the first row from the current one on that meets "column op value"; else to EOF.</summary>
        public void Find(string CriteriaString, int SkipRecords = 0, int SearchDirection = 1, object Start = null)
        {
            // SearchDirection and Start are not read, so the search always runs forward from the
            // current row; ADO searches backward for adSearchBackward and starts from a bookmark
            // given as Start.
            var m = Regex.Match(CriteriaString, @"^\s*\[?(\w+)\]?\s*(<>|<=|>=|=|<|>|\blike\b)\s*(.*?)\s*$", RegexOptions.IgnoreCase);
            if (!m.Success) throw new ArgumentException("Criteria not valid: " + CriteriaString);
            var field = Fields[m.Groups[1].Value];
            var op = m.Groups[2].Value.ToUpperInvariant();
            var text = m.Groups[3].Value;
            object value = text.StartsWith("'") ? text.Trim('\'').Replace("''", "'") : text.StartsWith("#") ? (object)DateTime.Parse(text.Trim('#'), CultureInfo.InvariantCulture) : text;
            Flush();
            for (_pos = Math.Max(_pos, 0) + SkipRecords; _pos < _rows.Count; _pos++)
            {
                var v = _rows[_pos].Values[field.Index];
                if (v == DBNull.Value) continue;
                if (op == "LIKE")
                {
                    var pattern = "^" + Regex.Escape(value.ToString()).Replace(@"\*", ".*").Replace("%", ".*").Replace("_", ".") + "$";
                    if (Regex.IsMatch(v.ToString(), pattern, RegexOptions.IgnoreCase)) return;
                    continue;
                }
                var c = v is string ? string.Compare((string)v, value.ToString(), StringComparison.OrdinalIgnoreCase)
                                    : Comparer<object>.Default.Compare(v, Conversions.ChangeType(value, v.GetType()));
                if (op == "=" ? c == 0 : op == "<>" ? c != 0 : op == "<" ? c < 0 : op == ">" ? c > 0 : op == "<=" ? c <= 0 : c >= 0) return;
            }
        }

        internal void SetValue(Field field, object value)
        {
            if (value != null && value != DBNull.Value && value.GetType() != field.DataType)
                value = Conversions.ChangeType(value, field.DataType);
            var row = Current;
            row.Values[field.Index] = value ?? DBNull.Value;
            row.Changed[field.Index] = true;
        }

        /// <summary>Writes the current row if it was added or changed: INSERT (reading back the identity) or UPDATE.</summary>
        private void Flush()
        {
            if (EOF || BOF || !_rows[_pos].Pending) return;
            var row = _rows[_pos];
            var changed = Fields.List.Where(f => row.Changed[f.Index] && !string.IsNullOrEmpty(f.Table)).ToList();
            var tables = changed.Select(f => f.Table).Distinct().ToList();
            if (tables.Count == 0 && row.IsNew) tables.Add(Fields.List.First(f => !string.IsNullOrEmpty(f.Table)).Table);
            foreach (var table in tables)
            {
                var cols = changed.Where(f => f.Table == table).ToList();
                var args = cols.Select(f => row.Values[f.Index]).ToList();
                if (row.IsNew)
                {
                    var sql = string.Format("INSERT INTO `{0}` ({1}) VALUES ({2})", table,
                        string.Join(", ", cols.Select(f => "`" + f.Column + "`")), string.Join(", ", cols.Select((f, i) => "@p" + i)));
                    var id = _con.Run(sql, args, cmd => { cmd.ExecuteNonQuery(); return cmd.LastInsertedId; });
                    foreach (var f in Fields.List.Where(f => f.Table == table && f.IsAutoIncrement))
                        row.Values[f.Index] = Convert.ChangeType(id, f.DataType, CultureInfo.InvariantCulture);
                }
                else
                {
                    Write("UPDATE `{0}` SET {1}{2}", table, row, cols);
                }
            }
            row.IsNew = false;
            row.Original = (object[])row.Values.Clone();
            row.Changed = new bool[row.Values.Length];
        }

        private void Write(string format, string table, Row row, List<Field> set)
        {
            var args = new List<object>();
            var assign = set == null ? "" : string.Join(", ", set.Select(f => { args.Add(row.Values[f.Index]); return "`" + f.Column + "` = @p" + (args.Count - 1); }));
            var where = Where(table, row, args);
            _con.Run(string.Format(format, table, assign, where) + " LIMIT 1", args, cmd => cmd.ExecuteNonQuery());
        }

        /// <summary>WHERE on the table's key columns in the SELECT, or else on every column of that table as read.</summary>
        private string Where(string table, Row row, List<object> args)
        {
            var cols = Fields.List.Where(f => f.Table == table && f.IsKey).ToList();
            if (cols.Count == 0) cols = Fields.List.Where(f => f.Table == table).ToList();
            var sb = new StringBuilder(" WHERE ");
            foreach (var f in cols.GroupBy(f => f.Column.ToLowerInvariant()).Select(g => g.First()))
            {
                if (sb.Length > 7) sb.Append(" AND ");
                var v = row.Original[f.Index];
                if (v == DBNull.Value) { sb.Append("`" + f.Column + "` IS NULL"); continue; }
                args.Add(v);
                sb.Append("`" + f.Column + "` = @p" + (args.Count - 1));
            }
            return sb.ToString();
        }

        private static DataTypeEnum AdoType(Type t, long size)
        {
            switch (Type.GetTypeCode(t))
            {
                // String columns map only to adVarWChar or adLongVarWChar, split at a ColumnSize
                // of 4000, so fixed-length and non-Unicode columns never report adChar, adWChar or
                // adVarChar as ADO would.
                case TypeCode.String: return size > 4000 ? DataTypeEnum.adLongVarWChar : DataTypeEnum.adVarWChar;
                case TypeCode.Boolean: return DataTypeEnum.adBoolean;
                case TypeCode.SByte: return DataTypeEnum.adTinyInt;
                case TypeCode.Byte: return DataTypeEnum.adUnsignedTinyInt;
                case TypeCode.Int16: return DataTypeEnum.adSmallInt;
                case TypeCode.UInt16: return DataTypeEnum.adUnsignedSmallInt;
                case TypeCode.Int32: return DataTypeEnum.adInteger;
                case TypeCode.UInt32: return DataTypeEnum.adUnsignedInt;
                case TypeCode.Int64: return DataTypeEnum.adBigInt;
                case TypeCode.UInt64: return DataTypeEnum.adUnsignedBigInt;
                case TypeCode.Single: return DataTypeEnum.adSingle;
                case TypeCode.Double: return DataTypeEnum.adDouble;
                case TypeCode.Decimal: return DataTypeEnum.adNumeric;
                case TypeCode.DateTime: return DataTypeEnum.adDBTimeStamp;
            }
            if (t == typeof(TimeSpan)) return DataTypeEnum.adDBTime;
            if (t == typeof(Guid)) return DataTypeEnum.adGUID;
            return t == typeof(byte[]) ? DataTypeEnum.adLongVarBinary : DataTypeEnum.adVariant;
        }
    }

    public class RecordsetClass : Recordset
    {
    }
}
