/*
 * Wraps a pipe handle owned by the native dssce library and declares that library's P/Invoke entry
 * points. The constructor allocates the handle. One of the three Open methods then connects it,
 * passing mode 0, 1 or 2 and the license pointer, and Check turns any status other than Ok into a
 * PipeException named after the status. Traffic is a round trip: Write sends a command code,
 * WaitFor blocks until a reply code arrives, and GetMessage sizes a buffer from the waiting
 * message and copies it into a PipeMessage. PipeMessage keeps a read cursor, so ReadInt32 and
 * ReadString must be called in the order the payload was laid out.
 */
using System;
using System.Net;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[assembly: InternalsVisibleTo("Dallerex.Tests")]

namespace rapi
{
	// The transaction file imports this namespace; the RAPI transport itself is native (dssce).
}

namespace Dallerex.DesktopSqlCe
{
	/// <summary>
	/// The channel to the device. The native side owns the pipe; this class wraps its pointer
	/// and turns a refused open into a PipeException.
	/// </summary>
	public class Pipe
	{
		/// <summary>
		/// Passed unchanged as the timeout argument of both PipeWaitFor calls below.
		/// </summary>
		const int WaitTimeout = 30000;

		/// <summary>
		/// Set once in the constructor and never reassigned; every member hands it to the native
		/// calls.
		/// </summary>
		private IntPtr m_pPipe = IntPtr.Zero;
		/// <summary>
		/// Null is allowed; LicensePtr then passes IntPtr.Zero to PipeOpen.
		/// </summary>
		private License m_license = null;

		public Pipe()
		{
			// A zero handle means the native allocation failed, so a constructed Pipe always holds
			// a non-zero handle.
			m_pPipe = SqlCeApi.PipeNew();
			if (m_pPipe == IntPtr.Zero)
				throw new OutOfMemoryException("Failed to allocate the pipe.");
		}

		/// <summary>
		/// Write-only; LicensePtr reads it only inside the Open methods, so it must be set before
		/// opening to have any effect.
		/// </summary>
		public License License
		{
			set { m_license = value; }
		}

		public IntPtr PipePtr
		{
			get { return m_pPipe; }
		}

		public bool IsOpen
		{
			// The native call returns an int, and any non-zero value counts as open.
			get { return SqlCeApi.PipeIsOpen(m_pPipe) != 0; }
		}

		public void OpenRAPI()
		{
			// Mode 0 with no address and port 0.
			Check(SqlCeApi.PipeOpen(m_pPipe, LicensePtr, 0, null, 0));
		}

		public void OpenLocal()
		{
			Check(SqlCeApi.PipeOpen(m_pPipe, LicensePtr, 1, null, 0));
		}

		public void OpenSocket(IPAddress ip, int nPort)
		{
			// The address goes as text, marshalled as UTF-16 because PipeOpen declares
			// CharSet.Unicode; a null ip throws before the native call.
			Check(SqlCeApi.PipeOpen(m_pPipe, LicensePtr, 2, ip.ToString(), nPort));
		}

		public void Close()
		{
			// The native result is not checked, so closing a pipe that is not open does not throw
			// here.
			SqlCeApi.PipeClose(m_pPipe);
		}

		public void Write(CommandCode code)
		{
			// IsOpen is tested first, so a closed pipe throws PipeException without reaching
			// PipeWrite; no payload is sent (null, 0).
			if (!IsOpen || !SqlCeApi.PipeWrite(m_pPipe, (int)code, null, 0))
				throw new PipeException("Failed to write " + code.ToString() + " to the device.");
		}

		public bool WaitFor(CommandCode code)
		{
			// Returns the native result unchanged; SqlCeException treats false as no reply within
			// WaitTimeout.
			return SqlCeApi.PipeWaitFor(m_pPipe, (int)code, WaitTimeout);
		}

		/// <summary>
		/// Waits for the next message whatever its code.
		/// </summary>
		public bool WaitForAny()
		{
			// -1 takes the place of a specific code here.
			return SqlCeApi.PipeWaitFor(m_pPipe, -1, WaitTimeout);
		}

		public int MessageCount
		{
			get { return SqlCeApi.PipeMessageCount(m_pPipe); }
		}

		/// <summary>
		/// Takes the first waiting message off the pipe.
		/// </summary>
		public PipeMessage GetMessage()
		{
			uint nCode;
			// The length is read before the message is taken, so the buffer matches the message at
			// the head of the queue; a reported length of 0 gives an empty array.
			byte[] data = new byte[SqlCeApi.PipeMessageLength(m_pPipe)];
			if (!SqlCeApi.PipeGetMessage(m_pPipe, out nCode, data, data.Length))
				throw new PipeException("No message waiting on the pipe.");
			return new PipeMessage(nCode, data);
		}

