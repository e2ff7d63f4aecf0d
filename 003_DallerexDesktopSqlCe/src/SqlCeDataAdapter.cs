/*
 * Adapts SqlCeCommand objects to the ADO.NET DbDataAdapter pattern so a DataSet can be filled and
 * updated through this provider. Four command fields back both the public typed properties and the
 * explicit IDbDataAdapter members. Every setter that stores a command also sets its Returns flag:
 * Data for the select command and Nothing for insert, update and delete. Row events are kept in
 * the inherited Events list under two static key objects. The Create overrides build the SqlCe
 * argument types, which the On overrides then cast back before calling the handlers.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Data.SqlTypes;

namespace Dallerex.DesktopSqlCe
{
    public class SqlCeDataAdapter : DbDataAdapter, IDbDataAdapter, IDataAdapter, IDisposable
    {
        /// <summary>
        /// Key objects for the Events list. Only their identity matters, so each event has its own
        /// distinct instance, shared by every adapter.
        /// </summary>
        private static readonly Object EventRowUpdated = new Object();
        private static readonly Object EventRowUpdating = new Object();

        /// <summary>
        /// Shared by the typed properties and the IDbDataAdapter members, so a command set through
        /// either is seen by both and is disposed with the adapter.
        /// </summary>
        private SqlCeCommand m_cmdSelect = null;
        private SqlCeCommand m_cmdInsert = null;
        private SqlCeCommand m_cmdUpdate = null;
        private SqlCeCommand m_cmdDelete = null;
        private bool m_bDisposed = false;

        #region Constructors
        /// <summary>
        /// Leaves all four commands null until one is assigned through a property.
        /// </summary>
        public SqlCeDataAdapter()
            : base()
        {
        }

        /// <summary>
        /// The given command is stored as is and its Returns is overwritten to Data, so the
        /// caller's own object is changed.
        /// </summary>
        public SqlCeDataAdapter(SqlCeCommand selectCommand)
        {
            m_cmdSelect = selectCommand;
            m_cmdSelect.Returns = CommandReturns.Data;
        }

        public SqlCeDataAdapter(string strSelect, SqlCeConnection connection)
        {

            m_cmdSelect = new SqlCeCommand(strSelect, connection);
            m_cmdSelect.Returns = CommandReturns.Data;
        }

        /// <summary>
        /// The connection built here from the string is reachable only through the select command.
        /// </summary>
        public SqlCeDataAdapter(string strSelect, string strConnection)
        {
            SqlCeConnection connection = new SqlCeConnection(strConnection);
            m_cmdSelect = new SqlCeCommand(strSelect, connection);
            m_cmdSelect.Returns = CommandReturns.Data;
        }

        /// <summary>
        /// Passes false so that Dispose skips the command objects; they are released only on an
        /// explicit dispose.
        /// </summary>
        ~SqlCeDataAdapter()
        {
            Dispose(false); 
        }

        #endregion

        #region Properties

        /// <summary>
        /// Hides the base property with the concrete command type, and assigning it also marks the
        /// command as returning data.
        /// </summary>
        public new SqlCeCommand SelectCommand
        {
            get
            {
                return m_cmdSelect;
            }
            set
            {
                m_cmdSelect = value;
                m_cmdSelect.Returns = CommandReturns.Data;
            }
        }
        /// <summary>
        /// Insert, update and delete commands are marked as returning nothing when assigned.
        /// </summary>
        public new SqlCeCommand InsertCommand
        {
            get
            {
                return m_cmdInsert;
            }
            set
            {
                m_cmdInsert = value;
                m_cmdInsert.Returns = CommandReturns.Nothing;
            }
        }

        public new SqlCeCommand UpdateCommand
        {
            get
            {
                return m_cmdUpdate;
            }
            set
            {
                m_cmdUpdate = value;
                m_cmdUpdate.Returns = CommandReturns.Nothing;
            }
        }

        public new SqlCeCommand DeleteCommand
        {
            get
            {
                return m_cmdDelete;
            }
            set
            {
                m_cmdDelete = value;
                m_cmdDelete.Returns = CommandReturns.Nothing;
            }
        }

        #endregion

        #region Overrides
        /// <summary>
        /// The base class calls this during Update. Returning the SqlCe argument type here is what
        /// lets OnRowUpdated and OnRowUpdating cast without failing.
        /// </summary>
        protected override RowUpdatedEventArgs CreateRowUpdatedEvent(DataRow dataRow, IDbCommand command,
System.Data.StatementType statementType, DataTableMapping tableMapping)
        {
            return new SqlCeRowUpdatedEventArgs(dataRow, command, statementType, tableMapping);
        }

        protected override RowUpdatingEventArgs CreateRowUpdatingEvent(DataRow dataRow, IDbCommand command,
System.Data.StatementType statementType, DataTableMapping tableMapping)
        {
            return new SqlCeRowUpdatingEventArgs(dataRow, command, statementType, tableMapping);
        }

        /// <summary>
        /// Looks up the handler by its key. With no subscribers the lookup gives null and nothing
        /// is raised.
        /// </summary>
        protected override void OnRowUpdated(RowUpdatedEventArgs value)
        {
            SqlCeRowUpdatedEventHandler handler = Events[EventRowUpdated] as SqlCeRowUpdatedEventHandler;
            if (null != handler)
            {
                handler(this, (SqlCeRowUpdatedEventArgs)value);
            }
        }

        protected override void OnRowUpdating(RowUpdatingEventArgs value)
        {
            SqlCeRowUpdatingEventHandler handler = Events[EventRowUpdating] as SqlCeRowUpdatingEventHandler;
            if (null != handler)
            {
                handler(this, (SqlCeRowUpdatingEventArgs)value);
            }
        }



        #endregion

        #region Events
        /// <summary>
        /// Handlers live in the inherited Events list rather than in a delegate field, keyed by the
        /// static objects above.
        /// </summary>
        public event SqlCeRowUpdatingEventHandler RowUpdating
        {
            add
            {
                Events.AddHandler(EventRowUpdating, value);
            }
            remove
            {
                Events.RemoveHandler(EventRowUpdating, value);
            }
        }

        public event SqlCeRowUpdatedEventHandler RowUpdated
        {
            add
            {
                Events.AddHandler(EventRowUpdated, value);
            }
            remove
            {
                Events.RemoveHandler(EventRowUpdated, value);
            }
        }

        #endregion

        #region Implementation of IDbDataAdapter
        //Properties
        IDbCommand IDbDataAdapter.UpdateCommand
        {
            get
            {
                return m_cmdUpdate;
            }
            set
            {
                // Unlike the public typed setters, these accept null and clear the command. A
                // non-null value must be a SqlCeCommand or the cast throws InvalidCastException.
                if(null == value)
                    m_cmdUpdate=null;
                else
                {
                    m_cmdUpdate = (SqlCeCommand)value;
                    m_cmdUpdate.Returns = CommandReturns.Nothing;
                }
            }
        }
        IDbCommand IDbDataAdapter.SelectCommand
        {
            get
            {
                return m_cmdSelect;
            }
            set
            {
                if(null == value)
                    m_cmdSelect=null;
                else
                {
                    m_cmdSelect = (SqlCeCommand)value;
                    m_cmdSelect.Returns = CommandReturns.Data;
                }
            }
        }

        IDbCommand IDbDataAdapter.DeleteCommand
        {
            get
            {
                return m_cmdDelete;
            }
            set
            {
                if(null == value)
                    m_cmdDelete=null;
                else
                {
                    m_cmdDelete = (SqlCeCommand)value;
                    m_cmdDelete.Returns = CommandReturns.Nothing;
                }
            }
        }

        IDbCommand IDbDataAdapter.InsertCommand
        {
            get
            {
                return m_cmdInsert;
            }
            set
            {
                if(null == value)
                    m_cmdInsert=null;
                else
                {
                    m_cmdInsert = (SqlCeCommand)value;
                    m_cmdInsert.Returns = CommandReturns.Nothing;
                }
            }
        }
        #endregion

        #region Implementation of IDisposable

        /// <summary>
        /// The flag makes repeated calls return at once, so this adapter disposes each command at
        /// most once.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if(m_bDisposed == true)
                return;

            // Only an explicit dispose releases the four commands. Commands supplied by the caller
            // are disposed here too.
            if(disposing == true)
            {
                //clean up
                if(m_cmdSelect != null)
                    m_cmdSelect.Dispose();
                if(m_cmdDelete != null)
                    m_cmdDelete.Dispose();
                if(m_cmdInsert != null)
                    m_cmdInsert.Dispose();
                if(m_cmdUpdate != null)
                    m_cmdUpdate.Dispose();
            }

            // Set on the finalizer path as well, so a later call does nothing.
            m_bDisposed = true;
        }

        #endregion

    }

}
