/*
 * Presents a database reached over a Pipe transport as an ADO.NET IDbConnection, with file
 * settings kept in a SqlCeDatabase that uses the same Pipe. A connection string is parsed into
 * file name, temp path, password, encryption and transport choice. Open first opens the Pipe over
 * RAPI, locally or over a TCP socket, then opens the database and sets State from the result.
 * Close and Dispose undo this, closing the database before the Pipe.
 */
using System;
using System.Data;
using System.Net;
using System.Net.Sockets;
using System.Windows.Forms;

namespace Dallerex.DesktopSqlCe
{
	public class SqlCeConnection : IDbConnection
	{
		ConnectionState m_state = ConnectionState.Closed;
		string m_strConnection = "";
		string m_strIP = "";
		int m_nPort = 5691;
		bool m_bUseRapi = true;
		bool m_bLocal = false;
		Pipe m_pipe = null;
		SqlCeDatabase m_db = null;

		public SqlCeConnection()
		{
			m_pipe = new Pipe();
			m_db = new SqlCeDatabase(m_pipe);
		}

		public SqlCeConnection(string strConnection)
		{
			m_pipe = new Pipe();
			m_db = new SqlCeDatabase(m_pipe);
			m_strConnection = strConnection;
			ParseConnectionString();
		}

		/// <summary>
		/// Takes the database's own Pipe, so this connection and the database share one transport.
		/// </summary>
		public SqlCeConnection(SqlCeDatabase db)
		{
			m_db = db;
			m_pipe = db.Pipe;
		}

		public Pipe Pipe
		{
			get { return m_pipe; }
		}

		public License License
		{
			set { m_pipe.License = value; }
		}

		public SqlCeDatabase SqlCeDatabase
		{
			get { return m_db; }
		}

		public SqlCeTransaction BeginTransaction()
		{
			return new SqlCeTransaction(this); 
		}

		public SqlCeTransaction BeginTransaction(IsolationLevel il)
		{
			return new SqlCeTransaction(this);
		}

		public bool UsingRapi
		{
			get { return m_bUseRapi; }
		}

		public string FileName
		{
			set { m_db.FileName = value; }
			get { return m_db.FileName; }
		}

		public string Password
		{
			set { m_db.Password = value; }
		}

		public bool Encrypted
		{
			set { m_db.Encrypted = value; }
		}

		public string TempPath
		{
			set { m_db.TempPath = value; }
			get { return m_db.TempPath; }
		}

		/// <summary>
		/// Settings absent from the string keep their current values. Tags are found in a
		/// lowercased copy, but values are cut from the original string, so a password keeps its
		/// case. The encrypt and local values are compared to lowercase true exactly, so True
		/// leaves them false.
		/// </summary>
		void ParseConnectionString()
		{
			string strConnLower = m_strConnection.ToLower();
			
			string strFileName = Extract("data source", strConnLower);
			if (strFileName.Length > 0)
			{
				m_db.FileName = strFileName;
			}

			string strTempPath = Extract("ssce:temp file directory", strConnLower);
			if (strTempPath.Length > 0)
			{
				m_db.TempPath = strTempPath;
			}

			string strPassword = Extract("ssce:database password", strConnLower);
			if (strPassword.Length >0)
			{
				m_db.Password = strPassword;
			}

			string strEncrypt = Extract("ssce:encrypt database", strConnLower);
			if (strEncrypt.Length > 0)
			{
				m_db.Encrypted = (strEncrypt == "true");
			}

			string strIP = Extract("dssce:ip", strConnLower);
			if (strIP.Length > 0)
			{
				m_strIP = strIP.Trim();
				m_bUseRapi = false;
			}

			string strPort = Extract("dssce:port", strConnLower);
			if (strPort.Length > 0)
			{
				try
				{
					m_nPort = Convert.ToInt32(strPort.Trim());
				}
				catch
				{
					m_nPort = 5691;
				}
			}

			string strLocal = Extract("dssce:local", strConnLower);
			
			// Read after dssce:ip, so local=true turns RAPI off even without an IP, and Open
			// prefers local over a socket when both are set.
			if (strLocal.Length > 0)
			{
				m_bLocal = (strLocal == "true");
				if (m_bLocal) m_bUseRapi = false;
			}
		}

