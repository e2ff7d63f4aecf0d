/*
 * Wraps a native rowset handle reached through SqlCeApi and the owning database's pipe, exposing
 * cursor movement, per-column reads and writes, index seeks, table edits and DataTable or DataGrid
 * shaping. The constructor runs LoadColumnInfo at once, which splits the native column metadata
 * into result columns and seek columns. Most typed getters turn a column ordinal into a position
 * in the result columns by subtracting one when no bookmark column exists, read the raw bytes,
 * then decode them by the column's OleDbType. Rows are fetched by calling GetAllRows once and then
 * GetNextRow until it returns false; LoadDataTable follows that order to fill a table shaped by
 * BuildDataTable. Close clears the handle, after which IsOpen reports false.
 */
using System;
using System.Text;
using System.Data;
using System.Data.SqlTypes;
using System.Windows.Forms;

namespace Dallerex.DesktopSqlCe
{
	/// <summary>
	/// Encapsulates results from an Ce database table.
	/// </summary>
	public class SqlCeRowset : IDisposable
	{
		/// <summary>
		/// Filled once by RowsetGetInfo in LoadColumnInfo; its column counts, type code, index and
		/// HRESULT back several properties, and the type code decides whether edit methods are
		/// allowed.
		/// </summary>
		protected RowsetInfo m_rowsetInfo;
		
		/// <summary>
		/// Raised by LoadDataTable after each added row with a running count and the RowCount read
		/// before fetching, then once more with zero and zero when loading ends.
		/// </summary>
		public event SqlCeRowLoadedEventHandler RowLoaded;
		
		/// <summary>
		/// Supplies the pipe pointer that most native calls take alongside the rowset handle.
		/// </summary>
		protected SqlCeDatabase  m_db  = null;
		/// <summary>
		/// A zero handle means closed; IsOpen tests this and Close resets it.
		/// </summary>
		protected IntPtr m_pRowset                = IntPtr.Zero;
		protected bool m_bIsDisposed              = false;
		/// <summary>
		/// Holds the first nColumns native entries, including a leading "*" bookmark column when
		/// the rowset has one.
		/// </summary>
		protected SqlCeColumnCollection m_arrCol  = new SqlCeColumnCollection();
		/// <summary>
		/// Holds the native entries after the first nColumns; Seek reads these by key position to
		/// encode each seek value.
		/// </summary>
		protected SqlCeColumnCollection m_arrIdx  = new SqlCeColumnCollection();
		/// <summary>
		/// Insert and Update pass 1 to the native call when this is Sync and 0 for any other value.
		/// </summary>
		protected SqlCeReportError m_reportError  = SqlCeReportError.Sync;

		/// <summary>
		/// Column metadata is read here, before any row is fetched, so Columns and SeekColumns are
		/// populated as soon as the object exists.
		/// </summary>
		internal SqlCeRowset( SqlCeDatabase db, IntPtr pRowset )
		{
			m_db = db;
			m_pRowset = pRowset;
			LoadColumnInfo();
		}

		/// <summary>
		/// Routes through Dispose(false), which still calls Close, so a rowset left open is closed
		/// from the finalizer thread.
		/// </summary>
		~SqlCeRowset()
		{
			Dispose(false);
		}

		public bool HasBookmark
		{
			// True when the first result column has ordinal 0, the same test LoadColumnInfo uses
			// to name that column "*".
			get { return m_arrCol[0].Ordinal == 0 ? true : false; } 
		}
		
		protected void LoadColumnInfo()
		{
			// The returned info supplies nColumns and nIndexColumns, which size the metadata
			// request below.
			SqlCeApi.RowsetGetInfo(m_pRowset, out m_rowsetInfo);
			
			// With zero result columns both collections are left untouched, so they stay as they
			// were before this call.
			if(m_rowsetInfo.nColumns != 0)
			{
				int n;
				// The native side returns result columns and index columns in one array, result
				// columns first; they are split at nColumns further down.
				int nCols = m_rowsetInfo.nColumns + m_rowsetInfo.nIndexColumns;
				COLUMNINFO[] arInfo = new COLUMNINFO[nCols];
				SqlCeApi.GetColumnInfo(m_pRowset, arInfo, nCols);
				
				m_arrCol.Clear();
				m_arrIdx.Clear();
				
				// Add all columns
				for(n = 0; n < nCols; ++n)
				{
					SqlCeColumn col = new SqlCeColumn();
					
					string s;
					// The first entry is treated as the bookmark only when its ordinal is 0, and
					// it is named "*" regardless of its native name.
					if(n == 0 && arInfo[0].iOrdinal == 0)
						s = "*";
					else
						s = arInfo[n].strName;
					
					// A repeated name gets the smallest unused numeric suffix: if "Id" and "Id1"
					// are already present, the next "Id" becomes "Id2". Only names in m_arrCol are
					// checked, so seek column names are compared with result column names but not
					// with each other.
					if(m_arrCol.Contains(s))
					{	
						int i = 1;
						while(m_arrCol.Contains(s + i.ToString()))
							++i;
							
						s += i.ToString();
					}
					
					col.Name = s;

					// Flags and Size are assigned before the type is built, because the type
					// constructor receives IsFixedLength and IsLong read from this same column
					// object.
					col.Flags = arInfo[n].dwFlags;	
					col.Size = (int)arInfo[n].ulColumnSize;
					// The column's OleDbType comes from the native wBlobType field cast directly,
					// and every getter below switches on it.
					col.Type = new SqlCeColumnType(
						(OleDbType)arInfo[n].wBlobType,
						col.IsFixedLength,
						col.IsLong
						);
					
					col.Precision = arInfo[n].bPrecision;
					col.Scale = arInfo[n].bScale;
					
					// The ordinal is what the index-based getters and GetValues pass to the native
					// calls, not the position in the collection.
					col.Ordinal = (int)arInfo[n].iOrdinal;
					
					// For example, with nColumns 3 and nIndexColumns 2, entries 0 to 2 go to
					// Columns and entries 3 and 4 go to SeekColumns.
					if(n < m_rowsetInfo.nColumns)
						m_arrCol.Add(col);
					else
						m_arrIdx.Add(col);
				}
			}		
		}
		
		public int HResult 
		{
			// Taken from the info captured at construction; GetSchemaTable treats a negative value
			// as failure.
			get { return m_rowsetInfo.hr; }
		}
		
		public int RowCount
		{
			get
			{
				// Queried from the native side on every access rather than cached.
				return SqlCeApi.GetRowCount(m_pRowset);
			}

		}
		public SqlCeReportError ReportError
		{
			get { return m_reportError; }
			set { m_reportError = value; }
		}
		
