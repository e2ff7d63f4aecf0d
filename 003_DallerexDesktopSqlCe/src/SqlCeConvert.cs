using System;
using System.Data.SqlTypes;

namespace Dallerex.DesktopSqlCe
{
	/// <summary>
	/// Static helpers that convert values to their database binary representation.
	/// </summary>
	public class SqlCeConvert
	{

		#region BYTE[] GetBytes((DateTime dt)

		/* Returns the binary representation of the given date/time */
		public static byte[] GetBytes(DateTime dt)
		{
			// Layout is six 2-byte fields (year, month, day, hour, minute, second) at offsets 0 to
			// 10, then a 4-byte fraction at 12. That fills exactly 16 bytes.
			byte[] bytVal = new byte[16];

			byte[] bytYear        = System.BitConverter.GetBytes((short)dt.Year);
			byte[] bytMonth       = System.BitConverter.GetBytes((short)dt.Month);
			byte[] bytDay         = System.BitConverter.GetBytes((short)dt.Day);
			byte[] bytHour        = System.BitConverter.GetBytes((short)dt.Hour);
			byte[] bytMinute      = System.BitConverter.GetBytes((short)dt.Minute);
			byte[] bytSecond      = System.BitConverter.GetBytes((short)dt.Second);
			// Example: 250 ms becomes 250,000,000. The largest value, 999,000,000, still fits in
			// an int, so this field is always 4 bytes.
			byte[] bytMilliSecond = System.BitConverter.GetBytes(dt.Millisecond*1000000);  //for whatever reason the CE engine wants this to include nanoseconds

			bytYear.CopyTo(bytVal, 0);
			bytMonth.CopyTo(bytVal, 2);
			bytDay.CopyTo(bytVal, 4);
			bytHour.CopyTo(bytVal, 6);
			bytMinute.CopyTo(bytVal, 8);
			bytSecond.CopyTo(bytVal, 10);
			bytMilliSecond.CopyTo(bytVal, 12);

			return bytVal;
		}
		#endregion

		#region byte[] GetBytes(Guid guid)
		public static byte[] GetBytes(Guid guid)
		{
			return guid.ToByteArray();
		}
		#endregion

		#region byte[] GetBytes(decimal d)
		public static byte[] GetBytes(decimal d)
		{
			SqlDecimal sqlval = new SqlDecimal(d);
			return sqlval.BinData;
		}
		#endregion

		#region byte[] GetDbNumeric(decimal d)
		public static byte[] GetDbNumeric(decimal d)
		{
			SqlDecimal dec = new SqlDecimal(d);
			// The 19 bytes are precision, scale and sign (1 positive, 0 negative), followed by the
			// 16 bytes of BinData at offset 3.
			byte[] retVal = new byte[19];
			retVal[0] = dec.Precision;
			retVal[1] = dec.Scale;
			retVal[2] = dec.IsPositive ? (byte)0x01 : (byte)0x00;
			dec.BinData.CopyTo(retVal, 3);
			return retVal;
		}
		#endregion

		#region string GetString(byte[] data, int iIndex, int nCount)
		/// <summary>
		/// Get string value from a byte array
		/// This will strip null characters from the end of the string
		/// </summary>
		/// <param name="data"></param>
		/// <param name="iIndex"></param>
		/// <param name="nCount"></param>
		/// <returns></returns>
		public static string GetString(byte[] data, int iIndex, int nCount)
		{
			// nCount is in bytes and each UTF-16 char takes two, so 128 bytes give at most 64
			// chars.
			string retVal = System.Text.Encoding.Unicode.GetString(data,iIndex,nCount);

			//Remove \0's from end of the string
			char[] charsToTrim = {'\0'};
			// Only trailing nulls are removed; nulls inside the text stay.
			retVal = retVal.TrimEnd(charsToTrim);

			return retVal;
		}
		#endregion

		#region public byte[] GetBytes(object objVal, int type)


		/*****************************************************
		  Gets the byte[] equivalent of the given object
		 *****************************************************/
		public static byte[] GetBytes(object objVal, OleDbType type)
		{
			byte[] bytVal;

			// Each cast unboxes, so objVal must already hold exactly that boxed type. A boxed int
			// passed for UI1 or I8 throws InvalidCastException.
			switch(type)
			{
				case OleDbType.UI1:
					bytVal = new byte[1];
					bytVal[0] = (byte)objVal;
					break;
				case OleDbType.I2://ushort
					bytVal = System.BitConverter.GetBytes((short)objVal);
					break;
				case OleDbType.I4://uint
					bytVal = System.BitConverter.GetBytes((int)objVal);
					break;
				case OleDbType.I8://ulong
					bytVal = System.BitConverter.GetBytes((long)objVal);
					break;
				case OleDbType.R4:
					bytVal = System.BitConverter.GetBytes((float)objVal);
					break;
				case OleDbType.R8:
					bytVal = System.BitConverter.GetBytes((double)objVal);
					break;
				case OleDbType.WSTR:
					bytVal = System.Text.Encoding.Unicode.GetBytes((string)objVal);
					break;
				case OleDbType.CY:
					// Currency is stored as a long scaled by 10000: 12.3456m becomes 123456.
					// Further digits are truncated, and values beyond the long range throw
					// OverflowException.
					bytVal = System.BitConverter.GetBytes((long)((decimal)objVal * 10000));
					break;
				case OleDbType.GUID:
					bytVal = SqlCeConvert.GetBytes((Guid)objVal);
					break;
				case OleDbType.DBTIMESTAMP:
					bytVal = SqlCeConvert.GetBytes((DateTime)objVal);
					break;
				case OleDbType.BYTES:
					// 'as' gives null for a value that is not a byte[], so nothing throws here in
					// that case.
					bytVal = objVal as byte[];
					break;
				case OleDbType.NUMERIC:
					bytVal = SqlCeConvert.GetDbNumeric((decimal)objVal);
					break;
				case OleDbType.DECIMAL:
					bytVal = SqlCeConvert.GetBytes((decimal)objVal);
					break;
				case OleDbType.BOOL:
					// True is stored as -1 in 16 bits (every bit set), false as 0.
					if((bool)objVal == true)
						bytVal = System.BitConverter.GetBytes((short)-1);
					else
						bytVal = System.BitConverter.GetBytes((short)0);
					break;
				default:
					throw new System.InvalidCastException("Cannot convert type " + type.ToString());
			}

			return bytVal;
		}

		#endregion

		#region int AddOffset(int nCurrent, int nAdd)

		//This offset is required for interger alignment of data
		//It is only a fix for supporting data which includes int/longs and strings in the same buffer
		public static int AddOffset(int nCurrent, int nAdd)
		{
			// Rounds the end position up to the next multiple of 4. Example: 10 + 3 = 13 becomes
			// 16, while 8 + 4 = 12 stays 12.
			int OFFSETFACTOR = 4;   //this represents the size of an int

			int retVal  = nCurrent+nAdd;
			int nOffset = retVal % OFFSETFACTOR;

			if(nOffset != 0)
				retVal += (OFFSETFACTOR - nOffset);

			return retVal;
		}
		#endregion
	}


}