		/// <summary>
		/// Returns the trimmed text between the first = after the tag and the next semicolon, or
		/// the end of the string, and empty if the tag is absent. For "Data Source = a.sdf ;" and
		/// tag data source, = is at 12 and ; at 20, giving "a.sdf".
		/// </summary>
		string Extract(string strTag, string strConn)
		{
			string strReturn = "";

			int openIndex = 0;
			int tokenIndex = 0;
			int closeTokenIndex = 0;
		
			openIndex = strConn.IndexOf(strTag);
			if (openIndex != -1)
			{
				tokenIndex = strConn.IndexOf("=", openIndex);
				if (tokenIndex != -1)
				{
					closeTokenIndex = strConn.IndexOf(";", tokenIndex+1);
					if (closeTokenIndex == -1)
					{
						strReturn = m_strConnection.Substring(tokenIndex+1);
					}
					else
					{
						strReturn = m_strConnection.Substring(tokenIndex+1, closeTokenIndex - tokenIndex - 1);
					}
				}
			}

			return strReturn.Trim();
		}

		public void ChangeDatabase(string strDatabaseName)
		{
			m_db.FileName = strDatabaseName;
		}

		IDbTransaction IDbConnection.BeginTransaction(IsolationLevel il)
		{
			return new SqlCeTransaction(this);
		}

		IDbTransaction IDbConnection.BeginTransaction()
		{
			return new SqlCeTransaction(this);
		}

		public ConnectionState State
		{
			get { return m_state; }
		}

		public string ConnectionString
		{
			set 
			{ 
				m_strConnection = value;
				ParseConnectionString();
			}
			get { return m_strConnection; }
		}

		public IDbCommand CreateCommand()
		{
			SqlCeCommand cmd = new SqlCeCommand();
			cmd.Connection = this;
			return cmd;
		}

		//
		// Summary: Establish the connection to the database using the current connection settings.
		//
		// Exceptions: System.InvalidOperationException: when the database could not be opened.
		public void Open()
		{
			// Opens the Pipe only if it is not already open, so a Pipe shared through the
			// SqlCeDatabase constructor is reused as it is.
			if (!m_pipe.IsOpen)
			{
				if (m_bUseRapi)
				{
					m_pipe.OpenRAPI();
				}
				else if (m_bLocal)
				{
					m_pipe.OpenLocal();
				}
				else
				{
					m_pipe.OpenSocket(IPAddress.Parse(m_strIP), m_nPort); 
				}
			}

			if (m_db.Open())
			{
				m_state = ConnectionState.Open;
			}
			else
			{
				// The Pipe opened above stays open here; only State is reset before throwing.
				m_state = ConnectionState.Closed;
				throw new InvalidOperationException("Cannot open database " + m_db.FileName);
			}
		}
		
		public void Close()
		{
			if (m_pipe.IsOpen)
			{
				// Closes the database only while the Pipe is open; State becomes Closed in every
				// case.
				if (m_db.IsOpen) m_db.Close();
				m_pipe.Close();
			}

			m_state = ConnectionState.Closed;
		}

		public string Database
		{
			get { return m_db.FileName; }
		}

		public int ConnectionTimeout
		{
			get { return 0; }
		}

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		void Dispose(bool bDisposing)
		{
			// Does anything only when State is Open, so after a failed Open this does nothing.
			if (m_state == ConnectionState.Open) Close();
		}

		public string ServerVersion
		{
			get { return m_db.MajorVersion.ToString(); }
		}
	}
}