		/// <summary>
		/// Returns true only on the call that actually clears an open handle, and false afterwards.
		/// </summary>
		public bool Close()
		{
			if(this.IsOpen)
			{
				// The native close is skipped when the pipe is already closed, but the handle is
				// still cleared either way, so the object is treated as closed in both cases.
				if(m_db.Pipe.IsOpen)
					SqlCeApi.RowsetClose(m_db.Pipe.PipePtr, m_pRowset);
				
				m_pRowset = IntPtr.Zero;
				return true;
			}
			return false;
		}
		
		public bool IsOpen
		{
			get { return m_pRowset == IntPtr.Zero ? false : true; }
		}
		
		public bool IsTable
		{
			// Type code 0 marks a table rowset; PrepareRow, AlterIdentity, Insert, Update and
			// Delete throw for any other code.
			get { return m_rowsetInfo.nType == 0 ? true : false; }
		}
		
		public bool IsCommand
		{
			// Type code 1 marks a command result, which Seek refuses; a code other than 0 or 1
			// makes both IsTable and IsCommand false.
			get { return m_rowsetInfo.nType == 1 ? true : false; }
		}
		
		public SqlCeDatabase Database
		{
			get { return m_db; }
		}
		
		public SqlCeColumnCollection Columns
		{
			get { return m_arrCol; }
		}
		
		public SqlCeColumnCollection SeekColumns
		{
			get { return m_arrIdx; }
		}
		
		internal int InternalIndex
		{
			get { return m_rowsetInfo.iIndex; }
		}

		/// <summary>
		/// Failure of the native call becomes a PipeException rather than a false return.
		/// </summary>
		public void SetRowData()
		{
			if(SqlCeApi.SetRowData(m_db.Pipe.PipePtr, m_pRowset, 0, true) != true)
				throw new PipeException("SetRowData failed.");
		}

		public void GetRowData()
		{
			if(SqlCeApi.GetRowData(m_db.Pipe.PipePtr, m_pRowset, 0) != true)
				throw new PipeException("GetRowData failed.");
		}

		/// <summary>
		/// The Move methods return the native result directly and never throw on their own.
		/// </summary>
		public bool MoveFirst()
		{
			return SqlCeApi.MoveFirst(m_db.Pipe.PipePtr, m_pRowset);
		}
		
		public bool MoveLast()
		{
			return SqlCeApi.MoveLast(m_db.Pipe.PipePtr, m_pRowset);
		}

		public bool MoveNext()
		{
			return SqlCeApi.MoveNext(m_db.Pipe.PipePtr, m_pRowset);
		}
		
		public bool MovePrev()
		{
			return SqlCeApi.MovePrev(m_db.Pipe.PipePtr, m_pRowset);
		}

		public bool MoveToBookmark(uint nBookmark)
		{
			return SqlCeApi.MoveBook(m_db.Pipe.PipePtr, m_pRowset, nBookmark);
		}

		/// <summary>
		/// Must run before the GetNextRow loop, as LoadDataTable does; a native failure raises
		/// PipeException.
		/// </summary>
		public void GetAllRows()
		{
			if(SqlCeApi.GetAllRows(m_db.Pipe.PipePtr, m_pRowset) != true)
				throw new PipeException("GetAllRows failed.");
		}
		
		/// <summary>
		/// Maps the native status: 0 returns true, 1 returns false at the end of rows, -1 to -3
		/// raise their specific exceptions, and any other code raises InvalidOperationException
		/// with the number in the message.
		/// </summary>
		public bool GetNextRow()
		{
			int n = SqlCeApi.GetNextRow(m_db.Pipe.PipePtr, m_pRowset);
			
			switch(n)
			{
				case(0):// SQLCE_ROW_AVAILABLE:
					return true;
		
				case(1):// SQLCE_ROW_EOF:
					return false;
						
				default:
					throw new InvalidOperationException("GetNextRow returned " + n.ToString());
						
				case(-1):// SQLCE_INVALID_ROWSET_HANDLE:
					throw new InvalidOperationException("Invalid rowset handle.");
	
				case(-2):// SQLCE_PIPE_MESSAGE_MISMATCH:
					throw new InvalidOperationException("Unexpected message on pipe.");
					
				case(-3):// SQLCE_PIPE_WAIT_TIMEOUT:
					throw new PipeException("Time-out waiting for data.");
			}
		}

		protected virtual void Dispose(bool bDisposing)
		{
			// The flag makes repeated Dispose calls do nothing; Close itself also tolerates an
			// already cleared handle.
			if (m_bIsDisposed)
				return;

			Close();

			m_bIsDisposed = true;
			
		}

		/// <summary>
		/// Reports null only when the column data is retrieved and its status equals 3; if
		/// retrieval fails the column reads as not null.
		/// </summary>
		public bool IsNull(int iColumn)
		{
			bool bIsNull = false;
			COLUMNDATA cd;
			if(SqlCeApi.GetColumnDataI(m_pRowset, iColumn, out cd))
				bIsNull = cd.dbStatus == 3;
					
			return bIsNull;
		}

		public bool IsNull(string strColName)
		{
			bool bIsNull = false;
			COLUMNDATA cd;
			if(SqlCeApi.GetColumnDataN(m_pRowset, strColName, out cd))
				bIsNull = cd.dbStatus == 3;
					
			return bIsNull;
		}

		/// <summary>
		/// Returns -1 when the name is not found; the name overloads of SetBytes, SetValue and
		/// GetObject turn -1 into IndexOutOfRangeException.
		/// </summary>
		public int GetColumnIndex(string strColName)
		{
			int iColumn = -1;
			if(SqlCeApi.GetColumnNo(m_pRowset, strColName, out iColumn))
				return iColumn;
			else
				return -1;
		}
		
		/// <summary>
		/// Returns -1 when the column data cannot be retrieved, otherwise the length reported for
		/// the current row.
		/// </summary>
		public int GetColumnSize(int iColumn)
		{
			int nSize = -1;
			COLUMNDATA cd;
			if(SqlCeApi.GetColumnDataI(m_pRowset, iColumn, out cd))
				nSize = cd.nLength;
				
			return nSize;
		}
		
		public int GetColumnSize(string strColName)
		{
			int nSize = -1;
			COLUMNDATA cd;
			if(SqlCeApi.GetColumnDataN(m_pRowset, strColName, out cd))
				nSize = cd.nLength;
				
			return nSize;
		}
	
