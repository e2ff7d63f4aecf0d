/*
 * Exposes a SqlCeRowset as an ADO.NET IDataReader, walking rows either by fetching all of them at
 * once or by cursor moves, as Mode selects. Callers use zero-based ordinals. Value getters add one
 * to reach the rowset's one-based columns, while schema lookups skip an entry of Columns only when
 * the rowset has a bookmark.
 */
using System;
using System.Data;

namespace Dallerex.DesktopSqlCe
{
	public class SqlCeDataReader : IDataReader
	{
		SqlCeRowset		m_rowset = null;
		bool			m_bDisposed = false;
		bool			m_bRead = false;
		SqlCeDataReaderMode m_mode = SqlCeDataReaderMode.Bulk;
		int				m_nRecords = 0;


		#region Constructor
		internal SqlCeDataReader(SqlCeRowset rowset)
		{
			m_rowset = rowset;
		}

		#endregion

		~SqlCeDataReader()
		{
			Dispose(false);
		}

		#region Properties

		/// <summary>
		/// Must be set before the first Read, because only that first call chooses between bulk
		/// fetching and cursor moves.
		/// </summary>
		public SqlCeDataReaderMode Mode
		{
			get { return m_mode; }
			set { m_mode = value; }
		}

		/// <summary>
		/// Turns a false result from the rowset into a SqlCeException, so a miss reaches callers as
		/// an exception.
		/// </summary>
		public void Seek(DbSeekOptions dbSeekOptions, object[] index)
		{
			if (!m_rowset.Seek(dbSeekOptions, index))
			{
				throw new SqlCeException("Record not found.");
			}
		}

		public SqlCeRowset Rowset
		{
			get{ return m_rowset; }
		}
		public int RecordsAffected
		{
			get { return m_nRecords; }
		}

		public  bool IsClosed
		{
			get { return m_rowset.IsOpen ? false : true; }
		}

		public void Close()
		{
			if (m_rowset.IsOpen) m_rowset.Close();
		}

		public bool Read()
		{
			bool bResult = true;
			// In Bulk mode the first call loads every row with GetAllRows and then steps to the
			// first with GetNextRow; otherwise it positions with MoveFirst. Later calls only step
			// forward, and false means no row is available.
			if (!m_bRead)
			{
				// First read.
				if (m_mode == SqlCeDataReaderMode.Bulk)
				{
					m_rowset.GetAllRows();
					bResult = m_rowset.GetNextRow();
					m_bRead = true;
				}
				else
				{
					bResult = m_rowset.MoveFirst();
					m_bRead = true;
				}
			}
			else
			{
				// Subsequent reads.
				if (m_mode == SqlCeDataReaderMode.Bulk)
				{
					bResult = m_rowset.GetNextRow();
				}
				else
				{
					bResult = m_rowset.MoveNext();
				}
			}
			return bResult;
		}

		public int Depth
		{
			get { return 0; }
		}

		public DataTable GetSchemaTable()
		{
			SqlCeSchemaTable schemaTable = new SqlCeSchemaTable(m_rowset);
			return schemaTable.DataTable;
		}