		private IntPtr LicensePtr
		{
			get { return m_license == null ? IntPtr.Zero : m_license.Ptr; }
		}

		private void Check(int nStatus)
		{
			// The cast ToString gives the enum member name, such as InvalidLicense, which callers
			// match on; an undefined status prints as its number.
			if (nStatus != (int)PipeStatus.Ok)
				throw new PipeException("Cannot open the pipe to the device: " + ((PipeStatus)nStatus).ToString() + ".");
		}
	}

	/// <summary>
	/// One message read from the pipe: its code and payload, read in order by ReadInt32 and
	/// ReadString.
	/// </summary>
	public class PipeMessage
	{
		private uint m_nCode;
		private byte[] m_data;
		/// <summary>
		/// The read cursor shared by ReadInt32 and ReadString; it starts at 0 and only moves
		/// forward.
		/// </summary>
		private int m_nPos = 0;

		internal PipeMessage(uint nCode, byte[] data)
		{
			m_nCode = nCode;
			m_data = data;
		}

		public uint Code
		{
			get { return m_nCode; }
		}

		public byte[] Data
		{
			get { return m_data; }
		}

		public int Length
		{
			get { return m_data.Length; }
		}

		public int ReadInt32()
		{
			// BitConverter uses machine byte order and throws when fewer than four bytes remain
			// after m_nPos.
			int nVal = BitConverter.ToInt32(m_data, m_nPos);
			m_nPos += 4;
			return nVal;
		}

		/// <summary>
		/// A UTF-16 string ending in a null char; the next value starts at the following
		/// 4-byte boundary.
		/// </summary>
		public string ReadString()
		{
			// Scans two bytes at a time for the null char; if no terminator is present,
			// BitConverter throws at the end of the array.
			int nEnd = m_nPos;
			while (BitConverter.ToChar(m_data, nEnd) != '\0')
				nEnd += 2;
			string strVal = System.Text.Encoding.Unicode.GetString(m_data, m_nPos, nEnd - m_nPos);
			// The length passed includes the two terminator bytes. Example: "ab" at position 0
			// ends at 4, so AddOffset(0, 6) is called, which per the summary yields 8.
			m_nPos = SqlCeConvert.AddOffset(m_nPos, nEnd - m_nPos + 2);
			return strVal;
		}
	}

	public class PipeException : ApplicationException
	{
		public PipeException(string strMessage) : base(strMessage)
		{
		}
	}

	/// <summary>
	/// The entry points of the native library dssce (rowsets, database, pipe, commands).
	/// </summary>
	internal static class SqlCeApi
	{
		/// <summary>
		/// Every import below binds to this native library.
		/// </summary>
		const string Dll = "dssce";

		// Pipe
		[DllImport(Dll)] internal static extern IntPtr PipeNew();
		[DllImport(Dll)] internal static extern int PipeIsOpen(IntPtr pipe);
		/// <summary>
		/// The string is marshalled as UTF-16; the returned int is compared against PipeStatus.Ok
		/// by Pipe.Check.
		/// </summary>
		[DllImport(Dll, CharSet = CharSet.Unicode)] internal static extern int PipeOpen(IntPtr pipe, IntPtr license, int nMode, string strIP, int nPort);
		[DllImport(Dll)] internal static extern void PipeClose(IntPtr pipe);
		/// <summary>
		/// A bool return is marshalled by default as a 4-byte Win32 BOOL.
		/// </summary>
		[DllImport(Dll)] internal static extern bool PipeWrite(IntPtr pipe, int nCode, byte[] data, int nLen);
		[DllImport(Dll)] internal static extern bool PipeWaitFor(IntPtr pipe, int nCode, int nTimeout);
		[DllImport(Dll)] internal static extern int PipeMessageCount(IntPtr pipe);
		[DllImport(Dll)] internal static extern int PipeMessageLength(IntPtr pipe);
		/// <summary>
		/// The caller supplies a buffer of nLen bytes, which is filled along with the code.
		/// </summary>
		[DllImport(Dll)] internal static extern bool PipeGetMessage(IntPtr pipe, out uint nCode, byte[] data, int nLen);