		public bool SetColumnSize(string strColName, int nSize)
		{
			COLUMNDATA cd;
			if(SqlCeApi.GetColumnDataN(m_pRowset, strColName, out cd))
			{
				nSize = cd.nLength;
				return true;
			}
			
			return false;
		}
		
		/// <summary>
		/// Writes the array as given with no type conversion, taking its length from the array.
		/// </summary>
		public void SetBytes(int iColumn, byte[] data)
		{
			SqlCeApi.SetColumnValueI(m_pRowset, iColumn, data, data.Length);
		}
		
		public void SetBytes(string strColName, byte[] data)
		{
			int iColumn = GetColumnIndex(strColName);
			if(iColumn != -1)
				SetBytes(iColumn, data);
			else
				throw new IndexOutOfRangeException("Invalid column name: " + strColName);
		}
		
		/// <summary>
		/// iColumn is an ordinal. Without a bookmark, ordinals start at 1, so 1 is subtracted to
		/// find the metadata; with nColumns 4, valid ordinals are 1 to 4 without a bookmark and 0
		/// to 3 with one.
		/// </summary>
		public void SetValue(int iColumn, object objVal)
		{
			int nBookmark = this.HasBookmark ? 0 : 1;
			if(iColumn - nBookmark < 0 || iColumn - nBookmark >= m_rowsetInfo.nColumns)
				throw new ArgumentOutOfRangeException("iColumn", iColumn, "Column index out of range.");
				
			byte[] data;
			
			OleDbType oleDbType = m_arrCol[iColumn - nBookmark].Type.OleDbType;
		
			// The value is encoded to bytes according to the target column's OleDbType before it
			// is written.
			data = SqlCeConvert.GetBytes(objVal, oleDbType);
			
			SqlCeApi.SetColumnValueI(m_pRowset, iColumn, data, data.Length);
		}
		
		public void SetValue(string strColName, object objVal)
		{
			int iColumn = GetColumnIndex(strColName);
			if(iColumn != -1)
				SetValue(iColumn, objVal);
			else
				throw new IndexOutOfRangeException("Invalid column name: " + strColName);
		}
		
		/// <summary>
		/// A null column raises SqlNullValueException; otherwise a buffer sized from GetColumnSize
		/// receives the value.
		/// </summary>
		public byte[] GetBytes(string strColName)
		{
			if(IsNull(strColName))
				throw new SqlNullValueException("NULL column: " + strColName);
				
			int nSize = GetColumnSize(strColName);
			byte[] data = new byte[nSize];
	
			SqlCeApi.GetColumnValueN(m_pRowset, strColName, data, nSize);
			return data;
		}
		
		public byte[] GetBytes(int iColumn)
		{
			if(IsNull(iColumn))
				throw new SqlNullValueException("NULL column: " + iColumn.ToString());
				
			int nSize = GetColumnSize(iColumn);
			byte[] data = new byte[nSize];
	
			SqlCeApi.GetColumnValueI(m_pRowset, iColumn, data, nSize);
			return data;
		}
		
		/// <summary>
		/// Returns DBNull.Value for null columns and the raw byte array for BYTES; a type without a
		/// case below leaves the result null.
		/// </summary>
		public object GetObject(int iColumn)
		{
			object objRetVal = null;
			
			if(IsNull(iColumn))
				objRetVal = System.DBNull.Value;
			else
			{
				int nBookmark = this.HasBookmark ? 0 : 1;
				SqlCeColumn col = (SqlCeColumn)m_arrCol[iColumn - nBookmark];
				
				OleDbType oleDbType = col.Type.OleDbType;

				// This native length is used only to bound the string decode for WSTR; the byte
				// array comes from GetBytes.
				int nSize = SqlCeApi.GetColumnLenI(m_pRowset, iColumn);
			
				byte[] data = this.GetBytes(iColumn);
				
				switch(oleDbType)
				{
					case OleDbType.WSTR:
						objRetVal = Encoding.Unicode.GetString(data, 0,	nSize);
						break;
					
					case OleDbType.BOOL:
						// Booleans are stored as 16-bit values, and any nonzero value reads as
						// true.
						objRetVal = BitConverter.ToInt16(data, 0) == 0 ? false : true;
						break;
						
					case OleDbType.UI1:
						objRetVal = data[0];
						break;
						
					case OleDbType.I2:
						objRetVal = BitConverter.ToInt16(data,0);
						break;
						
					case OleDbType.I4:
						objRetVal = BitConverter.ToInt32(data,0);
						break;
						
					case OleDbType.I8:
						objRetVal = BitConverter.ToInt64(data,0);
						break;
						
					case OleDbType.R4:
						objRetVal = BitConverter.ToSingle(data,0);
						break;
						
					case OleDbType.R8:
						objRetVal = BitConverter.ToDouble(data,0);
						break;
						
					case OleDbType.CY:
						// Currency is a 64-bit integer scaled by 10,000, so a raw 25000 yields
						// 2.5.
						objRetVal = BitConverter.ToInt64(data, 0) / 10000.0;
						break;
						
					case OleDbType.NUMERIC:
						// NUMERIC layout read here: byte 0 precision, byte 1 scale, byte 2 sign
						// where 1 means positive, then four 32-bit words starting at offset 3, 19
						// bytes in all.
						SqlDecimal dec = new SqlDecimal(
							(byte)data[0], 
							(byte)data[1], 
							(data[2] == 1),
							BitConverter.ToInt32(data, 3),
							BitConverter.ToInt32(data, 7),
							BitConverter.ToInt32(data, 11),
							BitConverter.ToInt32(data, 15));
							
						objRetVal = dec.Value;
						break;
						
					case OleDbType.BYTES:
						objRetVal = data;
						break;

					case OleDbType.DBTIMESTAMP:
						// Year, month, day, hour, minute and second are 16-bit fields at offsets 0
						// to 10; any bytes after offset 11 are not read.
						objRetVal = new DateTime(
							BitConverter.ToInt16(data, 0),
							BitConverter.ToInt16(data, 2),
							BitConverter.ToInt16(data, 4),
							BitConverter.ToInt16(data, 6),
							BitConverter.ToInt16(data, 8),
							BitConverter.ToInt16(data, 10) 
							);
						break;
						
					case OleDbType.GUID:
						// The Guid constructor requires exactly 16 bytes.
						objRetVal = new Guid(data);
						break;
				}
			}
			return objRetVal;
		}
		