		public void Dispose()
		{
			Dispose	(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Runs once. A finalizer call passes false and leaves the rowset alone, since other
		/// managed objects may already be finalized.
		/// </summary>
		void Dispose(bool bDisposing)
		{
			if(m_bDisposed)
			{
				return;
			}
			
			if(bDisposing)
			{
				// Dispose managed resources.
				m_rowset.Dispose();
			}

			m_bDisposed = true;
		}

		/// <summary>
		/// Ordinal i maps to rowset column i+1, so field 0 reads rowset column 1.
		/// </summary>
		public object GetValue(int i)
		{
			return m_rowset.GetObject(i+1);
		}

		public Int64 GetInt64(int i)
		{
			return m_rowset.GetInt64(i+1);
		}

		public double GetDouble(int i)
		{
			return m_rowset.GetDouble(i+1);
		}

		public Boolean GetBoolean(int i)
		{
			return m_rowset.GetBoolean(i+1);
		}

		public Guid GetGuid(int i)
		{
			return m_rowset.GetGuid(i+1);
		}

		public DateTime GetDateTime(int i)
		{
			return m_rowset.GetDateTime(i+1);
		}

		public Int32 GetInt32(int i)
		{
			return m_rowset.GetInt32(i+1);
		}

		public byte GetByte(int i)
		{
			return m_rowset.GetByte(i+1);
		}

		public decimal GetDecimal(int i)
		{
			return m_rowset.GetDecimal(i+1);
		}

		public float GetFloat(int i)
		{
			return m_rowset.GetSingle(i+1);
		}

		public string GetString(int i)
		{
			return m_rowset.GetString(i+1);
		}

		public char GetChar(int i)
		{
			return m_rowset.GetChar(i+1);
		}

		public Int16 GetInt16(int i)
		{
			return m_rowset.GetInt16(i+1);
		}
		
		public object this[string name] 
		{
			get {return m_rowset.GetObject(name);}
		}

		object IDataRecord.this[int i] 
		{
			get {return m_rowset.GetObject(i+1); }
		}

		public bool IsDBNull(int i)
		{
			return m_rowset.IsNull(i+1);
		}

		public long GetBytes(int i, long fieldOffset, byte [] buffer, int bufferoffset, int length)
		{
			return 0;
		}

		/// <summary>
		/// With a bookmark, Columns[0] is skipped, so field 0 describes Columns[1].
		/// </summary>
		public Type GetFieldType(int i)
		{
			if (m_rowset.HasBookmark)
			{
				i++;
			}
			return m_rowset.Columns[i].Type.Type;
		}

		/// <summary>
		/// Copies at most values.Length fields and returns how many were written. With 5 Columns
		/// including a bookmark there are 4 fields. A 2-element array fills fields 0 and 1 and
		/// returns 2, while a 6-element array returns 4.
		/// </summary>
		public int GetValues(object[] values)
		{
			int nReturnValues = 0;
			int nEndCol = 0;
			int nMaxCol = m_rowset.Columns.Count;

			if (m_rowset.HasBookmark)
			{
				nEndCol = 1;
			}

			for (int i=0;i<nMaxCol-nEndCol;i++)
			{
				if (i < values.Length)
				{
					values[i] = m_rowset.GetObject(i+1);
					nReturnValues = i+1;
				}
				else
				{
					nReturnValues = i;
					break;
				}
			}

			return nReturnValues;
		}

		public string GetName(int i)
		{
			if (m_rowset.HasBookmark)
			{
				i++;
			}
			return m_rowset.Columns[i].Name;
		}

		/// <summary>
		/// One less than Columns.Count when the rowset has a bookmark, so 5 columns give 4 fields.
		/// </summary>
		public int FieldCount
		{
			get 
			{ 
				if (m_rowset.HasBookmark)
				{
					return m_rowset.Columns.Count-1;
				}
				else
				{
					return m_rowset.Columns.Count;
				}
			}
		}

		/// <summary>
		/// Subtracts one from the rowset's column index. An unknown name, reported as -1, throws
		/// IndexOutOfRangeException instead.
		/// </summary>
		public int GetOrdinal(string name)
		{
			int idx = m_rowset.GetColumnIndex(name);
			if (idx == -1)
			{
				throw(new IndexOutOfRangeException("Invalid field name: " + name));
			}
			else
			{
				// Account for the bookmark field offset.
				return (idx-1);
			}
		}

		public string GetDataTypeName(int i)
		{
			if (m_rowset.HasBookmark)
			{
				i++;
			}
			return m_rowset.Columns[i].Type.SqlTypeName;
		}

		public IDataReader GetData(int i)
		{
			return null;
		}

		// **** NOT IMPLEMENTED. Use GetValue. ****
		public long GetChars(int i, long fieldoffset, char[] buffer, int bufferoffset, int length)
		{
			// Not implemented.
			return 0;
		}

		public bool NextResult()
		{
			// Not implemented.
			return false;
		}
	}
}
#endregion
