/*
 * Declares an empty engine type with only a parameterless constructor.
 */
using System.Data.SqlTypes;

namespace Dallerex.DesktopSqlCe
{
	public class SqlCeEngine
	{
		public SqlCeEngine()
		{
		}
	}

}