		public object GetObject(string strColumn)
		{
			int iColumn = GetColumnIndex(strColumn);
			if(iColumn != -1)
				return GetObject(iColumn);
			else
				throw new IndexOutOfRangeException("Invalid column name: " + strColumn);
		}
	
		/// <summary>
		/// Fills at most the smaller of values.Length and nColumns entries, reading each by its
		/// column ordinal, so a bookmark column is included when present; with an array of 10 and 4
		/// columns it returns 4.
		/// </summary>
		public int GetValues(object[] values)
		{
			int i;
			int nRetVal = 0;
			for(i = 0; i < values.Length && i < m_rowsetInfo.nColumns; ++i)
			{
				values[i] = this.GetObject(m_arrCol[i].Ordinal);
				++nRetVal;
			}
			
			return nRetVal;
		}
		
		/// <summary>
		/// The bytes are used without checking the column type.
		/// </summary>
		public Guid GetGuid(int iColumn)
		{
			return new Guid(this.GetBytes(iColumn));
		}
		
		public Guid GetGuid(string strColumn)
		{
			return new Guid(this.GetBytes(strColumn));
		}
		
		/// <summary>
		/// Throws through GetBytes when the column is null; GetAsString returns an empty string
		/// instead.
		/// </summary>
		public string GetString(int iColumn)
		{
			Byte[] bytes = this.GetBytes(iColumn);
			return Encoding.Unicode.GetString(bytes, 0, bytes.Length);
		}
		
		public string GetString(string strColName)
		{
			Byte[] bytes = this.GetBytes(strColName);
			return Encoding.Unicode.GetString(bytes, 0, bytes.Length);
		}
		
		public string GetAsString(int iColumn)
		{
			if(IsNull(iColumn))
				return "";
			
			Byte[] bytes = this.GetBytes(iColumn);
			return Encoding.Unicode.GetString(bytes, 0, bytes.Length);
		}
		
		public string GetAsString(string strColName)
		{
			if(IsNull(strColName))
				return "";
				
			Byte[] bytes = this.GetBytes(strColName);
			return Encoding.Unicode.GetString(bytes, 0, bytes.Length);
		}
		
		public Int64 GetInt64(int iColumn)
		{
			int nBookmark = this.HasBookmark ? 0 : 1;
			// Same ordinal-to-metadata mapping as SetValue; only the four integer types below are
			// accepted.
			SqlCeColumn col = (SqlCeColumn)m_arrCol[iColumn - nBookmark];
			
			OleDbType oleDbType = col.Type.OleDbType;
			
			byte[] data = this.GetBytes(iColumn);
			
			switch(oleDbType)
			{
				case OleDbType.I4:
					return (Int64)BitConverter.ToInt32(data, 0);

				case OleDbType.I2:
					return (Int64)BitConverter.ToInt16(data, 0);

				case OleDbType.UI1:
					return (Int64)(data[0]);

				case OleDbType.I8:
					return BitConverter.ToInt64(data, 0);
					
				default:
					throw new InvalidCastException("Cannot convert data type to Int64");
			}
		}
		
		public Int64 GetInt64(string strColName)
		{
			return this.GetInt64(this.GetColumnIndex(strColName));
		}
		
		/// <summary>
		/// I8 values are narrowed with an explicit cast, and UI4 and UI2 share the signed readers
		/// used for I4 and I2.
		/// </summary>
		public Int32 GetInt32(int iColumn)
		{
			int nBookmark = this.HasBookmark ? 0 : 1;
			SqlCeColumn col = (SqlCeColumn)m_arrCol[iColumn - nBookmark];
			
			OleDbType oleDbType = col.Type.OleDbType;
			
			byte[] data = this.GetBytes(iColumn);
			
			switch(oleDbType)
			{
				case OleDbType.I8:
					return (Int32)BitConverter.ToInt64(data, 0);

				case OleDbType.UI4:
				case OleDbType.I4:
					return (Int32)BitConverter.ToInt32(data, 0);

				case OleDbType.UI2:
				case OleDbType.I2:
					return (Int32)BitConverter.ToInt16(data, 0);

				case OleDbType.UI1:
					return (Int32)(data[0]);
					
				default:
					throw new InvalidCastException("Cannot convert data type to Int32");
			}
		}
		
		/// <summary>
		/// I4 data is reinterpreted as unsigned, so a stored -1 returns 4294967295; I2 data is read
		/// as an unsigned 16-bit value.
		/// </summary>
		public UInt32 GetUInt32(int iColumn)
		{
			int nBookmark = this.HasBookmark ? 0 : 1;
			SqlCeColumn col = (SqlCeColumn)m_arrCol[iColumn - nBookmark];
			
			OleDbType oleDbType = col.Type.OleDbType;
			
			byte[] data = this.GetBytes(iColumn);
			
			switch(oleDbType)
			{
				case OleDbType.I8:
					return (UInt32)BitConverter.ToInt64(data, 0);

				case OleDbType.UI4:
					return BitConverter.ToUInt32(data, 0);

				case OleDbType.I4:
					return BitConverter.ToUInt32(data, 0);

				case OleDbType.I2:
					return BitConverter.ToUInt16(data, 0);

				case OleDbType.UI1:
					return data[0];
					
				default:
					throw new InvalidCastException("Cannot convert data type to UInt32");
			}
		}
		
		public Int32 GetInt32(string strColName)
		{
			return this.GetInt32(this.GetColumnIndex(strColName));
		}
		
		public Int16 GetInt16(int iColumn)
		{
			int nBookmark = this.HasBookmark ? 0 : 1;
			SqlCeColumn col = (SqlCeColumn)m_arrCol[iColumn - nBookmark];
			
			OleDbType oleDbType = col.Type.OleDbType;
			
			byte[] data = this.GetBytes(iColumn);
			
			switch(oleDbType)
			{
				case OleDbType.I4:
					return (short)BitConverter.ToInt32(data, 0);

				case OleDbType.I2:
					return BitConverter.ToInt16(data, 0);

				case OleDbType.UI1:
					return data[0];

				case OleDbType.I8:
					return (Int16)BitConverter.ToInt64(data, 0);
					
				default:
					throw new InvalidCastException("Cannot convert data type to Int16");
			}
		}
		
