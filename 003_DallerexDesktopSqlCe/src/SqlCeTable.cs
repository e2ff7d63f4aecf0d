/*
 * Models the schema of device tables. OleDbType and COLUMNINFO mirror the native column info, and
 * SqlCeColumnType maps a type number to a .NET type and a SQL type name. SqlCeTable.LoadSchema
 * gathers the columns from a SELECT * rowset and reads the indexes and foreign keys from
 * INFORMATION_SCHEMA queries, filtering them to this table in code. SqlCeIndex and SqlCeForeignKey
 * hold the gathered text and turn it into DROP/CREATE statements.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace Dallerex.DesktopSqlCe
{
	/// <summary>
	/// OLE DB type numbers (DBTYPE_*), as the native column info reports them.
	/// </summary>
	public enum OleDbType
	{
		I2 = 2, I4 = 3, R4 = 4, R8 = 5, CY = 6, DATE = 7, BSTR = 8, IDISPATCH = 9, ERROR = 10,
		BOOL = 11, DECIMAL = 14, UI1 = 17, UI2 = 18, UI4 = 19, I8 = 20, GUID = 72,
		BYTES = 128, STR = 129, WSTR = 130, NUMERIC = 131, DBDATE = 133, DBTIME = 134, DBTIMESTAMP = 135,
	}

	/// <summary>
	/// One column as GetColumnInfo fills it in.
	/// </summary>
	[StructLayoutAttribute(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
	public struct COLUMNINFO
	{
		/// <summary>
		/// The layout must match the native struct field for field; the name is an inline buffer of
		/// 129 UTF-16 chars.
		/// </summary>
		[MarshalAsAttribute(UnmanagedType.ByValTStr, SizeConst=129)]
		public string strName;
		public uint iOrdinal;
		public uint dwFlags;
		public uint ulColumnSize;
		public ushort wBlobType;
		public byte bPrecision;
		public byte bScale;
	}

	public class SqlCeColumnType
	{
		private OleDbType m_oleDbType;
		private bool m_bFixed;
		private bool m_bLong;

		public SqlCeColumnType(OleDbType oleDbType, bool bFixedLength, bool bLong)
		{
			m_oleDbType = oleDbType;
			m_bFixed = bFixedLength;
			m_bLong = bLong;
		}

		public OleDbType OleDbType
		{
			get { return m_oleDbType; }
		}

		/// <summary>
		/// All four date and time codes map to DateTime; a code not listed gives object.
		/// </summary>
		public Type Type
		{
			get
			{
				switch(m_oleDbType)
				{
					case OleDbType.UI1: return typeof(byte);
					case OleDbType.I2: return typeof(short);
					case OleDbType.UI2: return typeof(ushort);
					case OleDbType.I4: return typeof(int);
					case OleDbType.UI4: return typeof(uint);
					case OleDbType.I8: return typeof(long);
					case OleDbType.R4: return typeof(float);
					case OleDbType.R8: return typeof(double);
					case OleDbType.CY: return typeof(decimal);
					case OleDbType.NUMERIC: return typeof(decimal);
					case OleDbType.DECIMAL: return typeof(decimal);
					case OleDbType.BOOL: return typeof(bool);
					case OleDbType.GUID: return typeof(Guid);
					case OleDbType.BYTES: return typeof(byte[]);
					case OleDbType.DATE:
					case OleDbType.DBDATE:
					case OleDbType.DBTIME:
					case OleDbType.DBTIMESTAMP: return typeof(DateTime);
					case OleDbType.WSTR:
					case OleDbType.STR:
					case OleDbType.BSTR: return typeof(string);
					default: return typeof(object);
				}
			}
		}

		/// <summary>
		/// No length or precision is appended. WSTR with m_bLong false and m_bFixed true gives
		/// "nchar"; an unlisted code such as UI2 prints its enum name.
		/// </summary>
		public string SqlTypeName
		{
			get
			{
				switch(m_oleDbType)
				{
					case OleDbType.UI1: return "tinyint";
					case OleDbType.I2: return "smallint";
					case OleDbType.I4: return "int";
					case OleDbType.I8: return "bigint";
					case OleDbType.R4: return "real";
					case OleDbType.R8: return "float";
					case OleDbType.CY: return "money";
					case OleDbType.NUMERIC: return "numeric";
					case OleDbType.BOOL: return "bit";
					case OleDbType.GUID: return "uniqueidentifier";
					case OleDbType.DBTIMESTAMP: return "datetime";
					case OleDbType.WSTR: return m_bLong ? "ntext" : m_bFixed ? "nchar" : "nvarchar";
					case OleDbType.BYTES: return m_bLong ? "image" : m_bFixed ? "binary" : "varbinary";
					default: return m_oleDbType.ToString();
				}
			}
		}
	}

	public class SqlCeColumn
	{
		public string Name = "";
		public uint Flags;
		public int Size;
		public SqlCeColumnType Type;
		public byte Precision;
		public byte Scale;
		public int Ordinal;

		public bool IsFixedLength
		{
			// Each flag property tests one bit of the native flags.
			get { return (Flags & (uint)ColumnFlags.IsFixedLength) != 0; }
		}

		public bool IsLong
		{
			get { return (Flags & (uint)ColumnFlags.IsLong) != 0; }
		}
	}

	public class SqlCeColumnCollection : List<SqlCeColumn>
	{
		public bool Contains(string strName)
		{
			// String == is an ordinal, case-sensitive match.
			return Exists(delegate(SqlCeColumn col) { return col.Name == strName; });
		}
	}

	public class SqlCeTableCollection : List<SqlCeTable>
	{
	}

	public class SqlCeIndex
	{
		/// <summary>
		/// Only m_strColumns starts as ""; LoadSchema appends to it, while the table and name
		/// fields stay null until set.
		/// </summary>
		internal string m_strTable, m_strName, m_strColumns = "";
		internal bool m_bPrimaryKey, m_bUnique;

		public string DropCommand
		{
			get
			{
				// A primary key is dropped as a constraint; any other index uses the
				// table-qualified DROP INDEX form.
				return m_bPrimaryKey
					? "ALTER TABLE [" + m_strTable + "] DROP CONSTRAINT [" + m_strName + "]"
					: "DROP INDEX [" + m_strTable + "].[" + m_strName + "]";
			}
		}

		public string CreateCommand
		{
			get
			{
				// Example: a primary key PK_C on Customer with columns "[ID] ASC" gives ALTER
				// TABLE [Customer] ADD CONSTRAINT [PK_C] PRIMARY KEY ([ID] ASC).
				return m_bPrimaryKey
					? "ALTER TABLE [" + m_strTable + "] ADD CONSTRAINT [" + m_strName + "] PRIMARY KEY (" + m_strColumns + ")"
					: "CREATE " + (m_bUnique ? "UNIQUE " : "") + "INDEX [" + m_strName + "] ON [" + m_strTable + "] (" + m_strColumns + ")";
			}
		}
	}

	public class SqlCeForeignKey
	{
		internal SqlCeDatabase m_db;
		/// <summary>
		/// Only the two column lists start as ""; LoadSchema appends to them.
		/// </summary>
		internal string m_strTable, m_strName, m_strColumns = "", m_strRefTable, m_strRefColumns = "", m_strRules;

		/// <summary>
		/// The table object of the database's table list that this key references.
		/// </summary>
		public SqlCeTable RefTable
		{
			// Searches the database's table list by exact name and gives null when no table
			// matches.
			get { return m_db.Tables.Find(delegate(SqlCeTable t) { return t.Name == m_strRefTable; }); }
		}

		public string DropCommand
		{
			get { return "ALTER TABLE [" + m_strTable + "] DROP CONSTRAINT [" + m_strName + "]"; }
		}

		public string CreateCommand
		{
			get
			{
				// m_strRules already begins with a space, so it is appended directly.
				return "ALTER TABLE [" + m_strTable + "] ADD CONSTRAINT [" + m_strName + "] FOREIGN KEY (" + m_strColumns +
					") REFERENCES [" + m_strRefTable + "] (" + m_strRefColumns + ")" + m_strRules;
			}
		}
	}

	/// <summary>
	/// A table of the device database. Its columns come from a rowset over the table, its indexes
	/// and foreign keys from the database's INFORMATION_SCHEMA views.
	/// </summary>
	public class SqlCeTable
	{
		private SqlCeDatabase m_db;
		private string m_strName;
		private SqlCeColumnCollection m_arrCol = new SqlCeColumnCollection();
		private List<SqlCeForeignKey> m_arrKeys = new List<SqlCeForeignKey>();
		private List<SqlCeIndex> m_arrIdx = new List<SqlCeIndex>();

		public SqlCeTable(SqlCeDatabase db, string strName)
		{
			m_db = db;
			m_strName = strName;
		}

		public string Name
		{
			get { return m_strName; }
		}

		public SqlCeColumnCollection Columns
		{
			get { return m_arrCol; }
		}

		public List<SqlCeForeignKey> ForeignKeys
		{
			// The load is triggered by an empty column list, so a table whose columns were already
			// filled does not reload. Columns itself never triggers a load.
			get { if (m_arrCol.Count == 0) LoadSchema(); return m_arrKeys; }
		}

		public List<SqlCeIndex> Indexes
		{
			get { if (m_arrCol.Count == 0) LoadSchema(); return m_arrIdx; }
		}

		public void LoadSchema()
		{
			// Clearing all three lists lets a repeated call rebuild the schema instead of
			// appending duplicates.
			m_arrCol.Clear();
			m_arrKeys.Clear();
			m_arrIdx.Clear();

			SqlCeCmd cmd = new SqlCeCmd(m_db);
			// The query only supplies column metadata; no rows are read.
			cmd.CommandText = "SELECT * FROM [" + m_strName + "]";
			using (SqlCeRowset rs = cmd.ExecuteRowset())
			{
				foreach (SqlCeColumn col in rs.Columns)
					if (col.Ordinal != 0)
						m_arrCol.Add(col);
			}

			// Rows for every table come back and are filtered by r[0]. The ORDER BY keeps each
			// index's rows together and in key order.
			foreach (object[] r in Rows("SELECT TABLE_NAME, INDEX_NAME, PRIMARY_KEY, [UNIQUE], COLUMN_NAME, COLLATION FROM INFORMATION_SCHEMA.INDEXES ORDER BY INDEX_NAME, ORDINAL_POSITION"))
			{
				if ((string)r[0] != m_strName)
					continue;
				// The first row of an index creates it and fixes its primary-key and unique flags;
				// later rows only add columns.
				SqlCeIndex idx = m_arrIdx.Find(delegate(SqlCeIndex i) { return i.m_strName == (string)r[1]; });
				if (idx == null)
				{
					idx = new SqlCeIndex();
					idx.m_strTable = m_strName;
					idx.m_strName = (string)r[1];
					idx.m_bPrimaryKey = Convert.ToBoolean(r[2]);
					idx.m_bUnique = Convert.ToBoolean(r[3]);
					m_arrIdx.Add(idx);
				}
				// Example: rows CustID (not DESC) then Date (DESC) give "[CustID] ASC, [Date]
				// DESC".
				idx.m_strColumns += (idx.m_strColumns.Length > 0 ? ", [" : "[") + r[4] + "]" +
					(Convert.ToInt32(r[5]) == (int)Collation.DESC ? " DESC" : " ASC");
			}

			// Read once and scanned for every key of this table.
			List<object[]> arrKeyCols = Rows("SELECT CONSTRAINT_NAME, COLUMN_NAME FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE ORDER BY CONSTRAINT_NAME, ORDINAL_POSITION");
			foreach (object[] r in Rows("SELECT CONSTRAINT_TABLE_NAME, CONSTRAINT_NAME, UNIQUE_CONSTRAINT_TABLE_NAME, UNIQUE_CONSTRAINT_NAME, UPDATE_RULE, DELETE_RULE FROM INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS"))
			{
				if ((string)r[0] != m_strName)
					continue;
				SqlCeForeignKey key = new SqlCeForeignKey();
				key.m_db = m_db;
				key.m_strTable = m_strName;
				key.m_strName = (string)r[1];
				key.m_strRefTable = (string)r[2];
				// The rule values are inserted exactly as the view returns them.
				key.m_strRules = " ON UPDATE " + r[4] + " ON DELETE " + r[5];
				foreach (object[] c in arrKeyCols)
				{
					// Matching is by constraint name only: the key's own name feeds the key
					// columns, and the referenced unique constraint's name (r[3]) feeds the
					// referenced columns.
					if ((string)c[0] == key.m_strName)
						key.m_strColumns += (key.m_strColumns.Length > 0 ? ", [" : "[") + c[1] + "]";
					if ((string)c[0] == (string)r[3])
						key.m_strRefColumns += (key.m_strRefColumns.Length > 0 ? ", [" : "[") + c[1] + "]";
				}
				m_arrKeys.Add(key);
			}
		}

		/// <summary>
		/// Copies every row into arrays and disposes the reader before returning, so callers
		/// iterate a plain list. A DBNull cast to string in the callers throws.
		/// </summary>
		private List<object[]> Rows(string strSql)
		{
			List<object[]> arrRows = new List<object[]>();
			SqlCeCmd cmd = new SqlCeCmd(m_db);
			cmd.CommandText = strSql;
			using (SqlCeDataReader reader = new SqlCeDataReader(cmd.ExecuteRowset()))
			{
				while (reader.Read())
				{
					object[] values = new object[reader.FieldCount];
					reader.GetValues(values);
					arrRows.Add(values);
				}
			}
			return arrRows;
		}
	}
}
