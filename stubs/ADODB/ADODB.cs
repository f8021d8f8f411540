// Stand-in for ADO and the Jet engine (outside code that can't be had here): the members that
// RaldaVo, SMDRLib and the web console call, doing the work on SQLite through Mono.Data.Sqlite.
// The "mdb" named by Data Source= in the Jet connection string is a SQLite file. Jet SQL runs as
// written: #date# literals outside quoted strings become strings that smdrDate compares and
// sorts as dates (its column is declared COLLATE JETDATE), and DELETE * FROM loses its star.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace ADODB
{
    public enum DataTypeEnum { adVarWChar = 202 }
    public enum ParameterDirectionEnum { adParamInput = 1 }

    /// <summary>Compares two values as dates where both read as dates, else as text.</summary>
    [SqliteFunction(Name = "JETDATE", FuncType = FunctionType.Collation)]
    public class JetDateCollation : SqliteFunction
    {
        public override int Compare(string x, string y)
        {
            DateTime dx, dy;
            if (DateTime.TryParse(x, CultureInfo.InvariantCulture, DateTimeStyles.None, out dx)
                && DateTime.TryParse(y, CultureInfo.InvariantCulture, DateTimeStyles.None, out dy))
                return dx.CompareTo(dy);
            return string.CompareOrdinal(x, y);
        }
    }

    public class Connection
    {
        internal SqliteConnection connection;
        public int ConnectionTimeout;

        static Connection()
        {
            SqliteFunction.RegisterFunction(typeof(JetDateCollation));
        }

        /// <summary>1 (adStateOpen) while open, else 0.</summary>
        public int State
        {
            get { return connection != null && connection.State == ConnectionState.Open ? 1 : 0; }
        }

        public void Open(string ConnectionString)
        {
            Match source = Regex.Match(ConnectionString, @"Data Source=([^;]*)", RegexOptions.IgnoreCase);
            string file = source.Groups[1].Value.Replace('\\', Path.DirectorySeparatorChar);
            if (!File.Exists(file))
                throw new FileNotFoundException("Could not find file '" + file + "'.", file);
            connection = new SqliteConnection("Data Source=" + file + ";Default Timeout=" + ConnectionTimeout);
            connection.Open();
        }

        public Recordset Execute(string CommandText)
        {
            return Execute(CommandText, new List<Parameter>());
        }

        internal Recordset Execute(string sql, List<Parameter> parameters)
        {
            // A quoted string is passed over whole: a # inside it is text, as in Jet.
            sql = Regex.Replace(sql, @"'(?:[^']|'')*'|#([^#]*)#", m => m.Groups[1].Success ? "'" + m.Groups[1].Value + "'" : m.Value);
            sql = Regex.Replace(sql, @"^\s*DELETE\s+\*\s+FROM", "DELETE FROM", RegexOptions.IgnoreCase);
            using (SqliteCommand command = new SqliteCommand(sql, connection))
            {
                foreach (Parameter parameter in parameters)
                    command.Parameters.Add(new SqliteParameter { Value = parameter.Value });
                DataTable table = new DataTable();
                using (IDataReader reader = command.ExecuteReader())
                    table.Load(reader);
                return new Recordset(table);
            }
        }

        public void Close()
        {
            if (connection != null)
                connection.Close();
        }
    }

    public class Parameter
    {
        public string Name;
        public object Value;
    }

    public class Parameters
    {
        internal List<Parameter> items = new List<Parameter>();

        public void Append(object Object)
        {
            items.Add((Parameter)Object);
        }
    }

    public class Command
    {
        public Connection ActiveConnection;
        public string CommandText;
        public Parameters Parameters = new Parameters();

        public Parameter CreateParameter(string Name, DataTypeEnum Type, ParameterDirectionEnum Direction, int Size, object Value)
        {
            return new Parameter { Name = Name, Value = Value };
        }

        public Recordset Execute()
        {
            return ActiveConnection.Execute(CommandText, Parameters.items);
        }
    }

    public class Field
    {
        public object Value;
        public string Name;
    }

    public class Fields
    {
        readonly Recordset recordset;

        internal Fields(Recordset recordset)
        {
            this.recordset = recordset;
        }

        /// <summary>A field of the current row by its index or its name.</summary>
        public Field this[object Index]
        {
            get
            {
                DataColumn column = Index is string ? recordset.Table.Columns[(string)Index] : recordset.Table.Columns[Convert.ToInt32(Index)];
                if (column == null)
                    throw new IndexOutOfRangeException("Item cannot be found in the collection: " + Index);
                return new Field { Name = column.ColumnName, Value = recordset.Table.Rows[recordset.Position][column] };
            }
        }
    }

    public class Recordset
    {
        internal readonly DataTable Table;
        internal int Position;

        public Recordset() : this(new DataTable())
        {
        }

        internal Recordset(DataTable table)
        {
            Table = table;
        }

        public bool EOF
        {
            get { return Position >= Table.Rows.Count; }
        }

        public Fields Fields
        {
            get { return new Fields(this); }
        }

        public Field this[object Index]
        {
            get { return Fields[Index]; }
        }

        public void MoveNext()
        {
            Position++;
        }
    }
}

/// <summary>
/// Stand-in for OleDbDataAdapter.Fill(DataSet, ADODB recordset, table), which Mono does not
/// implement: fills a table with the recordset's columns and rows. It sits in the global namespace
/// so that Visual Basic finds it before System.Data.OleDb's.
/// </summary>
public class OleDbDataAdapter
{
    public int Fill(DataSet dataSet, object ADODBRecordSet, string srcTable)
    {
        ADODB.Recordset recordset = (ADODB.Recordset)ADODBRecordSet;
        DataTable table = recordset.Table.Copy();
        table.TableName = srcTable;
        dataSet.Tables.Add(table);
        return table.Rows.Count;
    }
}

namespace OleDb
{
    /// <summary>The same stand-in, for callers that name it OleDb.OleDbDataAdapter under Imports System.Data.</summary>
    public class OleDbDataAdapter : global::OleDbDataAdapter
    {
    }
}