		/// <summary>
		/// Signed inputs keep their bits: an I2 value of -1 returns 65535.
		/// </summary>
		public UInt16 GetUInt16(int iColumn)
		{
			int nBookmark = this.HasBookmark ? 0 : 1;
			SqlCeColumn col = (SqlCeColumn)m_arrCol[iColumn - nBookmark];
			
			OleDbType oleDbType = col.Type.OleDbType;
			
			byte[] data = this.GetBytes(iColumn);
			
			switch(oleDbType)
			{
				case OleDbType.I8:
					return (UInt16)BitConverter.ToInt64(data, 0);

				case OleDbType.I4:
					return (UInt16)BitConverter.ToInt32(data, 0);

				case OleDbType.UI2:
					return BitConverter.ToUInt16(data,0);

				case OleDbType.I2:
					return (ushort)BitConverter.ToInt16(data,0);

				case OleDbType.UI1:
					return data[0];
					
				default:
					throw new InvalidCastException("Cannot convert data type to Int16");
			}
		}
		
		public Int16 GetInt16(string strColName)
		{
			return this.GetInt16(this.GetColumnIndex(strColName));
		}
		
		public decimal GetDecimal(int iColumn)
		{
			int nBookmark = this.HasBookmark ? 0 : 1;
			SqlCeColumn col = (SqlCeColumn)m_arrCol[iColumn - nBookmark];
			
			OleDbType oleDbType = col.Type.OleDbType;
			
			byte[] data = this.GetBytes(iColumn);
			
			switch(oleDbType)
			{
				// DECIMAL layout read here: scale at byte 2, sign at byte 3, the high 32 bits at
				// offset 4 and the low 64 bits at offsets 8 and 12.
				case OleDbType.DECIMAL:
					return new decimal(
						BitConverter.ToInt32(data, 8), 
						BitConverter.ToInt32(data, 12),
						BitConverter.ToInt32(data, 4),
						data[3] != 0,
						data[2]);

				// Same 19-byte NUMERIC layout that GetObject decodes.
				case OleDbType.NUMERIC:
					SqlDecimal dec = new SqlDecimal(
						(byte)data[0], 
						(byte)data[1], 
						(data[2] == 1),
						BitConverter.ToInt32(data, 3),
						BitConverter.ToInt32(data, 7),
						BitConverter.ToInt32(data, 11),
						BitConverter.ToInt32(data, 15));
					return dec.Value;

				case OleDbType.I8:
					return new decimal(BitConverter.ToInt64(data, 0));
					
				case OleDbType.I4:
					return (decimal)BitConverter.ToInt32(data, 0);

				case OleDbType.I2:
					return (decimal)BitConverter.ToInt16(data, 0);

				case OleDbType.R8:

					return (decimal)BitConverter.ToDouble(data, 0);
					
				case OleDbType.R4:
					return (decimal)BitConverter.ToSingle(data, 0);

				default:
					throw new InvalidCastException("Cannot convert data type to Decimal.");
			}
		}
		
		public decimal GetDecimal(string strColName)
		{
			return this.GetDecimal(this.GetColumnIndex(strColName));
		}
		
		public char GetChar(int iColumn)
		{
			// Decodes the first two bytes as a single UTF-16 code unit and ignores the rest of the
			// value.
			char[] chars = Encoding.Unicode.GetChars(this.GetBytes(iColumn), 0, 2);
			return chars[0];
		}
		
		public char GetChar(string strColName)
		{
			char[] chars = Encoding.Unicode.GetChars(this.GetBytes(strColName), 0, 2);
			return chars[0];
		}
		
		public byte GetByte(int iColumn)
		{
			// Returns the first byte whatever the column type.
			return this.GetBytes(iColumn)[0];
		}
		
		public byte GetByte(string strColName)
		{
			return this.GetBytes(strColName)[0];
		}
		
		public bool GetBoolean(int iColumn)
		{
			// Same 16-bit nonzero test as the BOOL case in GetObject.
			return BitConverter.ToInt16(this.GetBytes(iColumn), 0) == 0 ? false : true;
		}
		
		public bool GetBoolean(string strColName)
		{
			return BitConverter.ToInt16(this.GetBytes(strColName), 0) == 0 ? false : true;
		}
		
		public Single GetSingle(int iColumn)
		{
			int nBookmark = this.HasBookmark ? 0 : 1;
			SqlCeColumn col = (SqlCeColumn)m_arrCol[iColumn - nBookmark];
			
			OleDbType oleDbType = col.Type.OleDbType;

			byte[] data = this.GetBytes(iColumn);
			
			switch(oleDbType)
			{
				case OleDbType.CY:
					// Currency is divided in single precision, so a raw 15000 gives 1.5f.
					return (Single)(BitConverter.ToInt64(data,0) / 10000f);
					
				case OleDbType.R8:
					return (Single)BitConverter.ToDouble(data,0);
					
				case OleDbType.R4:
					return BitConverter.ToSingle(data,0);
					
				case OleDbType.I2:
					return (Single)BitConverter.ToInt16(data, 0);

				case OleDbType.I4:
					return (Single)BitConverter.ToInt32(data, 0);

				case OleDbType.I8:
					return (Single)BitConverter.ToInt64(data, 0);
					
				default:
					throw new InvalidCastException("Cannot convert data type to Single.");
			}
		}
		
		/// <summary>
		/// LoadDataTable uses this for both CY and R8 columns, which BuildDataTable declares as
		/// double.
		/// </summary>
		public double GetDouble(int iColumn)
		{
			int nBookmark = this.HasBookmark ? 0 : 1;
			SqlCeColumn col = (SqlCeColumn)m_arrCol[iColumn - nBookmark];
			
			OleDbType oleDbType = col.Type.OleDbType;

			byte[] data = this.GetBytes(iColumn);
			
			switch(oleDbType)
			{
				case OleDbType.CY:
					return (double)(BitConverter.ToInt64(data,0) / 10000.0);
					
				case OleDbType.R8:
					return BitConverter.ToDouble(data,0);
					
				case OleDbType.R4:
					return (double)BitConverter.ToSingle(data,0);
					
				case OleDbType.I2:
					return (double)BitConverter.ToInt16(data, 0);

				case OleDbType.I4:
					return (double)BitConverter.ToInt32(data, 0);

				case OleDbType.I8:
					return (double)BitConverter.ToInt64(data, 0);
					
				default:
					throw new InvalidCastException("Cannot convert data type to double.");
			}
		}
		
