/*
 * xUnit tests that run without a reachable device. They cover connection-string parsing, a license
 * refusal surfacing as a PipeException named InvalidLicense, InvalidOperationException on a closed
 * database, command typing by the data adapter, and the byte layouts of SqlCeConvert. They also
 * check error-list parsing from a message assembled with Int and Str in the layout PipeMessage
 * reads, and that database calls return false when no pipe is open.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlTypes;
using System.Text;
using Dallerex.DesktopSqlCe;
using Xunit;

namespace Dallerex.Tests
{
	public class DallerexTests
	{
		// BravaNix's connection string and licence (frmMain.Fields.vb, frmMain.SyncProfile.vb).
		const string BravaNixConnection = "Data source=\\Program Files\\CaldeRo\\caldero_db.sdf";

		/// <summary>
		/// The attached license is the one the Open tests expect to be refused.
		/// </summary>
		static SqlCeConnection LicensedConnection(string strConnection)
		{
			SqlCeConnection conn = new SqlCeConnection(strConnection);
			conn.License = new License("Sample Licensee", "LICENSE-KEY-PLACEHOLDER");
			return conn;
		}

		[Fact]
		public void ConnectionString_GivesFileTempPathAndRapi()
		{
			// Spaces around the Data Source value are trimmed; a port with no ip still leaves RAPI
			// selected.
			SqlCeConnection conn = new SqlCeConnection("Data Source = \\Program Files\\CaldeRo\\Caldero_DB.sdf ;SSCE:Temp File Directory=\\Temp\\Work;dssce:port=abc");
			Assert.Equal("\\Program Files\\CaldeRo\\Caldero_DB.sdf", conn.FileName);
			Assert.Equal("\\Temp\\Work", conn.TempPath);
			Assert.True(conn.UsingRapi);
		}

		[Fact]
		public void ConnectionString_IpOrLowercaseLocalLeaveRapi()
		{
			// Either an ip or a lowercase local=true switches RAPI off.
			Assert.False(new SqlCeConnection("Data Source=a.sdf;dssce:ip=127.0.0.1;dssce:port=7000").UsingRapi);
			Assert.False(new SqlCeConnection("Data Source=a.sdf;dssce:local=true").UsingRapi);
			// Values keep their case, so only a lowercase true turns local mode on.
			Assert.True(new SqlCeConnection("Data Source=a.sdf;dssce:local=True").UsingRapi);
		}

		[Fact]
		public void Open_IsRefusedByTheLicence()
		{
			// IsValid is false for this key, which is why the opens below are refused.
			using (License lic = new License("Sample Licensee", "LICENSE-KEY-PLACEHOLDER"))
			{
				Assert.False(lic.IsValid);
			}

			SqlCeConnection conn = LicensedConnection(BravaNixConnection);
			// A refused open leaves the connection Closed and the pipe not open.
			PipeException ex = Assert.Throws<PipeException>(() => conn.Open());
			Assert.Contains("InvalidLicense", ex.Message);
			Assert.Equal(ConnectionState.Closed, conn.State);
			Assert.False(conn.Pipe.IsOpen);

			// Socket mode checks the license the same way.
			SqlCeConnection socket = LicensedConnection("Data Source=a.sdf;dssce:ip=127.0.0.1");
			Assert.Contains("InvalidLicense", Assert.Throws<PipeException>(() => socket.Open()).Message);
		}

		[Fact]
		public void ExecuteNonQuery_WithoutOpenDatabase_Throws()
		{
			// ResignPPCID runs its statement even when ConnectToPPCDB failed.
			SqlCeConnection conn = LicensedConnection(BravaNixConnection);
			SqlCeCommand cmd = new SqlCeCommand("UPDATE Customer SET ID = 2 WHERE ID = 1", conn);
			cmd.CommandType = CommandType.Text;
			Assert.Throws<InvalidOperationException>(() => cmd.ExecuteNonQuery());
		}

		[Fact]
		public void Fill_OpensTheConnectionAndIsRefused()
		{
			SqlCeConnection conn = LicensedConnection(BravaNixConnection);
			SqlCeDataAdapter adapter = new SqlCeDataAdapter();
			adapter.SelectCommand = new SqlCeCommand("Select * From Distributor", conn);
			DataSet ds = new DataSet();
			// Fill opens the connection itself, so the refusal surfaces as PipeException and no
			// table is added to the DataSet.
			Assert.Contains("InvalidLicense", Assert.Throws<PipeException>(() => adapter.Fill(ds, "Distributor")).Message);
			Assert.Empty(ds.Tables);
		}

		[Fact]
		public void BeginTransaction_OnClosedPipe_Throws()
		{
			SqlCeConnection conn = LicensedConnection(BravaNixConnection);
			Assert.Throws<PipeException>(() => conn.BeginTransaction());
		}

		[Fact]
		public void SqlCeConvert_RoundTrips()
		{
			// Each value is read back the way SqlCeRowset.GetObject reads the column buffer.
			byte[] ts = SqlCeConvert.GetBytes(new DateTime(2007, 5, 14, 13, 45, 30, 250), OleDbType.DBTIMESTAMP);
			Assert.Equal(new DateTime(2007, 5, 14, 13, 45, 30), new DateTime(BitConverter.ToInt16(ts, 0), BitConverter.ToInt16(ts, 2),
				BitConverter.ToInt16(ts, 4), BitConverter.ToInt16(ts, 6), BitConverter.ToInt16(ts, 8), BitConverter.ToInt16(ts, 10)));
			Assert.Equal(250000000, BitConverter.ToInt32(ts, 12));

			// NUMERIC is precision, scale and a sign byte (1 = positive), followed by four Int32
			// words starting at offset 3.
			byte[] num = SqlCeConvert.GetBytes(-1234.5678m, OleDbType.NUMERIC);
			Assert.Equal(-1234.5678m, new SqlDecimal(num[0], num[1], num[2] == 1, BitConverter.ToInt32(num, 3),
				BitConverter.ToInt32(num, 7), BitConverter.ToInt32(num, 11), BitConverter.ToInt32(num, 15)).Value);

			// BOOL is an Int16 holding -1 for true and 0 for false.
			Assert.Equal(-1, BitConverter.ToInt16(SqlCeConvert.GetBytes(true, OleDbType.BOOL), 0));
			Assert.Equal(0, BitConverter.ToInt16(SqlCeConvert.GetBytes(false, OleDbType.BOOL), 0));
			// CY is an Int64 scaled by 10000, so 12.3456 is stored as 123456.
			Assert.Equal(12.3456, BitConverter.ToInt64(SqlCeConvert.GetBytes(12.3456m, OleDbType.CY), 0) / 10000.0);

			// WSTR is raw UTF-16 with no terminator, since the whole array decodes back to the
			// same string.
			byte[] str = SqlCeConvert.GetBytes("Müller", OleDbType.WSTR);
			Assert.Equal("Müller", Encoding.Unicode.GetString(str, 0, str.Length));
		}

		static void Int(List<byte> b, int n)
		{
			b.AddRange(BitConverter.GetBytes(n));
		}

		/// <summary>
		/// Pads after the terminator to a 4-byte boundary: "ab" plus null is 6 bytes, padded to 8.
		/// </summary>
		static void Str(List<byte> b, string s)
		{
			b.AddRange(Encoding.Unicode.GetBytes(s + "\0"));
			while (b.Count % 4 != 0)
				b.Add(0);
		}

		[Fact]
		public void ErrorCollection_ReadFromPipeMessage()
		{
			List<byte> b = new List<byte>();
			// Layout: an error count, then per error the HResult, NativeError, message, source,
			// three ints and three strings.
			Int(b, 1);
			Int(b, unchecked((int)0x80040E37));
			Int(b, 25060);
			Str(b, "The specified table does not exist.");
			Str(b, "SQL Server Compact Edition");
			Int(b, 7); Int(b, 0); Int(b, 3);
			Str(b, "Customers"); Str(b, ""); Str(b, "ab");

			SqlCeErrorCollection errors = new SqlCeErrorCollection(new PipeMessage((uint)CommandCode.SqlError, b.ToArray()));
			SqlCeError err = (SqlCeError)Assert.Single(errors);
			Assert.Equal(unchecked((int)0x80040E37), err.HResult);
			Assert.Equal(25060, err.NativeError);
			Assert.Equal("The specified table does not exist.", err.Message);
			Assert.Equal("SQL Server Compact Edition", err.Source);
			Assert.Equal(new[] { 7, 0, 3 }, err.NumericErrorParmeters);
			Assert.Equal(new[] { "Customers", "", "ab" }, err.ErrorParameters);

			// An empty payload yields an empty collection.
			Assert.Empty(new SqlCeErrorCollection(new PipeMessage((uint)CommandCode.SqlError, new byte[0])));
		}

		[Fact]
		public void DataAdapter_TypedCommandsSetWhatTheyReturn()
		{
			SqlCeConnection conn = new SqlCeConnection(BravaNixConnection);
			SqlCeCommand cmd = new SqlCeCommand("Select * From Customer", conn);
			SqlCeDataAdapter adapter = new SqlCeDataAdapter();

			// Assigning InsertCommand sets Returns to Nothing, and assigning SelectCommand sets it
			// back to Data.
			adapter.InsertCommand = cmd;
			Assert.Equal(CommandReturns.Nothing, cmd.Returns);
			adapter.SelectCommand = cmd;
			Assert.Equal(CommandReturns.Data, cmd.Returns);

			IDbDataAdapter view = adapter;
			Assert.Same(cmd, view.SelectCommand);
			view.SelectCommand = null;
			Assert.Null(adapter.SelectCommand);
			// Setting UpdateCommand to null throws NullReferenceException.
			Assert.Throws<NullReferenceException>(() => adapter.UpdateCommand = null);
		}

		[Fact]
		public void DatabaseCalls_WithoutOpenPipe_Fail()
		{
			SqlCeConnection conn = LicensedConnection(BravaNixConnection);
			// A connection that was never opened reports "0".
			Assert.Equal("0", conn.ServerVersion);
			SqlCeDatabase db = conn.SqlCeDatabase;
			Assert.False(db.Open());
			Assert.False(db.Create(true));
			Assert.False(db.TrackChanges(1));
			Assert.False(db.AlterIdentity("Customer", "ID", 1, 1));
			Assert.False(db.IsOpen);
		}
	}
}
