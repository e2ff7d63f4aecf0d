using System;

namespace Dallerex.DesktopSqlCe
{
	/// <summary>
	/// COM Wrapper class for a Compact Edition database
	/// </summary>
	public class SqlCeDatabase : IDisposable
    {
        /// <summary>
        /// Owns a native database handle, created in the constructor and released in Dispose.
        /// Engine calls go through the pipe.
        /// </summary>
        protected Pipe m_pipe = null;
		protected IntPtr m_pDb = IntPtr.Zero;

		protected string m_strFileName   = "";
		protected string m_strPassword   = "";
		protected bool   m_bEncrypted    = false;
		protected string m_strTempPath   = "";

		protected bool   m_bIsDisposed   = false;

		protected SqlCeTableCollection m_arrTables = new SqlCeTableCollection();

	#region Constructors
        /// <summary>
        ///  Create a database with the specified COM pipe
        /// </summary>
        /// <param name="pipe">
        ///  The pipe to use - the pipe must have been initialized with PipeInit()
        ///  and have a valid pointer to a Lib object
        /// </param>
		public SqlCeDatabase(Pipe pipe)
		{
            m_pipe = pipe;
			// Each instance allocates its own handle; it is freed only in Dispose.
			m_pDb = SqlCeApi.SqlCeDbNew();
		}

        /// <summary>
        /// Initialize and create a new database with the specified COM pipe and filename
        /// </summary>
        /// <param name="pipe">
        ///  The pipe to use - the pipe must have been initialized with PipeInit()
        ///  and have a valid pointer to a Lib object
        /// </param>
        /// <param name="strFileName">The filename of the new database</param>
        public SqlCeDatabase(Pipe pipe, string strFileName)
        {
            m_pipe = pipe;
			m_strFileName = strFileName;
			m_pDb = SqlCeApi.SqlCeDbNew();
		}

        /// <summary>
        /// Default destructor
        /// </summary>
		~SqlCeDatabase()
		{
			Dispose(false);
		}
	#endregion

        /// <summary>
        /// Closes the database and releases the underlying database pointer
        /// </summary>
        /// <param name="bDisposing"></param>
		protected virtual void Dispose(bool bDisposing)
		{
			if(m_bIsDisposed)
				return;

			// The database is closed before its handle is deleted. This runs on the finalizer path
			// too.
			this.Close();

			SqlCeApi.SqlCeDbDelete(m_pDb);
			m_pDb = IntPtr.Zero;

			m_bIsDisposed = true;
		}

        /// <summary>
        /// Opens the database
        /// </summary>
        /// <returns></returns>
		public bool Open()
		{
			// Any database open on this handle is closed first, so one handle never holds two open
			// files. Create does the same.
			this.Close();
			
			int nOk = SqlCeApi.SqlCeDbOpen(m_pipe.PipePtr,
										m_pDb,
										m_strFileName,
										m_strPassword,
										m_bEncrypted,
										m_strTempPath);

			// The native calls report success as nonzero.
			return nOk!=0;
		}

        /// <summary>
        /// Creates a new database with the specified filename
        /// </summary>
        /// <param name="bOverwrite">
        ///  If the database already exists, should it be overwritten?
        /// </param>
        /// <returns>Returns true if the database is created successfully</returns>
		public bool Create(bool bOverwrite)
		{
			int nEncrypted = m_bEncrypted?1:0;
			int nOverwrite = bOverwrite?1:0;
			this.Close();

			int nOk = SqlCeApi.SqlCeDbCreate(	m_pipe.PipePtr,
												m_pDb,
												m_strFileName,
												m_strPassword,
												nEncrypted,
                                                nOverwrite,
												m_strTempPath);

			return nOk!=0;
		}

        /// <summary>
        /// Closes the database
        /// </summary>
        /// <returns></returns>
		public bool Close()
		{
			// Returns false when nothing is open, so false does not always mean the close failed.
			if(!IsOpen)
				return false;

			int nOk = SqlCeApi.SqlCeDbClose(m_pipe.PipePtr, m_pDb);

			return nOk!=0;
		}

		public bool IsOpen
		{
			get
			{			
				// Asks the engine every time; no state is cached here.
				int nOk = SqlCeApi.SqlCeDbIsOpen(m_pDb);

				return nOk!=0;
			}
		}

        /// <summary>
        /// The name of the file this database is based on
        /// </summary>
		public string FileName
		{
			get
			{
				return m_strFileName;
			}
			set
			{
				m_strFileName = value;
			}
		}

        /// <summary>
        /// The password for this database
        /// </summary>
		public string Password
		{
			set
			{
				m_strPassword   = value;
			}
		}

        /// <summary>
        /// Returns true if the database is encrypted
        /// </summary>
		public bool Encrypted
		{
			get
			{
				return m_bEncrypted;
			}
			set
			{
				m_bEncrypted   = value;
			}
		}

        /// <summary>
        /// Returns the path to the temporary directory
        /// </summary>
		public string TempPath
		{
			get
			{
				return this.m_strTempPath;
			}
			set
			{
				m_strTempPath = value;
			}
		}

        /// <summary>
        /// Returns the collection of Tables in the database
        /// </summary>
		public SqlCeTableCollection Tables
		{
			get
			{
				return this.m_arrTables;
			}
		}

        /// <summary>
        /// Returns the COM Pipe associated with this object
        /// </summary>
        public Pipe Pipe
        {
            get
            {
                return this.m_pipe;
            }
        }

        /// <summary>
        /// Returns the major version number of the database
        /// </summary>
        public int MajorVersion
        {
            get
            {
                return SqlCeApi.SqlCeDbGetVersion(m_pDb);
            }
        }