		public DateTime GetDateTime(int iColumn)
		{
			int nBookmark = this.HasBookmark ? 0 : 1;
			SqlCeColumn col = (SqlCeColumn)m_arrCol[iColumn - nBookmark];
			
			OleDbType oleDbType = col.Type.OleDbType;
			
			byte[] data = this.GetBytes(iColumn);
			
			switch(oleDbType)
			{
				// DBDATE holds year, month and day as three 16-bit fields.
				case OleDbType.DBDATE:
					return new DateTime(
						(int)BitConverter.ToInt16(data, 0),
						(int)BitConverter.ToInt16(data, 2),
						(int)BitConverter.ToInt16(data, 4) 
						);
					
				// DBTIME holds hour, minute and second; they are placed on 1 January of year 1.
				case OleDbType.DBTIME:
					return new DateTime(
						1,1,1,
						(int)BitConverter.ToInt16(data, 0),
						(int)BitConverter.ToInt16(data, 2),
						(int)BitConverter.ToInt16(data, 4) 
						);

				case OleDbType.DBTIMESTAMP:
					return new DateTime(
						(int)BitConverter.ToInt16(data, 0),
						(int)BitConverter.ToInt16(data, 2),
						(int)BitConverter.ToInt16(data, 4),
						(int)BitConverter.ToInt16(data, 6),
						(int)BitConverter.ToInt16(data, 8),
						(int)BitConverter.ToInt16(data, 10) 
						);
						
				default:
					throw new InvalidCastException("Cannot convert data type to DateTime.");
			}
		}
		
		/// <summary>
		/// Decodes the same layouts as GetDateTime but returns SqlDateTime.
		/// </summary>
		public SqlDateTime GetSqlDateTime(int iColumn)
		{
			int nBookmark = this.HasBookmark ? 0 : 1;
			SqlCeColumn col = (SqlCeColumn)m_arrCol[iColumn - nBookmark];
			
			OleDbType oleDbType = col.Type.OleDbType;
			
			byte[] data = this.GetBytes(iColumn);
			
			switch(oleDbType)
			{
				case OleDbType.DBDATE:
					return new SqlDateTime(
						(int)BitConverter.ToInt16(data, 0),
						(int)BitConverter.ToInt16(data, 2),
						(int)BitConverter.ToInt16(data, 4) 
						);
					
				// Times are anchored on 1 January 1900 because year 1 lies outside the range
				// SqlDateTime accepts, which begins in 1753.
				case OleDbType.DBTIME:
					return new SqlDateTime(
						1900,1,1,
						(int)BitConverter.ToInt16(data, 0),
						(int)BitConverter.ToInt16(data, 2),
						(int)BitConverter.ToInt16(data, 4) 
						);

				case OleDbType.DBTIMESTAMP:
					return new SqlDateTime(
						(int)BitConverter.ToInt16(data, 0),
						(int)BitConverter.ToInt16(data, 2),
						(int)BitConverter.ToInt16(data, 4),
						(int)BitConverter.ToInt16(data, 6),
						(int)BitConverter.ToInt16(data, 8),
						(int)BitConverter.ToInt16(data, 10) 
						);

				default:
					throw new InvalidCastException("Cannot convert data type to SqlDateTime.");
			}
		}
		
		/// <summary>
		/// A null column returns SqlBinary.Null instead of raising the exception GetBytes would
		/// throw.
		/// </summary>
		public SqlBinary GetSqlBinary(int iColumn)
		{
			if(this.IsNull(iColumn))
				return SqlBinary.Null;
			else	
				return new SqlBinary(this.GetBytes(iColumn));
		}
		
		public SqlBinary GetSqlBinary(string strColName)
		{
			if(this.IsNull(strColName))
				return SqlBinary.Null;
			else	
				return new SqlBinary(this.GetBytes(strColName));
		}
	
		/// <summary>
		/// Only table rowsets are accepted; the native result is returned unchanged.
		/// </summary>
		public bool PrepareRow()
		{			
			// Check for command rowset
			if(m_rowsetInfo.nType != 0)
				throw new InvalidOperationException("Cannot insert row: Read-only rowset.");
			
			return SqlCeApi.TableIgnore(m_pRowset);
		}
		
		/// <summary>
		/// Packs the rowset index and type with the table, column, seed and increment into one
		/// struct that is passed by reference over the pipe.
		/// </summary>
		public bool AlterIdentity(string strTable, string strColumn, int nSeed, int nIncrement)
		{
			// Check for command rowset
			if(m_rowsetInfo.nType != 0)
				throw new InvalidOperationException("Cannot alter identity on a command rowset.");
			
			ALTERIDENTITY altid;
			altid.iIndex = m_rowsetInfo.iIndex;
			altid.nType = m_rowsetInfo.nType;
			altid.strTableName = strTable;
			altid.strColumnName = strColumn;
			altid.nSeed = nSeed;
			altid.nIncr = nIncrement;
				
			return SqlCeApi.TableSetIdentity(
				m_db.Pipe.PipePtr, 
				ref altid);
		}

		/// <summary>
		/// The report flag is computed before the table check, but nothing is sent to the native
		/// side if the check throws.
		/// </summary>
		public bool Insert()
		{
			int nReportError = m_reportError == SqlCeReportError.Sync ? 1 : 0;
			
			// Check for command rowset
			if(m_rowsetInfo.nType != 0)
				throw new InvalidOperationException("Cannot insert row: Read-only rowset.");
			
			return SqlCeApi.TableInsert(
				m_db.Pipe.PipePtr, 
				m_pRowset,
				nReportError);
		}

		public bool Update()
		{
			int nReportError = m_reportError == SqlCeReportError.Sync ? 1 : 0;

			// Check for command rowset
			if(m_rowsetInfo.nType != 0)
				throw new InvalidOperationException("Cannot update row: Read-only rowset.");

			return SqlCeApi.TableUpdate(
				m_db.Pipe.PipePtr,
				m_pRowset, 
				nReportError);// 1 for sync ReportError
		}

		/// <summary>
		/// Unlike Insert and Update, no report-error flag is passed.
		/// </summary>
		public bool Delete()
		{
			// Check for command rowset
			if(m_rowsetInfo.nType != 0)
				throw new InvalidOperationException("Cannot delete row: Read-only rowset.");

			return SqlCeApi.TableDelete(
				m_db.Pipe.PipePtr,
				m_pRowset);
		}