		// Database
		[DllImport(Dll)] internal static extern IntPtr SqlCeDbNew();
		[DllImport(Dll)] internal static extern void SqlCeDbDelete(IntPtr db);
		[DllImport(Dll, CharSet = CharSet.Unicode)] internal static extern int SqlCeDbOpen(IntPtr pipe, IntPtr db, string strFile, string strPassword, bool bEncrypted, string strTemp);
		[DllImport(Dll, CharSet = CharSet.Unicode)] internal static extern int SqlCeDbCreate(IntPtr pipe, IntPtr db, string strFile, string strPassword, int nEncrypted, int nOverwrite, string strTemp);
		[DllImport(Dll)] internal static extern int SqlCeDbClose(IntPtr pipe, IntPtr db);
		[DllImport(Dll)] internal static extern int SqlCeDbIsOpen(IntPtr db);
		[DllImport(Dll)] internal static extern int SqlCeDbGetVersion(IntPtr db);
		[DllImport(Dll)] internal static extern int SqlCeDbTrack(IntPtr pipe, IntPtr db, int nGeneration);
		[DllImport(Dll, CharSet = CharSet.Unicode)] internal static extern bool TableSetIdentity(IntPtr pipe, ref ALTERIDENTITY param);

		// Commands: the SQL text runs on the device; a rowset comes back when one is asked for.
		[DllImport(Dll, CharSet = CharSet.Unicode)] internal static extern IntPtr CommandExecute(IntPtr pipe, ref SQLCOMMAND cmd, string strText, out int hr, out int nRows);

		// Rowsets
		[DllImport(Dll)] internal static extern void RowsetGetInfo(IntPtr rs, out RowsetInfo info);
		/// <summary>
		/// [In, Out] lets the native side fill the caller's array of nColumns entries in place.
		/// </summary>
		[DllImport(Dll, CharSet = CharSet.Unicode)] internal static extern void GetColumnInfo(IntPtr rs, [In, Out] COLUMNINFO[] arInfo, int nColumns);
		[DllImport(Dll)] internal static extern int GetRowCount(IntPtr rs);
		[DllImport(Dll)] internal static extern void RowsetClose(IntPtr pipe, IntPtr rs);
		[DllImport(Dll)] internal static extern bool SetRowData(IntPtr pipe, IntPtr rs, int nRow, bool bReportError);
		[DllImport(Dll)] internal static extern bool GetRowData(IntPtr pipe, IntPtr rs, int nRow);
		[DllImport(Dll)] internal static extern bool MoveFirst(IntPtr pipe, IntPtr rs);
		[DllImport(Dll)] internal static extern bool MoveLast(IntPtr pipe, IntPtr rs);
		[DllImport(Dll)] internal static extern bool MoveNext(IntPtr pipe, IntPtr rs);
		[DllImport(Dll)] internal static extern bool MovePrev(IntPtr pipe, IntPtr rs);
		[DllImport(Dll)] internal static extern bool MoveBook(IntPtr pipe, IntPtr rs, uint nBookmark);
		[DllImport(Dll)] internal static extern bool GetAllRows(IntPtr pipe, IntPtr rs);
		[DllImport(Dll)] internal static extern int GetNextRow(IntPtr pipe, IntPtr rs);
		[DllImport(Dll)] internal static extern bool GetColumnDataI(IntPtr rs, int iColumn, out COLUMNDATA cd);
		[DllImport(Dll, CharSet = CharSet.Unicode)] internal static extern bool GetColumnDataN(IntPtr rs, string strColumn, out COLUMNDATA cd);
		[DllImport(Dll, CharSet = CharSet.Unicode)] internal static extern bool GetColumnNo(IntPtr rs, string strColumn, out int iColumn);
		[DllImport(Dll)] internal static extern int GetColumnLenI(IntPtr rs, int iColumn);
		[DllImport(Dll)] internal static extern bool SetColumnValueI(IntPtr rs, int iColumn, byte[] data, int nLen);
		/// <summary>
		/// [Out] copies the native bytes back into the caller's buffer of nLen bytes.
		/// </summary>
		[DllImport(Dll)] internal static extern bool GetColumnValueI(IntPtr rs, int iColumn, [Out] byte[] data, int nLen);
		[DllImport(Dll, CharSet = CharSet.Unicode)] internal static extern bool GetColumnValueN(IntPtr rs, string strColumn, [Out] byte[] data, int nLen);
		[DllImport(Dll)] internal static extern bool TableIgnore(IntPtr rs);
		[DllImport(Dll)] internal static extern bool TableInsert(IntPtr pipe, IntPtr rs, int nReportError);
		[DllImport(Dll)] internal static extern bool TableUpdate(IntPtr pipe, IntPtr rs, int nReportError);
		[DllImport(Dll)] internal static extern bool TableDelete(IntPtr pipe, IntPtr rs);
		[DllImport(Dll)] internal static extern int SetSeekStatusI(IntPtr rs, int nStatus);
		[DllImport(Dll)] internal static extern int SetSeekValueI(IntPtr rs, int iColumn, byte[] data, int nLen);
		[DllImport(Dll)] internal static extern int Seek(IntPtr pipe, IntPtr rs, uint nOptions);
		[DllImport(Dll)] internal static extern IntPtr GetSchemaRowset(IntPtr pipe, IntPtr rs, out int hr);
	}
}
