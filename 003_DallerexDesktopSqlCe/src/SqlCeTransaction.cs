/*
 * Runs a transaction on a remote SQL CE database by writing command codes to a shared pipe and
 * reading one reply for each command. Creating the object begins the transaction. Commit or
 * Rollback ends it, and Dispose rolls back only if neither of them has completed.
 */
using System;
using System.Windows.Forms;
using System.Threading;
using System.IO;
using System.Xml.Serialization;
using System.Data;

using rapi;

namespace Dallerex.DesktopSqlCe
{
	/// <summary>
	/// A transaction against a SQL CE datasource
	/// </summary>
	public class SqlCeTransaction : IDbTransaction
	{
		private Pipe m_pipe = null;
        private bool m_bTerminated = false;
        private SqlCeConnection m_connection = null;

        #region constructor
        internal SqlCeTransaction(SqlCeConnection conn) {
            Construct(conn.Pipe);
            m_connection = conn;
        }

        /// <summary>
        /// When built from a database rather than a connection, m_connection stays null, so
        /// Connection returns null.
        /// </summary>
        internal SqlCeTransaction(SqlCeDatabase db) {
            Construct(db.Pipe);
        }

        private void Construct(Pipe pipe) {
            m_pipe = pipe;
            m_pipe.Write(CommandCode.BeginTransaction);
            HandleReturn();
            m_bTerminated = false;
        }
        #endregion

        /// <summary>
        /// Waits for one reply. A Fail code raises SqlCeException, any other code counts as
        /// success, and no reply raises PipeException.
        /// </summary>
        private void HandleReturn() {
            if (m_pipe.WaitForAny())
            {
                PipeMessage receipt = m_pipe.GetMessage();
                if (receipt.Code == (uint)CommandCode.Fail)
                    throw new SqlCeException(m_pipe);
            }
            else {
                throw new PipeException("Timeout waiting for device.");
            }
        }

        #region IDbTransaction members
        public void Rollback() {
            m_pipe.Write(CommandCode.Rollback);
            HandleReturn();
            m_bTerminated= true;
        }

        public void Commit() {
            m_pipe.Write(CommandCode.Commit);
            HandleReturn();
            m_bTerminated = true;
        }

        public IDbConnection Connection {
            get { return m_connection; }
        }

        public IsolationLevel IsolationLevel {
            get {
                return IsolationLevel.ReadCommitted;
            }
        }

        public void Dispose() {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// m_bTerminated is set only after a successful reply, so if Commit fails, Dispose still
        /// attempts a Rollback.
        /// </summary>
        private void Dispose(bool bDisposing) {
            if(bDisposing && !m_bTerminated)
                Rollback();
        }
        #endregion
    }
}