		/// <summary>
		/// Seek values match SeekColumns by position, so index[0] is encoded with the type of the
		/// first seek column, and so on.
		/// </summary>
		public bool Seek(DbSeekOptions dbSeekOptions, object[] index)
		{
			if(m_pRowset == IntPtr.Zero)
				throw new InvalidOperationException("Rowset not open on Seek.");
				
			if(IsCommand)
				throw new InvalidOperationException("Cannot Seek on a command result.");

			int i;
			int nResp;
			for(i = 0; i < index.Length; ++ i)
			{
				// Null and DBNull keys are sent as status 3 through SetSeekStatusI instead of as a
				// value.
				if(index[i] == null || index[i] == DBNull.Value)
					nResp = SqlCeApi.SetSeekStatusI(
						m_pRowset, 
						3);
				else
				{
					byte[] data = SqlCeConvert.GetBytes(
						index[i], 
						m_arrIdx[i].Type.OleDbType);

					nResp = SqlCeApi.SetSeekValueI(
						m_pRowset,
						i, 
						data, 
						data.Length);
				}

				// A zero response from either setter aborts the seek before the native Seek runs.
				if(nResp == 0)
					throw new InvalidOperationException("Invalid seek column: " + i.ToString());
			}
			
			// The options enum is passed as its numeric value; only a response of 1 counts as
			// found.
			nResp = SqlCeApi.Seek(m_db.Pipe.PipePtr, m_pRowset, (uint)dbSeekOptions);

			return nResp == 1 ? true : false;
		}
		
		/// <summary>
		/// The mapping name equals the column name, so these styles bind to tables whose columns
		/// use the names in Columns, as BuildDataTable does.
		/// </summary>
		private DataGridTextBoxColumn TextColumn(int iCol)
		{
			DataGridTextBoxColumn dtc = new DataGridTextBoxColumn();
			dtc.MappingName = m_arrCol[iCol].Name;
			dtc.HeaderText = m_arrCol[iCol].Name;
			dtc.Alignment = HorizontalAlignment.Left;
			return dtc;
		}

		private DataGridTextBoxColumn NumericColumn(int iCol)
		{
			DataGridTextBoxColumn dtc = new DataGridTextBoxColumn();
			dtc.MappingName = m_arrCol[iCol].Name;
			dtc.HeaderText = m_arrCol[iCol].Name;
			dtc.Alignment = HorizontalAlignment.Right;
			return dtc;
		}

		private DataGridTextBoxColumn CurrencyColumn(int iCol)
		{
			DataGridTextBoxColumn dtc = NumericColumn(iCol);
			// "C" is the standard .NET currency format, applied over the right alignment of a
			// numeric column.
			dtc.Format = "C";
			return dtc;
		}

		private DataGridTextBoxColumn DateTimeColumn(int iCol)
		{
			DataGridTextBoxColumn dtc = TextColumn(iCol);
			// "g" is the standard general date and short time format.
			dtc.Format = "g";
			return dtc;
		}

		private DataGridBoolColumn BoolColumn(int iCol)
		{
			DataGridBoolColumn dbc = new DataGridBoolColumn();
			dbc.MappingName = m_arrCol[iCol].Name;
			dbc.HeaderText = m_arrCol[iCol].Name;
			dbc.Alignment = HorizontalAlignment.Center;
			return dbc;
		}

		public DataGridTableStyle DataGridTableStyle(string strName)
		{
			DataGridTableStyle dts = new DataGridTableStyle();
				
			int i;
			int nCols = m_arrCol.Count;

			// The table style applies only to a grid source whose table name equals strName.
			dts.MappingName = strName;
			
			// The loop starts past the bookmark slot when there is one, so the bookmark never gets a
			// style. Types not listed, including those with empty cases, get no grid column either.
			for(i = HasBookmark ? 1 : 0; i < nCols; ++ i)
				switch(m_arrCol[i].Type.OleDbType)
				{
					case(OleDbType.DATE):
						break;
					case(OleDbType.BSTR):
						break;
					case(OleDbType.IDISPATCH):
						break;
					case(OleDbType.ERROR):
						break;

					case(OleDbType.STR):
						break;

					case(OleDbType.WSTR):
						dts.GridColumnStyles.Add(TextColumn(i));
						break;
						
					case(OleDbType.I4):
						dts.GridColumnStyles.Add(NumericColumn(i));
						break;
						
					case(OleDbType.I2):
						dts.GridColumnStyles.Add(NumericColumn(i));
						break;

					case(OleDbType.BOOL):
						dts.GridColumnStyles.Add(BoolColumn(i));
						break;

					case(OleDbType.DBTIMESTAMP):
						dts.GridColumnStyles.Add(DateTimeColumn(i));
						break;

					case(OleDbType.CY):
						dts.GridColumnStyles.Add(CurrencyColumn(i));
						break;

					case(OleDbType.R4):
						dts.GridColumnStyles.Add(NumericColumn(i));
						break;
						
					case(OleDbType.R8):
						dts.GridColumnStyles.Add(NumericColumn(i));
						break;

					case(OleDbType.BYTES):
						dts.GridColumnStyles.Add(TextColumn(i));
						break;
				}
				
			return dts;
		}
		/// <summary>
		/// A closed rowset yields an empty table named strName; otherwise each of the first
		/// nColumns columns becomes a DataTable column in the same order.
		/// </summary>
		public DataTable BuildDataTable(string strName)
		{
			DataTable dt = new DataTable(strName);
			
			if(this.IsOpen)
			{
				int i;
				int nCols = m_rowsetInfo.nColumns;
				
				OleDbType oleDbType;
				string strColumn;
								
				SqlCeColumn col;
		
				for(i = 0; i < nCols; ++i)
				{
					col = (SqlCeColumn)m_arrCol[i];
					
					// Renames the bookmark column on the shared metadata object itself, which
					// LoadColumnInfo already names "*".
					if(i == 0 && this.HasBookmark)
						col.Name = "*";
				
					strColumn = col.Name;
	
					oleDbType = col.Type.OleDbType;
					
					switch(oleDbType)
					{				
						case OleDbType.WSTR:
							dt.Columns.Add(strColumn, typeof(string));
							break;
							
						case OleDbType.UI1:
							dt.Columns.Add(strColumn, typeof(byte));
							break;

						case OleDbType.UI2:
							dt.Columns.Add(strColumn, typeof(ushort));
							break;

						case OleDbType.I2:
							dt.Columns.Add(strColumn, typeof(short));
							break;

						case OleDbType.UI4:
							dt.Columns.Add(strColumn, typeof(uint));
							break;

						case OleDbType.I4:
							dt.Columns.Add(strColumn, typeof(int));
							break;

						case OleDbType.I8:
							dt.Columns.Add(strColumn, typeof(Int64));
							break;

						case OleDbType.BOOL:
							dt.Columns.Add(strColumn, typeof(bool));
							break;
							
						case OleDbType.DATE:
							dt.Columns.Add(strColumn, typeof(DateTime));
							break;

						case OleDbType.DBTIME:
							dt.Columns.Add(strColumn, typeof(DateTime));
							break;

						case OleDbType.DBTIMESTAMP:
							dt.Columns.Add(strColumn, typeof(DateTime));
							break;

						case OleDbType.NUMERIC:
							dt.Columns.Add(strColumn, typeof(decimal));
							break;

						case OleDbType.CY:
							// Currency is declared as double to match the GetDouble call
							// LoadDataTable makes for CY.
							dt.Columns.Add(strColumn, typeof(double));
							break;

						case OleDbType.R4:
							dt.Columns.Add(strColumn, typeof(float));
							break;

						case OleDbType.R8:
							dt.Columns.Add(strColumn, typeof(double));
							break;

						case OleDbType.BYTES:
							dt.Columns.Add(strColumn, typeof(byte[]));
							break;

						case OleDbType.GUID:
							dt.Columns.Add(strColumn, typeof(Guid));
							break;
							
						default:
							// A type without a mapping aborts the whole build, so a rowset holding
							// such a column cannot be turned into a table.
							throw new InvalidOperationException("Failed to map type: " + oleDbType.ToString());
					}
				}
			}
			
			return dt;
		}
		
