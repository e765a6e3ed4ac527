using System;
namespace CClasses
{
	/// <summary>
	/// Conversions between strings, byte arrays and the signed byte arrays that CHexIt and CRC4 work on.
	/// Text is turned into bytes as UTF-8, and bytes back into text the same way.
	/// </summary>
	public class SupportClass
	{
		/// Converts a string to an array of bytes (UTF-8)
		public static byte[] ToByteArray(string sourceString)
		{
			return System.Text.Encoding.UTF8.GetBytes(sourceString);
		}

		/// Converts an array of sbytes to an array of bytes, bit for bit
		public static byte[] ToByteArray(sbyte[] sbyteArray)
		{
			byte[] byteArray = null;
			if (sbyteArray != null)
			{
				byteArray = new byte[sbyteArray.Length];
				for (int index = 0; index < sbyteArray.Length; index++)
					byteArray[index] = (byte) sbyteArray[index];
			}
			return byteArray;
		}

		/// Converts an array of bytes to an array of sbytes, bit for bit
		public static sbyte[] ToSByteArray(byte[] byteArray)
		{
			sbyte[] sbyteArray = null;
			if (byteArray != null)
			{
				sbyteArray = new sbyte[byteArray.Length];
				for (int index = 0; index < byteArray.Length; index++)
					sbyteArray[index] = (sbyte) byteArray[index];
			}
			return sbyteArray;
		}

		/// Converts an array of bytes (UTF-8) to an array of chars
		public static char[] ToCharArray(byte[] byteArray)
		{
			return System.Text.Encoding.UTF8.GetChars(byteArray);
		}
	}
}
