/*
 * Runs SQL text on the device database behind the ADO.NET-style SqlCeCommand. Each execution
 * builds a fresh SqlCeCmd from the connection's SqlCeDatabase, and that SqlCeCmd makes one native
 * CommandExecute call and optionally hands the returned rowset to a SqlCeRowset. Failures become
 * SqlCeException, which makes its own pipe round trip to fetch the device's error list.
 * SqlCeSchemaTable turns a rowset's columns into a reader schema DataTable.
 */
using System;
using System.Data;

namespace Dallerex.DesktopSqlCe
{
	/// <summary>
	/// Runs one SQL text on the open device database, with or without a rowset back.
	/// </summary>
	public class SqlCeCmd
	{
		private SqlCeDatabase m_db;
		private string m_strText = "";

		public SqlCeCmd(SqlCeDatabase db)
		{
			m_db = db;
		}

		public string CommandText
		{
			get { return m_strText; }
			set { m_strText = value; }
		}

		/// <summary>
		/// Returns the number of rows the statement changed.
		/// </summary>
		public int Execute()
		{
			int nRows;
			// false asks the device for no rowset; only the changed-row count in nRows is used.
			Run(false, out nRows);
			return nRows;
		}

		internal SqlCeRowset ExecuteRowset()
		{
			int nRows;
			// The rowset handle goes directly into a SqlCeRowset, which callers dispose with
			// using.
			return new SqlCeRowset(m_db, Run(true, out nRows));
		}

		private IntPtr Run(bool bRowset, out int nRows)
		{
			// Checked before any native call, so a closed database gives InvalidOperationException
			// rather than a pipe error.
			if (!m_db.IsOpen)
				throw new InvalidOperationException("The database is not open.");

			// A struct passed by ref must be definitely assigned, so the five assignments below
			// must cover every field of SQLCOMMAND.
			SQLCOMMAND cmd;
			cmd.bImmediate = true;
			cmd.bRowset = bRowset;
			cmd.bPrepare = false;
			cmd.bHasText = true;
			cmd.iIndex = -1;

			int hr;
			IntPtr pRowset = SqlCeApi.CommandExecute(m_db.Pipe.PipePtr, ref cmd, m_strText, out hr, out nRows);
			// A negative hr is a failure HRESULT; a null rowset when one was requested also fails.
			// Both make a second round trip to read the device errors.
			if (hr < 0 || (bRowset && pRowset == IntPtr.Zero))
				throw new SqlCeException(m_db.Pipe);
			return pRowset;
		}
	}

	/// <summary>
	/// A command on a SqlCeConnection; ExecuteReader gives a SqlCeDataReader over the result's
	/// rowset.
	/// </summary>
	public class SqlCeCommand : IDbCommand
	{
		private SqlCeConnection m_conn = null;
		private string m_strText = "";
		private CommandType m_type = CommandType.Text;
		private CommandReturns m_returns = CommandReturns.Data;

		public SqlCeCommand()
		{
		}

		public SqlCeCommand(string strText, SqlCeConnection conn)
		{
			m_strText = strText;
			m_conn = conn;
		}

		public SqlCeConnection Connection
		{
			get { return m_conn; }
			set { m_conn = value; }
		}

		IDbConnection IDbCommand.Connection
		{
			get { return m_conn; }
			// A connection of any other type throws InvalidCastException.
			set { m_conn = (SqlCeConnection)value; }
		}

		public string CommandText
		{
			get { return m_strText; }
			set { m_strText = value; }
		}

		public CommandType CommandType
		{
			get { return m_type; }
			set { m_type = value; }
		}

		/// <summary>
		/// Whether the command yields rows (a select) or nothing; the data adapter sets it.
		/// </summary>
		public CommandReturns Returns
		{
			get { return m_returns; }
			set { m_returns = value; }
		}

		public int CommandTimeout { get; set; }

		public IDbTransaction Transaction { get; set; }

		public UpdateRowSource UpdatedRowSource { get; set; }

		public int ExecuteNonQuery()
		{
			// A new SqlCeCmd is made per call; CommandType and Returns are not consulted, and a
			// null connection throws NullReferenceException.
			return Cmd().Execute();
		}

		public SqlCeDataReader ExecuteReader()
		{
			return new SqlCeDataReader(Cmd().ExecuteRowset());
		}

		IDataReader IDbCommand.ExecuteReader()
		{
			return ExecuteReader();
		}

