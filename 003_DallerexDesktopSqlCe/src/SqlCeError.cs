/*
 * Represents database errors as records with read-only properties and groups them in an
 * ICollection backed by an ArrayList. The collection either starts empty or is filled by parsing a
 * PipeMessage. Parsing reads each error's fields in a fixed sequence that must match how the
 * message was written.
 */
using System;
using System.Collections;
using System.Data.SqlTypes;

namespace Dallerex.DesktopSqlCe
{
	/// <summary>
	/// Error container class
	/// </summary>
	public class SqlCeError
	{
		private int m_hResult;
		private int m_nNative;
		private string m_strMessage;
		private string m_strSource;

		/// <summary>
		/// When built from a message these hold three entries each. The constructor keeps the
		/// arrays it is given rather than copies.
		/// </summary>
		private int[] m_arrIntErr;
		private string[] m_arrStrErr;

		internal SqlCeError(int hResult, int nNative, string strMessage, 
					string strSource, int[] arrIntErr, string[] arrStrErr)
		{
			m_hResult	= hResult;
			m_nNative	= nNative;
			m_strMessage= strMessage;
			m_strSource = strSource;
			m_arrIntErr = arrIntErr;
			m_arrStrErr = arrStrErr;
		}

		#region Properties
		public int HResult
		{
			get
			{
				return m_hResult;
			}
		}

		public int NativeError
		{
			get
			{
				return m_nNative;
			}
		}

		public string Message
		{
			get
			{
				return m_strMessage;
			}
		}

		public string Source
		{
			get
			{
				return m_strSource;
			}
		}

		public int[] NumericErrorParmeters
		{
			get
			{
				return m_arrIntErr;
			}
		}

		public string[] ErrorParameters
		{
			get
			{
				return m_arrStrErr;
			}
		}
		#endregion

		public override string ToString()
		{
			return m_strMessage;
		}
	}

	/// <summary>
	/// Collection of SQL CE errors
	/// </summary>
	public class SqlCeErrorCollection : System.Collections.ICollection
	{
		private ArrayList m_arrError;

		/// <summary>
		/// An empty message gives an empty collection. Otherwise the layout is a count, then for
		/// each error the HResult, native error, message, source, three integers and three strings.
		/// A count of 2 therefore means twenty further reads after the count.
		/// </summary>
		internal SqlCeErrorCollection(PipeMessage msg)
		{
			m_arrError = new ArrayList();

			if(msg.Length<=0)
				return;

			int nErrors = msg.ReadInt32();
			for(int i=0; i<nErrors; i++)
			{
				int hResult		= msg.ReadInt32();
				int nNative		= msg.ReadInt32();
				string strMsg	= msg.ReadString();
				string strSrc	= msg.ReadString();
				
                // Array initializers evaluate left to right, so the three values keep the order
                // they have in the message.
                int[] arrInt = { msg.ReadInt32(), msg.ReadInt32(), msg.ReadInt32() };
                string[] arrStr = { msg.ReadString(), msg.ReadString(), msg.ReadString() };

				SqlCeError err = new SqlCeError(hResult, nNative, strMsg, strSrc, arrInt, arrStr);

				m_arrError.Add(err);
			}
		}
		internal SqlCeErrorCollection()
		{
			m_arrError = new ArrayList();
		}

		internal void Add(SqlCeError error)
		{
			m_arrError.Add(error);
		}

		/// <summary>
		/// Items are stored as SqlCeError by Add, the parser and this setter, so the cast in the
		/// getter holds.
		/// </summary>
		public SqlCeError this[int iIndex]
		{
			get
			{
				return (SqlCeError)m_arrError[iIndex];
			}
			set
			{
				m_arrError[iIndex] = value;
			}
		}
		public bool IsSynchronized
		{
			get
			{
				return m_arrError.IsSynchronized;
			}
		}

		public int Count
		{
			get
			{
				return m_arrError.Count;
			}
		}

		public void CopyTo(Array array, int index)
		{
			m_arrError.CopyTo(array,index);
		}

		public object SyncRoot
		{
			get
			{
				return m_arrError.SyncRoot;
			}
		}
		/// <summary>
		/// Yields the stored SqlCeError objects in the order they were added or parsed.
		/// </summary>
		public IEnumerator GetEnumerator()
		{
			return m_arrError.GetEnumerator();
		}
	}
}
