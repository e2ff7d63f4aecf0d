/*
 * Wraps the standard row update event arguments so that handlers get the command as a
 * SqlCeCommand.
 */
using System.Data;
using System.Data.Common;

namespace Dallerex.DesktopSqlCe
{
	public class SqlCeRowUpdatingEventArgs : RowUpdatingEventArgs
    {
		public SqlCeRowUpdatingEventArgs(DataRow row, IDbCommand command,
			StatementType statementType, DataTableMapping tableMapping)
			: base(row, command, statementType, tableMapping)
		{
		}

		/// <summary>
		/// The getter casts, so a command of another IDbCommand type throws InvalidCastException.
		/// The setter accepts only SqlCeCommand.
		/// </summary>
		public new SqlCeCommand Command
		{
			get
			{
				return (SqlCeCommand)base.Command;
			}
		    set
			{
				base.Command = value;
			}
		}
    }

    public class SqlCeRowUpdatedEventArgs : RowUpdatedEventArgs
    {
		public SqlCeRowUpdatedEventArgs(DataRow row, IDbCommand command,
			StatementType statementType, DataTableMapping tableMapping)
			: base(row, command, statementType, tableMapping)
		{
		}

		public new SqlCeCommand Command
		{
			get
			{
				return (SqlCeCommand)base.Command;
			}
		}
    }
}