		IDataReader IDbCommand.ExecuteReader(CommandBehavior behavior)
		{
			// The behavior argument is not passed on; this gives the same reader as the
			// parameterless overload.
			return ExecuteReader();
		}

		public object ExecuteScalar()
		{
			using (SqlCeDataReader reader = ExecuteReader())
			{
				// Returns the first column of the first row, or null when there are no rows; the
				// reader is disposed either way.
				return reader.Read() ? reader.GetValue(0) : null;
			}
		}

		IDataParameterCollection IDbCommand.Parameters
		{
			get { throw new NotSupportedException("Parameters are not supported."); }
		}

		IDbDataParameter IDbCommand.CreateParameter()
		{
			throw new NotSupportedException("Parameters are not supported.");
		}

		void IDbCommand.Prepare()
		{
			throw new NotSupportedException("Prepare is not supported.");
		}

		void IDbCommand.Cancel()
		{
			throw new NotSupportedException("Cancel is not supported.");
		}

		public void Dispose()
		{
		}

		private SqlCeCmd Cmd()
		{
			SqlCeCmd cmd = new SqlCeCmd(m_conn.SqlCeDatabase);
			cmd.CommandText = m_strText;
			return cmd;
		}
	}

	/// <summary>
	/// An error of the device database. Made from a pipe, it asks the device for its error list
	/// and takes its message from the first error.
	/// </summary>
	public class SqlCeException : Exception
	{
		private SqlCeErrorCollection m_errors;

		public SqlCeException(string strMessage) : base(strMessage)
		{
			m_errors = new SqlCeErrorCollection();
		}

		/// <summary>
		/// The base text is only a fallback for when the device returns no errors.
		/// </summary>
		public SqlCeException(Pipe pipe) : base("The device database reported an error.")
		{
			// Write throws PipeException on a closed pipe, so building this exception then throws
			// that instead.
			pipe.Write(CommandCode.GetSqlError);
			if (pipe.WaitFor(CommandCode.SqlError))
				m_errors = new SqlCeErrorCollection(pipe.GetMessage());
			else
				m_errors = new SqlCeErrorCollection();
		}

		public override string Message
		{
			get { return m_errors.Count > 0 ? m_errors[0].Message : base.Message; }
		}
	}

	/// <summary>
	/// The schema table of a reader (one row per column, bookmark left out) built from the
	/// rowset's column info.
	/// </summary>
	public class SqlCeSchemaTable
	{
		private DataTable m_dt = new DataTable("SchemaTable");

		public SqlCeSchemaTable(SqlCeRowset rowset)
		{
			m_dt.Columns.Add("ColumnName", typeof(string));
			m_dt.Columns.Add("ColumnOrdinal", typeof(int));
			m_dt.Columns.Add("ColumnSize", typeof(int));
			m_dt.Columns.Add("NumericPrecision", typeof(short));
			m_dt.Columns.Add("NumericScale", typeof(short));
			m_dt.Columns.Add("DataType", typeof(Type));
			m_dt.Columns.Add("ProviderType", typeof(int));
			m_dt.Columns.Add("IsLong", typeof(bool));
			m_dt.Columns.Add("AllowDBNull", typeof(bool));
			m_dt.Columns.Add("IsKey", typeof(bool));

			// n counts only the kept columns. For rowset ordinals 0, 1, 2, the schema rows get
			// ColumnOrdinal 0 and 1.
			int n = 0;
			foreach (SqlCeColumn col in rowset.Columns)
			{
				if (col.Ordinal == 0)
					continue;
				// AllowDBNull and IsKey come from single bits of the native column flags.
				m_dt.Rows.Add(col.Name, n++, col.Size, (short)col.Precision, (short)col.Scale, col.Type.Type,
					(int)col.Type.OleDbType, col.IsLong, (col.Flags & (uint)ColumnFlags.IsNullable) != 0,
					(col.Flags & (uint)ColumnFlags.IsKey) != 0);
			}
		}

		public DataTable DataTable
		{
			get { return m_dt; }
		}
	}

	public class SqlCeRowLoadedEventArgs : EventArgs
	{
		private int m_nLoaded;
		private int m_nTotal;

		public SqlCeRowLoadedEventArgs(int nLoaded, int nTotal)
		{
			m_nLoaded = nLoaded;
			m_nTotal = nTotal;
		}

		public int Loaded
		{
			get { return m_nLoaded; }
		}

		public int Total
		{
			get { return m_nTotal; }
		}
	}

	public class SqlCeTableCopyEventArgs : EventArgs
	{
	}
}