		/// <summary>
		/// Returns false without touching dt when the rowset is closed; exceptions from fetching or
		/// decoding propagate and leave the rows added so far in dt.
		/// </summary>
		public bool LoadDataTable(DataTable dt)
		{
			bool bRetVal = false;
			
			if(this.IsOpen)
			{
				int i;
				int nCols = m_arrCol.Count;
				int n;
				
				int nLoaded = 0;
				// Captured before fetching, only for the progress events.
				int nRows = this.RowCount;
				
				DataRow row;
				SqlCeColumn col;
				
				OleDbType oleDbType;
				
				this.GetAllRows();
				
				while(this.GetNextRow())
				{
					row = dt.NewRow();
					
					for(i = 0; i < nCols; ++ i)
					{
						col = (SqlCeColumn)m_arrCol[i];
						n = col.Ordinal;
						
						// Null cells are skipped, leaving the new row's default in place.
						if(this.IsNull(n) == false)
						{
							if(i == 0 && this.HasBookmark)
								col.Name = "*";
					
							oleDbType = col.Type.OleDbType;
							
							switch(oleDbType)
							{
								case OleDbType.WSTR:
									// Cells are written by position i, so dt must have its columns
									// in the same order as Columns, as BuildDataTable produces.
									row[i] = this.GetString(n);
									break;

								case OleDbType.UI1:
									row[i] = this.GetByte(n);
									break;

								case OleDbType.UI2:
									row[i] = this.GetUInt16(n);
									break;

								case OleDbType.I2:
									row[i] = this.GetInt16(n);
									break;

								case OleDbType.UI4:
									row[i] = this.GetUInt32(n);
									break;

								case OleDbType.I4:
									row[i] = this.GetInt32(n);
									break;

								case OleDbType.I8:
									row[i] = this.GetInt64(n);
									break;

								case OleDbType.BOOL:
									row[i] = this.GetBoolean(n);
									break;

								case OleDbType.DBTIMESTAMP:
									row[i] = this.GetDateTime(n);
									break;

								case OleDbType.CY:
									row[i] = this.GetDouble(n);
									break;

								case OleDbType.NUMERIC:
									row[i] = this.GetDecimal(n);
									break;

								case OleDbType.R4:
									row[i] = this.GetSingle(n);
									break;
									
								case OleDbType.R8:
									row[i] = this.GetDouble(n);
									break;

								case OleDbType.BYTES:
									row[i] = this.GetBytes(n);
									break;

								case OleDbType.GUID:
									row[i] = this.GetGuid(n);
									break;
							}
						}
					}
					
					dt.Rows.Add(row);
					
					// With three rows the handler receives (1,3), (2,3) and (3,3), then the final
					// (0,0) below.
					if(RowLoaded != null)
						RowLoaded(
							this,
							new SqlCeRowLoadedEventArgs(++nLoaded, nRows)
							);
				}
				
				bRetVal = true;
				
				if(RowLoaded != null)
					RowLoaded(
						this,
						new SqlCeRowLoadedEventArgs(0, 0)
						);
			}
			
			return bRetVal;
		}
		
		public DataTable GetSchemaTable()
		{
			IntPtr pPipe = m_db.Pipe.PipePtr;
			IntPtr pRowset = m_pRowset;

			int hr = 0;
			SqlCeRowset rst;
			DataTable dt;
			
			// Opens a schema rowset for this rowset and wraps it in a new instance, whose
			// constructor reads its column metadata.
			IntPtr pDaoRowset = SqlCeApi.GetSchemaRowset(pPipe, pRowset, out hr);
			rst = new SqlCeRowset(m_db, pDaoRowset);

			// On success the schema rows are loaded into a table shaped by BuildDataTable and the
			// temporary rowset is closed before returning.
			if(rst.HResult >=0)
			{			
				dt = rst.BuildDataTable("");
				rst.LoadDataTable(dt);
				rst.Close();
				return dt;
			}
			else
				throw new SqlCeException(m_db.Pipe);
		}
				
		/// <summary>
		/// Each access opens a new native rowset and returns a new wrapper, which the caller then
		/// owns and must close or dispose.
		/// </summary>
		public SqlCeRowset ColumnsRowset
		{
			get
			{
				int hr = 0;
				IntPtr ptrCols = SqlCeApi.GetSchemaRowset(
					m_db.Pipe.PipePtr, m_pRowset, out hr);
					
				// A zero handle is reported with the native error value, the pipe's message count
				// and, when messages are present, the code of the first message.
				if(ptrCols == IntPtr.Zero)
				{
					StringBuilder sb = new StringBuilder(256);
					sb.Append("Error retrieving ColumnsRowset. ");
					sb.Append("Error value = ");
					sb.Append(hr.ToString());
					sb.Append(". Pipe contains ");
					sb.Append(m_db.Pipe.MessageCount.ToString());
					sb.Append(" messages.");
					if(m_db.Pipe.MessageCount > 0)
					{
						PipeMessage m = m_db.Pipe.GetMessage();
						sb.Append(" The first messages has code ");
						sb.Append(m.Code.ToString());
					}

					throw new InvalidOperationException(sb.ToString());
				}
				SqlCeRowset rstCols = new SqlCeRowset(m_db, ptrCols);
				
				return rstCols;
			}
		}

		/// <summary>
		/// Finalization is suppressed because Dispose(true) has already closed the rowset.
		/// </summary>
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}
	}
}
