using System;
namespace CClasses
{
	
	public class CHexIt
	{
		
		private const int Nb = 4;
		
		private static string[] dig = new string[]{"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "a", "b", "c", "d", "e", "f"};
		
		public static string hex(sbyte a)
		{
			return dig[(a & 255) >> 4] + dig[a & 15];
		}
		/// turns byte array into string for printing
		
		public static string getHexString(sbyte[] a)
		{
			string str = "";
			for (int i = 0; i < a.Length; i++)
			{
				str += hex(a[i]);
			}
			
			return str;
		}
		/// Turns array of hex values in hex strings into byte array
		
		public static sbyte[] getAsBytes(string src)
		{
			sbyte[] tempArr = new sbyte[src.Length / 2];
			for (int j = 0; j < tempArr.Length; j++)
			{
				tempArr[j] = (sbyte) System.Convert.ToInt32(src.Substring(2 * j, (2 * j + 2) - (2 * j)), 16);
			}
			
			return tempArr;
		}
		/// Returns encrypted or decrypted source
		
		public static sbyte[] bEncDec(sbyte[] sourceStrBytes, string strKey)
		{
			sbyte[] tempSrcBytes = new sbyte[sourceStrBytes.Length];
			sbyte[] strKeyBytes = SupportClass.ToSByteArray(SupportClass.ToByteArray(strKey));
			
			CRC4 objRC4 = new CRC4(strKeyBytes);
			objRC4.Initialize();
			objRC4.Update(sourceStrBytes, tempSrcBytes);
			objRC4.RC4Finalize();
			
			return tempSrcBytes;
		}
		/// Encrypts source string and returns hex values in string
		
		public static string getTheEncHex(string strMsg, string strKey)
		{
			sbyte[] tempARCBytes = bEncDec(SupportClass.ToSByteArray(SupportClass.ToByteArray(strMsg)), strKey);
			
			string tempARCHexStr = getHexString(tempARCBytes);
			return tempARCHexStr;
		}
		/// Decrypts hex source string and returns original string
		
		public static string getTheOrgStr(string strMsg, string strKey)
		{
			sbyte[] srcTable = getAsBytes(strMsg);
			
			sbyte[] arcSByte = bEncDec(srcTable, strKey);
			
			return new string(SupportClass.ToCharArray(SupportClass.ToByteArray(arcSByte)));
		}
	}
}