        /// <summary>
        /// Starts a database transaction
        /// </summary>
        /// <returns></returns>
        public SqlCeTransaction BeginTransaction()
        {
            return new SqlCeTransaction(this);
        }

        /// <summary>
        /// Loads the database schema
        /// </summary>
		public void LoadSchema()
		{
			// Clearing first makes a reload replace the list. If the reply never arrives, the list
			// stays empty and the call throws.
			m_arrTables.Clear();

            //Get the list of tables
            m_pipe.Write(CommandCode.SchemaGetTables);
            if (!m_pipe.WaitFor(CommandCode.SchemaTableList))
                throw new System.ApplicationException("Failed to receive the database schema.");

            PipeMessage msg = m_pipe.GetMessage() ;

            // Reply layout: an int count at offset 0, then one 264-byte record per table starting
            // at offset 8. The name is the first 128 bytes, null-padded. Example: table 2's name
            // starts at 8 + 2 * 264 = 536.
            int nTables = BitConverter.ToInt32(msg.Data, 0);
            
            char[] charsToTrim = { '\0' }; //for trimming table names later

            //Initialize each table
            for (int i=0;i<nTables;i++)
            {
                string strName = System.Text.Encoding.Unicode.GetString(msg.Data, 8 + i * 264, 128);

                //create an object for each table
                SqlCeTable table = new SqlCeTable(this, strName.TrimEnd(charsToTrim));

                m_arrTables.Add(table);

                //don't load the table schema yet, it will be lazy-loaded as necessary
            }
        }

        /// <summary>
        /// Disconnects the specified table from the database
        /// All indexes and foreign key references to the table are dropped
        /// </summary>
        /// <param name="table">The table to be disconnected</param>
        public void DisconnectTable(SqlCeTable table)
        {
            // Order is foreign keys in other tables that reference this one, then this table's own
            // keys, then its indexes. ReconnectTable builds them back in reverse: indexes, then
            // keys.
            SqlCeCmd cmd = new SqlCeCmd(this);

            //Drop all the foreign keys which are connected to this table
            foreach (SqlCeTable tbl in this.m_arrTables)
            {
                if (tbl != table)
                {
                    //Make sure to load the schema first
                    if(tbl.Columns.Count == 0)
                        tbl.LoadSchema();

                     foreach (SqlCeForeignKey keyLocal in tbl.ForeignKeys)
                    {
                        if (keyLocal.RefTable == table)
                        {
                            cmd.CommandText = keyLocal.DropCommand;
                            cmd.Execute();
                        }
                    }
                }
            }


            //Drop all the foreign keys in this table
            foreach (SqlCeForeignKey key in table.ForeignKeys)
            {
                cmd.CommandText = key.DropCommand;
                cmd.Execute();
            }
            //Drop all the indexes
            foreach (SqlCeIndex index in table.Indexes)
            {
                cmd.CommandText = index.DropCommand;
                cmd.Execute();
            }

        }
        /// <summary>
        /// Reconnects the specified table to the rest of the database
        /// This will recreate all the indexes and foreign key references
        /// </summary>
        /// <param name="table">The table to be reconnected to the database</param>
        public void ReconnectTable(SqlCeTable table)
        {
            // Other tables' schemas are not loaded here, so call this after DisconnectTable on the
            // same table objects.
            SqlCeCmd cmd = new SqlCeCmd(this);

            //Create the indexes
            foreach (SqlCeIndex index in table.Indexes)
            {
                cmd.CommandText = index.CreateCommand;
                cmd.Execute();
            }
            //Recreate all the foreign keys which are connected to this table
            foreach (SqlCeTable tbl in this.m_arrTables)
            {
                if (tbl != table)
                {
                    foreach (SqlCeForeignKey keyLocal in tbl.ForeignKeys)
                    {
                        if (keyLocal.RefTable == table)
                        {
                            cmd.CommandText = keyLocal.CreateCommand;
                            cmd.Execute();
                        }
                    }
                }
            }


            //Recreate all the foreign keys in this table
            foreach (SqlCeForeignKey key in table.ForeignKeys)
            {
                cmd.CommandText = key.CreateCommand;
                cmd.Execute();
            }
        }

        /// <summary>
		/// Specifies if change tracking is to be done and, if it is,
		/// what generation number is being used in change tracking.
		/// </summary>
		/// <param name="nGeneration">
		///   Transaction generation number for replication synchronization.
		///   When set to a non-negative number, change tracking is on and 
		///   the number provided is the current generation number. 
		///   When set to -1, change tracking is off.
		/// </param>
		/// <returns></returns>
		public bool TrackChanges(int nGeneration)
		{
			int nOk = SqlCeApi.SqlCeDbTrack(m_pipe.PipePtr, m_pDb,nGeneration);

			return nOk!=0;
		}

	        #region Modification methods

	        public bool AlterIdentity(string strTable, string strColumn, int nSeed, int nIncrement)
		{
			ALTERIDENTITY param;

			param.iIndex = -1;
			param.nType = 0;
			param.strTableName = strTable;
			param.strColumnName = strColumn;
			param.nSeed = nSeed;
			param.nIncr = nIncrement;

			return SqlCeApi.TableSetIdentity(m_pipe.PipePtr, ref param);
		}

	        #endregion

        #region IDisposable Members

    	    public void Dispose()
    	    {
    	        // Suppressing finalization stops the finalizer from closing and deleting the
    	        // handle a second time.
    	        this.Dispose(true);

    	        GC.SuppressFinalize(this);
    	    }

    	    #endregion
    }
}
